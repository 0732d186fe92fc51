Public Class MenuTests
    <Test()> Public Sub RealTimeProtectionTurnsOffAndOn()
        Dim main As frmmain = StartProgram()
        main.RealTimeProtectionToolStripMenuItem.PerformClick()
        Assert.IsFalse(cProtect)
        StringAssert.EndsWith("Status: Stopped", main.Tray.Text)
        Assert.AreSame(My.Forms.frmimmune.Icon, main.Tray.Icon)
        main.RealTimeProtectionToolStripMenuItem.PerformClick()
        Assert.IsTrue(cProtect)
        StringAssert.EndsWith("Status: Running", main.Tray.Text)
        Assert.AreSame(main.Icon, main.Tray.Icon)
    End Sub

    ''' <summary>
    ''' After a scan, a click on its balloon runs the configured scanner on the drive ("touch" here
    ''' makes the file named as the drive), once.
    ''' </summary>
    <Test()> Public Sub BalloonClickRunsVirusScannerOnDrive()
        Dim main As frmmain = StartProgram()
        Dim drive As String = NewFolder() & "/scanned"
        My.Settings.UseVirusScanner = True
        My.Settings.ScannerPath = "touch"
        main.ScanDrive = drive
        main.OnScan = True
        Raise(main.Tray, "OnBalloonTipClicked", EventArgs.Empty)
        Dim waited As Integer = 0
        Do Until IO.File.Exists(drive) OrElse waited > 50
            Threading.Thread.Sleep(100)
            waited += 1
        Loop
        Assert.IsTrue(IO.File.Exists(drive))
        Assert.IsFalse(main.OnScan)
        My.Settings.UseVirusScanner = False
    End Sub
End Class
