''' <summary>
''' Changes the Options window, confirms with OK, then moves the globals away and calls ReadConfig
''' to show the saved choices come back from the file.
''' </summary>
Public Class OptionTests
    ''' <summary>
    ''' OK writes what the window shows to Settings.cfg, which ReadConfig reads back.
    ''' </summary>
    <Test()> Public Sub OkWritesSettingsFile()
        Dim main As frmmain = StartProgram()
        main.SettingsToolStripMenuItem.PerformClick()
        Dim f As frmoption = My.Forms.frmoption
        f.optshow.Checked = True
        f.optdelete.Checked = True
        ' Each box is set opposite its current global, so a value read back can only match if it
        ' was saved.
        f.chkunhide.Checked = Not cUnhide
        f.chkimmune.Checked = Not cImmunity
        f.chkwrite.Checked = Not wLog
        Dim shown() As Boolean = {f.chkunhide.Checked, f.chkimmune.Checked, f.chkwrite.Checked}
        f.cmdok.PerformClick()
        Assert.IsTrue(f.IsDisposed)
        cAuto = True
        cAction = iAction.iNothing
        ReadConfig()
        Assert.IsFalse(cAuto)
        Assert.AreEqual(iAction.iDelete, cAction)
        CollectionAssert.AreEqual(shown, New Boolean() {cUnhide, cImmunity, wLog})
    End Sub
End Class
