' Thin wrappers over Windows calls: volume label and file-system name through
' GetVolumeInformation, trimming the working set, and running a process hidden while waiting for
' it to finish. Immunize and DeleteImmunity use ShellAndWait for their cmd.exe steps.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace PrilaRa
Module modapi

    Public Declare Function GetInputState Lib "user32.dll" () As Long
    Private Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As StringBuilder, ByVal nVolumeNameSize As Integer, ByVal lpVolumeSerialNumber As Integer, ByVal lpMaximumComponentLength As Integer, ByVal lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As StringBuilder, ByVal nFileSystemNameSize As Integer) As Integer
    Function DriveName(ByVal drive As String) As String
        ' Both buffers hold 260 characters, which matches the sizes passed to the call. If the
        ' call fails they stay empty and "" is returned.
        Dim volNameBuffer = New StringBuilder(260)
        Dim fsNameBuffer = New StringBuilder(260)
        Dim serialNumber, maxLength, flags As Integer


        ' The drive must be a root path such as "E:\" with its trailing backslash, as the Immunity
        ' callers pass.
        GetVolumeInformation(drive, volNameBuffer, 260, serialNumber, maxLength, flags, fsNameBuffer, 260)
        DriveName = volNameBuffer.ToString
    End Function

    Function FileSystem(ByVal drive As String) As String
        Dim volNameBuffer = New StringBuilder(260)
        Dim fsNameBuffer = New StringBuilder(260)
        Dim serialNumber, maxLength, flags As Integer

        GetVolumeInformation(drive, volNameBuffer, 260, serialNumber, maxLength, flags, fsNameBuffer, 260)
        ' Returns the file-system name, for example "NTFS", from the second buffer. The same call
        ' otherwise serves DriveName.
        FileSystem = fsNameBuffer.ToString
    End Function

    Private Declare Function SetProcessWorkingSetSize Lib "kernel32" (ByVal hProcess As IntPtr, ByVal dwMinimumWorkingSetSize As IntPtr, ByVal dwMaximumWorkingSetSize As IntPtr) As Integer

    ''' <summary>
    ''' Collects what the program no longer holds, then asks Windows to trim the working set; -1 for
    ''' both sizes trims it as far as it goes.
    ''' </summary>
    Public Sub ManageMemory()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Try
            SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))
        Catch
            Console.WriteLine("Could not trim the working set: " & Err.Description)
        End Try
    End Sub

    Public Sub ShellAndWait(ByVal ProcessPath As String, Optional ByVal args As String = "")

        Dim myProcess As New Process()

        Try
            myProcess.StartInfo.FileName = ProcessPath
            myProcess.StartInfo.Arguments = args
            myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ' Shell execution must be on for the runas verb to take effect.
            myProcess.StartInfo.UseShellExecute = True

            ' If Windows Vista or higher
            ' request start with full admin rights
            If Environment.OSVersion.Version.Major >= 6 Then
                myProcess.StartInfo.Verb = "runas"
            End If

            myProcess.Start()
            ' Blocks the caller until the process exits. If the process fails to start, or the
            ' prompt is declined, the Catch logs it and no wait happens.
            myProcess.WaitForExit()
            myProcess.Close()
        Catch
            Console.WriteLine("Could not start process " & ProcessPath)
        End Try
        myProcess.Dispose()
    End Sub

End Module
End Namespace
