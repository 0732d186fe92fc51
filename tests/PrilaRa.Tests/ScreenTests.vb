''' <summary>
''' The tool windows the tray menu opens, as far as they run off Windows: scanning, immunizing and
''' unhiding need drive letters.
''' </summary>
Public Class ScreenTests
    <Test()> Public Sub ScanDrivesListsDrivesButOptical()
        Dim main As frmmain = StartProgram()
        main.ScanDrivesToolStripMenuItem.PerformClick()
        Dim f As frmdrive = My.Forms.frmdrive
        Dim expected As New List(Of String)
        For Each d As String In IO.Directory.GetLogicalDrives
            If Not IsOptical(d) Then expected.Add(d)
        Next
        CollectionAssert.AreEqual(expected, f.cbodrv.Items)
        Assert.IsFalse(main.mnu.Enabled)
        f.cmdcancel.PerformClick()
        Assert.IsTrue(main.mnu.Enabled)
    End Sub

    ''' <summary>
    ''' A drive whose autorun.inf is a folder counts as immunized. "ab/" is a folder of the current
    ''' one standing for a drive root.
    ''' </summary>
    <Test()> Public Sub VaccinateShowsWhetherDriveIsImmunized()
        Dim main As frmmain = StartProgram()
        InNewFolder(Sub()
            IO.Directory.CreateDirectory("ab")
            main.VaccinateDrivesToolStripMenuItem.PerformClick()
            Dim f As frmimmune = My.Forms.frmimmune
            f.cbodrv.SelectedIndex = f.cbodrv.Items.Add("ab/")
            Assert.AreEqual("Status: Not Immunized", f.lblstatus.Text)
            IO.Directory.CreateDirectory("ab/autorun.inf")
            f.cbodrv.SelectedIndex = f.cbodrv.Items.Add("ab/")
            Assert.AreEqual("Status: Immunized", f.lblstatus.Text)
            f.cmdcancel.PerformClick()
        End Sub)
    End Sub

    <Test()> Public Sub AboutShowsTheProgram()
        Dim main As frmmain = StartProgram()
        main.AboutToolStripMenuItem.PerformClick()
        Dim f As frmabout = My.Forms.frmabout
        Assert.AreEqual(App().Title, f.lbltitle.Text)
        Assert.AreEqual("Version " & App().Version, f.lblversion.Text)
        Assert.AreEqual(App().Description, f.lbldesc.Text)
        Assert.AreEqual(App().Copyright, f.lblcopy.Text)
        f.cmdok.PerformClick()
        Assert.IsTrue(f.IsDisposed)
    End Sub

    ''' <summary>
    ''' The warning dialog lists exactly what the scan found; acting on it needs drive letters.
    ''' </summary>
    <Test()> Public Sub WarningDialogListsFoundFiles()
        Dim found As New Collection
        found.Add("E:\autorun.inf")
        found.Add("E:\Docs.exe")
        Dim dialogFrm As New frmdialog
        dialogFrm.Show()
        dialogFrm.GetFile(found)
        CollectionAssert.AreEqual(found, dialogFrm.lstfiles.Items)
        dialogFrm.cmdcancel.PerformClick()
        Assert.IsTrue(dialogFrm.IsDisposed)
    End Sub
End Class
