''' <summary>
''' Drives the options window as a user would and checks that it both shows and stores My.Settings.
''' The first test writes known settings and opens the window with a tray double-click. It checks
''' each control, changes them, presses OK, and then checks both the program's working flags and the
''' saved settings. The second test edits the exception lists and checks which pairs survive OK and
''' a fresh open.
''' </summary>
Public Class OptionTests
    <Test()> Public Sub OptionsShowSavedValuesAndOkStoresChanges()
        Dim main As frmmain = StartProgram()
        With My.Settings
            .AutoAction = True
            .Action = iAction.iFreeze
            .UnHide = True
            .Immunity = True
            .LogData = False
            .ForceAction = False
            .UseVirusScanner = True
            .ScannerPath = "scanner"
            .SchedMinutes = "5"
            .MaxFileSize = 3
            .DeepSearch = True
            .FixPaths = True
        End With
        ' ReadConfig loads these values into the program's working state before the window opens.
        ReadConfig()
        Raise(main.Tray, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Dim f As frmoption = My.Forms.frmoption
        Assert.IsTrue(f.Visible)
        Assert.IsTrue(f.optauto.Checked And f.optfreeze.Checked And f.chkunhide.Checked And f.chkimmune.Checked)
        Assert.IsFalse(f.chkwrite.Checked Or f.chkforce.Checked)
        Assert.IsTrue(f.chkscan.Checked And f.chkdeep.Checked And f.chkfixpath.Checked)
        Assert.AreEqual("scanner", f.txtscanpath.Text)
        Assert.AreEqual(5, f.trkmin.Value)
        ' SchedMinutes is stored as text, so "5" becomes slider value 5 and the label's "5
        ' minute(s)".
        Assert.AreEqual("5 minute(s)", f.lblmin.Text)
        Assert.AreEqual(3, f.tbfilesize.Value)
        Assert.AreEqual(My.Settings.LogPath, f.txtpath.Text)

        ' Checking optshow is what turns automatic action off: after OK, both cAuto and
        ' .AutoAction are expected False.
        f.optshow.Checked = True
        f.optdelete.Checked = True
        f.chkunhide.Checked = False
        f.chkimmune.Checked = False
        f.chkwrite.Checked = True
        f.chkforce.Checked = True
        f.chkscan.Checked = False
        f.txtscanpath.Text = "other"
        f.trkmin.Value = 0
        f.tbfilesize.Value = 10
        f.chkdeep.Checked = False
        f.cmdok.PerformClick()
        ' OK disposes the form, so the next read of My.Forms.frmoption builds a new instance.
        Assert.IsTrue(f.IsDisposed)
        Assert.IsFalse(cAuto Or cUnhide Or cImmunity)
        Assert.IsTrue(wLog And ForceAction)
        Assert.AreEqual(iAction.iDelete, cAction)
        With My.Settings
            Assert.IsFalse(.AutoAction Or .UnHide Or .Immunity Or .UseVirusScanner Or .DeepSearch)
            Assert.IsTrue(.LogData And .ForceAction And .FixPaths)
            Assert.AreEqual(CInt(iAction.iDelete), .Action)
            Assert.AreEqual("other", .ScannerPath)
            Assert.AreEqual("0", .SchedMinutes)
            Assert.AreEqual(10, .MaxFileSize)
        End With
    End Sub

    ''' <summary>
    ''' The Exceptions tab: an entry added (as Add does for a chosen file) and one removed; OK keeps
    ''' the rest for the next time the window opens.
    ''' </summary>
    <Test()> Public Sub ExceptionsSurviveOkAndNewLoad()
        Dim main As frmmain = StartProgram()
        ' FileException is cleared here and again at the end, so only this test's entries are seen
        ' and none leak into other tests.
        My.Settings.FileException.Clear()
        main.SettingsToolStripMenuItem.PerformClick()
        Dim f As frmoption = My.Forms.frmoption
        f.lstexcept.Items.Add("keep.exe")
        f.lsthash.Items.Add("0cc175b9c0f1b6a831c399e269772661")
        f.lstexcept.Items.Add("drop.exe")
        f.lsthash.Items.Add("92eb5ffee6ae2fec3ad71c777531578f")
        f.TabControl1.SelectedTab = f.TabPage4
        f.lstexcept.SelectedIndex = 1
        f.cmdremove.PerformClick()
        f.cmdok.PerformClick()
        ' Each saved entry joins a file name and the hash at the same index of lsthash with "|";
        ' "drop.exe" is gone because index 1 was removed.
        CollectionAssert.AreEqual(New String() {"keep.exe|0cc175b9c0f1b6a831c399e269772661"}, My.Settings.FileException)
        main.SettingsToolStripMenuItem.PerformClick()
        f = My.Forms.frmoption
        CollectionAssert.AreEqual(New String() {"keep.exe"}, f.lstexcept.Items)
        CollectionAssert.AreEqual(New String() {"0cc175b9c0f1b6a831c399e269772661"}, f.lsthash.Items)
        f.cmdcancel.PerformClick()
        My.Settings.FileException.Clear()
    End Sub
End Class
