''' <summary>
''' The tool windows as far as they run off Windows: immunizing and unhiding need drive letters.
''' </summary>
Public Class ScreenTests
    ''' <summary>
    ''' A drive whose autorun.inf is a folder, or holds the signature file, counts as immunized.
    ''' "ab/" is a folder of the current one standing for a drive root; off Windows
    ''' "ab/autorun.inf\sig.frz" is one file in it.
    ''' </summary>
    <Test()> Public Sub VaccinateShowsWhetherDriveIsImmunized()
        Dim main As frmmain = StartProgram()
        InNewFolder(Sub()
            IO.Directory.CreateDirectory("ab")
            main.VaccinateDrivesToolStripMenuItem.PerformClick()
            Dim f As frmimmune = My.Forms.frmimmune
            f.cbodrv.SelectedIndex = f.cbodrv.Items.Add("ab/")
            Assert.AreEqual("Status: Not Immunized", f.lblstatus.Text)
            IO.File.WriteAllText("ab/autorun.inf\sig.frz", CreateRandomSequence)
            f.cbodrv.SelectedIndex = f.cbodrv.Items.Add("ab/")
            Assert.AreEqual("Status: Immunized", f.lblstatus.Text)
            IO.File.Delete("ab/autorun.inf\sig.frz")
            IO.Directory.CreateDirectory("ab/autorun.inf")
            f.cbodrv.SelectedIndex = f.cbodrv.Items.Add("ab/")
            Assert.AreEqual("Status: Immunized", f.lblstatus.Text)
            f.cmdcancel.PerformClick()
        End Sub)
    End Sub

    ''' <summary>
    ''' Remove reports whether the immunity went. The immunity's items are as Immunize makes them;
    ''' off Windows "ab/autorun.inf\x" names a file beside the autorun.inf folder.
    ''' </summary>
    <Test()> Public Sub RemovingImmunityReportsSuccess()
        InNewFolder(Sub()
            IO.Directory.CreateDirectory("ab/autorun.inf")
            IO.Directory.CreateDirectory("ab/autorun.inf\DNA_Dir")
            IO.File.WriteAllText("ab/autorun.inf\SIG.frz", CreateRandomSequence)
            Assert.IsTrue(Immunity.CancelImmunization("ab/"))
            Assert.IsFalse(IO.Directory.Exists("ab/autorun.inf"))
        End Sub)
    End Sub

    ''' <summary>
    ''' The unhider lists what is hidden in the drive (names starting with a dot, for Mono).
    ''' </summary>
    <Test()> Public Sub UnhideListsHiddenItemsOfDrive()
        Dim main As frmmain = StartProgram()
        Dim drive As String = NewFolder()
        IO.Directory.CreateDirectory(drive & "/.folder")
        IO.File.WriteAllText(drive & "/.file", "")
        IO.File.WriteAllText(drive & "/shown.txt", "")
        main.UnhideFilesAndFoldersInADriveToolStripMenuItem.PerformClick()
        Dim f As frmunhide = My.Forms.frmunhide
        f.ListData(drive)
        Dim listed As New List(Of String)
        For Each item As ListViewItem In f.lvfiles.Items
            listed.Add(item.SubItems(1).Text)
        Next
        CollectionAssert.AreEqual(New String() {drive & "/.folder", drive & "/.file"}, listed)
        f.cmdcancel.PerformClick()
    End Sub
End Class
