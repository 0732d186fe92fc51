''' <summary>
''' Counts how often scheduled memory management starts when Timer1 ticks are raised by hand, by
''' capturing the console and counting its start message.
''' </summary>
Public Class ScheduleTests
    Private Function ManagedAfterTicks(ByVal minutes As String, ByVal ticks As Integer) As Integer
        Dim main As frmmain = StartProgram()
        My.Settings.SchedMinutes = minutes
        main.Timer1.Enabled = False
        ' Zeroing the private tick counter makes each run start fresh, so earlier runs cannot
        ' shift the count.
        GetType(frmmain).GetField("cTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(main, 0)
        Try
            Dim seen As String = ConsoleOutput(Sub()
                For i As Integer = 1 To ticks
                    Raise(main.Timer1, "OnTick", EventArgs.Empty)
                Next
            End Sub)
            ' Split gives one more piece than there are messages, hence the minus one.
            Return Split(seen, "Scheduled Memory Management Started").Length - 1
        Finally
            main.Timer1.Enabled = True
        End Try
    End Function

    ''' <summary>
    ''' Timer1 ticks once a second: memory is managed each time SchedMinutes have passed.
    ''' </summary>
    <Test()> Public Sub MemoryIsManagedEverySchedMinutes()
        Assert.AreEqual(0, ManagedAfterTicks("1", 59))
        Assert.AreEqual(2, ManagedAfterTicks("1", 120))
        Assert.AreEqual(0, ManagedAfterTicks("0", 120))
    End Sub
End Class
