Public Class DeviceTests
    ''' <summary>
    ''' A device removed: DoAction, reached through x1 on frmmain's window, has CheckPlugDevices
    ''' release the drives whose root is gone. The entries are what LockFile records for a drive
    ''' (root and letter); Mono refuses FileStream.Lock on a stream opened for reading, so LockFile
    ''' can't lock here. The roots are folders of the current one, "kk/" present and "gg/" gone.
    ''' </summary>
    <Test()> Public Sub RemovalReleasesDriveThatIsGone()
        Dim main As frmmain = StartProgram()
        InNewFolder(Sub()
            Try
                IO.Directory.CreateDirectory("kk")
                xDrive.Add("kk/", "k")
                xDrive.Add("gg/", "g")
                SendDeviceChange(main.Handle, &H8004)
                Assert.IsFalse(xDrive.Contains("g"))
                Assert.IsTrue(xDrive.Contains("k"))
            Finally
                xDrive.Clear()
            End Try
        End Sub)
    End Sub

    <Test()> Public Sub DeviceNotificationFollowsItsMenu()
        Dim main As frmmain = StartProgram()
        main.mnudev.PerformClick()
        Assert.IsTrue(DevNotify)
        main.mnudev.PerformClick()
        Assert.IsFalse(DevNotify)
    End Sub
End Class
