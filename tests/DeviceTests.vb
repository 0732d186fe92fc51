Imports System.Runtime.InteropServices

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
                SendDeviceChange(main.Handle, &H8004, IntPtr.Zero)
                Assert.IsFalse(xDrive.Contains("g"))
                Assert.IsTrue(xDrive.Contains("k"))
            Finally
                xDrive.Clear()
            End Try
        End Sub)
    End Sub

    ''' <summary>
    ''' Two volumes arriving in one message (E: and F: in the unit mask of a DEV_BROADCAST_VOLUME):
    ''' the first is the drive taken. Off Windows there is no E: to look at after that: the failure
    ''' goes, as on Windows, to the application's thread-exception handler.
    ''' </summary>
    <Test()> Public Sub ArrivalOfTwoVolumesTakesTheFirst()
        Dim main As frmmain = StartProgram()
        Dim volume As IntPtr = Marshal.AllocHGlobal(20)
        Marshal.WriteInt32(volume, 4, 2)
        Marshal.WriteInt32(volume, 12, &H30)
        Dim noDrive As Threading.ThreadExceptionEventHandler = Sub(sender, e) Console.WriteLine(e.Exception.Message)
        AddHandler Application.ThreadException, noDrive
        Try
            StringAssert.Contains("New Drive Found: E:\", ConsoleOutput(Sub() SendDeviceChange(main.Handle, &H8000, volume)))
        Finally
            RemoveHandler Application.ThreadException, noDrive
            Marshal.FreeHGlobal(volume)
        End Try
    End Sub

    <Test()> Public Sub DeviceNotificationFollowsItsMenu()
        Dim main As frmmain = StartProgram()
        main.mnudev.PerformClick()
        Assert.IsTrue(DevNotify)
        main.mnudev.PerformClick()
        Assert.IsFalse(DevNotify)
    End Sub
End Class
