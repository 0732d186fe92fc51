''' <summary>
''' Clicks Real-time Protection twice and checks that each click toggles cProtect, the tray status
''' text, and the tray icon between frmicon's and the main form's.
''' </summary>
Public Class MenuTests
    <Test()> Public Sub RealTimeProtectionTurnsOffAndOn()
        Dim main As frmmain = StartProgram()
        main.RealTimeProtectionToolStripMenuItem.PerformClick()
        Assert.IsFalse(cProtect)
        StringAssert.EndsWith("Status: Stopped", main.Tray.Text)
        Assert.AreSame(My.Forms.frmicon.Icon, main.Tray.Icon)
        main.RealTimeProtectionToolStripMenuItem.PerformClick()
        Assert.IsTrue(cProtect)
        StringAssert.EndsWith("Status: Running", main.Tray.Text)
        Assert.AreSame(main.Icon, main.Tray.Icon)
    End Sub
End Class
