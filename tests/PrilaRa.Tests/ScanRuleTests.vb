''' <summary>
''' Rules the scan rests on. A drive is "E:\": off Windows "E:\x" names a file in the current
''' folder, so each test works in a folder of its own.
''' </summary>
Public Class ScanRuleTests
    Private home As String

    <SetUp()> Public Sub EnterDrive()
        home = Environment.CurrentDirectory
        Environment.CurrentDirectory = NewFolder()
    End Sub

    <TearDown()> Public Sub LeaveDrive()
        Environment.CurrentDirectory = home
    End Sub

    <TestCase("[autorun]|open=first.exe|shell=second.exe", "E:\first.exe")>
    <TestCase("[autorun]|open=|shell\open\command=bin\run.exe", "E:bin\run.exe")>
    <TestCase("[AutoRun]| SHELL\Open\Command =  \bin\run.exe  ", "E:\bin\run.exe")>
    <TestCase("[other]|open=run.exe|[autorun]|label=Stick", "")>
    Public Sub LocateBinaryTakesFirstKeyInItsOrder(ByVal autorun As String, ByVal binary As String)
        IO.File.WriteAllText("E:\autorun.inf", autorun.Replace("|", vbCrLf))
        Assert.AreEqual(binary, LocateBinary("E:\autorun.inf"))
    End Sub

    <Test()> Public Sub FileExceptedNeedsNameHashAndSize()
        IO.File.WriteAllText("E:\tool.exe", "tool")
        IO.File.WriteAllBytes("E:\big.exe", New Byte(1100000) {})
        My.Settings.MaxFileSize = 1
        My.Settings.FileException.Clear()
        My.Settings.FileException.Add("TOOL.EXE|" & GetMD5("E:\tool.exe").ToUpper)
        My.Settings.FileException.Add("big.exe|" & GetMD5("E:\big.exe"))
        Assert.IsTrue(FileExcepted("E:\tool.exe"))
        Assert.IsFalse(FileExcepted("E:\big.exe"))
        My.Settings.FileException(0) = "tool.exe|" & New String("0"c, 32)
        Assert.IsFalse(FileExcepted("E:\tool.exe"))
        My.Settings.FileException.Clear()
    End Sub

    ''' <summary>
    ''' A shortcut alone on the drive is judged by its target: an executable is flagged, a document
    ''' is not. AnalyzeLnk first lists the drive's root, "E:\" (a folder here).
    ''' </summary>
    <Test()> Public Sub AnalyzeLnkFlagsShortcutToExecutable()
        IO.Directory.CreateDirectory("E:\")
        WriteShortcut("E:\Photos.lnk", "C:\WINDOWS\system32\cmd.exe")
        WriteShortcut("E:\Report.lnk", "C:\Docs\Report.doc")
        ForceAction = False
        Dim found As New Collection
        AnalyzeLnk("E:\Photos.lnk", found)
        AnalyzeLnk("E:\Report.lnk", found)
        CollectionAssert.AreEqual(New String() {"E:\Photos.lnk"}, found)
        ' An excepted shortcut (name and hash of its own file) is left.
        My.Settings.MaxFileSize = 1
        My.Settings.FileException.Add("photos.lnk|" & GetMD5("E:\Photos.lnk"))
        found.Clear()
        AnalyzeLnk("E:\Photos.lnk", found)
        My.Settings.FileException.Clear()
        Assert.AreEqual(0, found.Count)
    End Sub
End Class
