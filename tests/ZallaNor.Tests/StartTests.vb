''' <summary>
''' ZallaNor keeps its settings in Settings.cfg beside the program (App.Path & "\Settings.cfg", one
''' file beside that folder off Windows). The run starts without it, as a first start does.
''' </summary>
<SetUpFixture()> Public Class FirstStart
    <OneTimeSetUp()> Public Sub RemoveSettingsFile()
        If DataExists(App.Path & "\Settings.cfg") Then Kill(App.Path & "\Settings.cfg")
    End Sub
End Class

<Order(1)> Public Class StartTests
    <Test()> Public Sub FirstStartWritesDefaultsAndTrayRuns()
        Dim main As frmmain = StartProgram()
        StringAssert.EndsWith("Status: Running", main.Tray.Text)
        Assert.IsTrue(cProtect)
        Assert.AreSame(main.Icon, main.Tray.Icon)
        Assert.IsFalse(AutoPlay())
        cAuto = False
        cAction = iAction.iNothing
        ReadConfig()
        Assert.IsTrue(cAuto And cUnhide And cImmunity)
        Assert.IsFalse(wLog)
        Assert.AreEqual(iAction.iFreeze, cAction)
    End Sub
End Class
