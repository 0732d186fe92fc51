''' <summary>
''' Off Windows PrilaRa can't choose its log and crash folders itself (Environment.SystemDirectory is
''' empty): the run's settings point them at a folder of this machine, as start.sh does.
''' </summary>
<SetUpFixture()> Public Class LogFolders
    <OneTimeSetUp()> Public Sub PointSettingsAtFolder()
        My.Settings.LogPath = NewFolder() & "/log"
        My.Settings.CrashPath = My.Settings.LogPath
        IO.Directory.CreateDirectory(My.Settings.LogPath)
    End Sub
End Class

Public Class StartTests
    <Test()> Public Sub TrayRunsAndFirstRunTurnsAutorunOff()
        Dim main As frmmain = StartProgram()
        StringAssert.EndsWith("Status: Running", main.Tray.Text)
        Assert.IsTrue(cProtect)
        Assert.AreSame(main.Icon, main.Tray.Icon)
        Assert.IsFalse(AutoPlay())
    End Sub
End Class
