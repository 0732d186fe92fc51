Public Class LogTests
    ''' <summary>
    ''' The log is a file in LogPath, named LogPath & "\" & its name: off Windows one file beside
    ''' that folder, the only one there.
    ''' </summary>
    <Test()> Public Sub ActivityGoesToLogFileWhenChosen()
        StartProgram()
        wLog = False
        jLog("not written")
        wLog = True
        jLog("written")
        wLog = False
        Dim logs As String() = IO.Directory.GetFiles(IO.Path.GetDirectoryName(My.Settings.LogPath), "*.log")
        Assert.AreEqual(1, logs.Length)
        Dim text As String = IO.File.ReadAllText(logs(0))
        StringAssert.Contains(" written", text)
        StringAssert.DoesNotContain("not written", text)
    End Sub
End Class
