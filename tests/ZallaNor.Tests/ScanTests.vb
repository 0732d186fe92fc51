Public Class ScanTests
    ''' <summary>
    ''' Scanning a drive (a new folder, with its trailing "/") in warning-dialog mode lists hidden
    ''' executables (names starting with a dot, for Mono) in the dialog, and not a plain document.
    ''' </summary>
    <Test()> Public Sub ScanListsHiddenExecutablesInDialog()
        StartProgram()
        Dim drive As String = NewFolder() & "/"
        For Each name As String In New String() {".Docs.exe", ".run.vbs", ".Photos.scr", "report.doc"}
            IO.File.WriteAllText(drive & name, "")
        Next
        cAuto = False
        ScanData(drive)
        Dim f As frmdialog = My.Forms.frmdialog
        CollectionAssert.AreEquivalent(New String() {drive & ".Docs.exe", drive & ".run.vbs", drive & ".Photos.scr"}, f.lstfiles.Items)
        f.cmdcancel.PerformClick()
        ReadConfig()
    End Sub

    <Test()> Public Sub FollowShortcutReturnsTarget()
        InNewFolder(Sub()
            WriteShortcut("E:\Photos.lnk", "C:\WINDOWS\system32\cmd.exe")
            Assert.AreEqual("C:\WINDOWS\system32\cmd.exe", FollowShortcut("E:\Photos.lnk"))
        End Sub)
    End Sub
End Class
