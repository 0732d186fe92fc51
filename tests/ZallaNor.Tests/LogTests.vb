Public Class LogTests
    ''' <summary>
    ''' The log is Activity.log beside the program (App.Path & "\Activity.log").
    ''' </summary>
    <Test()> Public Sub ActivityGoesToLogFileWhenChosen()
        StartProgram()
        wLog = False
        jLog("not written")
        wLog = True
        jLog("written")
        wLog = False
        Dim text As String = IO.File.ReadAllText(App.Path & "\Activity.log")
        StringAssert.Contains(" written", text)
        StringAssert.DoesNotContain("not written", text)
    End Sub
End Class
