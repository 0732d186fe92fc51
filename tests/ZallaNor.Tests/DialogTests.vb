Public Class DialogTests
    ''' <summary>
    ''' Delete in the warning dialog removes the files a scan found through FixFile; the configured
    ''' action is as it was.
    ''' </summary>
    <Test()> Public Sub DeleteRemovesListedFiles()
        StartProgram()
        Dim drive As String = NewFolder()
        Dim found As New Collection
        For Each name As String In New String() {"/Docs.exe", "/Photos.scr"}
            IO.File.WriteAllText(drive & name, "worm")
            found.Add(drive & name)
        Next
        cAction = iAction.iFreeze
        My.Forms.frmdialog.Show()
        My.Forms.frmdialog.GetFile(found)
        Dim f As frmdialog = My.Forms.frmdialog
        CollectionAssert.AreEqual(found, f.lstfiles.Items)
        f.cmddelete.PerformClick()
        Assert.IsFalse(IO.File.Exists(drive & "/Docs.exe") Or IO.File.Exists(drive & "/Photos.scr"))
        Assert.AreEqual(iAction.iFreeze, cAction)
        Assert.IsTrue(f.IsDisposed)
    End Sub
End Class
