' Watches for Windows device-change messages and, when a non-optical volume arrives, checks its
' root for autorun.inf and the program it names, holds both open, then lists suspicious top-level
' files and either hands them to a dialog or deletes or renames them according to the settings.
' The flow is DoAction, then ScanData, then LookAutorun, then TabulateFiles, then FixFile or the
' dialog; on a removal message, CheckPlugDevices releases handles for drives that have gone.
' Module state links these steps. xLock and BinFile hold open FileStreams indexed by CharIndex of
' the drive letter, xDrive records each locked root keyed by its letter, xHidden gathers hidden
' companion files for later unhiding, and atf remembers whether the last drive scanned had an
' autorun.inf. The behaviour flags cAuto, cUnhide, cImmunity, cAction and wLog persist in
' Settings.cfg beside the executable; other helpers read or write Explorer autorun policies, the
' Run startup value and USB storage registry settings.
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Namespace ZallaNor
Module Module1
    Private ls1 As ListViewItem
    ''' <summary>
    ''' Used only by StopAutorun, which registers the named message "QueryCancelAutoPlay" and stores
    ''' the returned id so DoAction can recognise that message.
    ''' </summary>
    Public Declare Auto Function RegisterWindowMessage Lib "user32.dll" (ByVal lpString As String) As UInteger
    ''' <summary>
    ''' Snapshot of assembly information, filled in anew by App on each call.
    ''' </summary>
    Structure ApplicationClass
        Public PrevInstance As Boolean
        Public Path As String
        Public CompanyName As String
        Public ProductName As String
        Public Version As String
        Public Title As String
        Public Major As String
        Public MajorRevision As String
        Public Minor As String
        Public MinorRevision As String
        Public Revision As String
        Public Description As String
        Public Copyright As String
    End Structure
    ''' <summary>
    ''' Builds a new structure on every call, and PrevInstance enumerates processes each time. Every
    ''' App.Path reference, as in SaveSettings, ReadSettings and WriteLog, therefore repeats that
    ''' work.
    ''' </summary>
    Function App() As ApplicationClass
        With App
            .PrevInstance = GetPrevInstance()
            .Path = My.Application.Info.DirectoryPath
            .CompanyName = My.Application.Info.CompanyName
            .ProductName = My.Application.Info.ProductName
            .Version = My.Application.Info.Version.ToString
            ' The version parts are Integers and are converted implicitly to String to fit the
            ' structure's fields.
            .Major = My.Application.Info.Version.Major
            .MajorRevision = My.Application.Info.Version.MajorRevision
            .Minor = My.Application.Info.Version.Minor
            .MinorRevision = My.Application.Info.Version.MinorRevision
            .Revision = My.Application.Info.Version.Revision
            .Title = My.Application.Info.Title
            .Description = My.Application.Info.Description
            .Copyright = My.Application.Info.Copyright
        End With
    End Function
    ''' <summary>
    ''' Compares processes by name only, so any other process running under the same executable name
    ''' also makes this True.
    ''' </summary>
    Private Function GetPrevInstance() As Boolean
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Const WM_DEVICECHANGE As Int32 = &H219
    Private Const DBT_DEVICEARRIVAL As Int32 = &H8000
    Private Const DBT_DEVTYP_VOLUME As Int32 = &H2
    Private Const DBT_DEVICEREMOVECOMPLETE As Long = &H8004

    ''' <summary>
    ''' Common header of every device broadcast. It is read first because LParam holds a variable
    ''' structure, and only a volume type guarantees the unit mask that follows.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Structure DEV_BROADCAST_HDR
        Public dbch_size As Int32
        Public dbch_devicetype As Int32
        Public dbch_reserved As Int32
    End Structure

    ''' <summary>
    ''' In dbcv_unitmask, bit 0 stands for drive A, bit 1 for B, and so on.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure DEV_BROADCAST_VOLUME
        Public dbcv_size As Int32
        Public dbcv_devicetype As Int32
        Public dbcv_reserved As Int32
        Public dbcv_unitmask As Int32
        Public dbcv_flags As Int16
    End Structure

    ''' <summary>
    ''' Finds the lowest set bit by shifting right. For example, a mask of &amp;H10 (binary 10000)
    ''' needs four shifts, so I = 4 and Chr(4 + 65) gives "E". Only the first letter is returned
    ''' when several bits are set. The argument is ByRef, so the caller's field ends up shifted. A
    ''' zero mask runs the loop out with I = 26, which yields the character after "Z".
    ''' </summary>
    Private Function GetDriveLetterFromMask(ByRef Unit As Int32)

        Dim I As Int32

        For I = 0 To 25
            If (Unit And 1) <> 0 Then Exit For
            Unit >>= 1
        Next
        Return Chr(I + AscW("A"))

    End Function
    Public Function IsOptical(ByVal drive As String) As Boolean
        With My.Computer.FileSystem.GetDriveInfo(drive)
            If .DriveType = IO.DriveType.CDRom Then
                Return True
            Else
                Return False
            End If
        End With
    End Function
    ''' <summary>
    ''' An empty label gives the fixed text "Removable Drive", whatever the drive type.
    ''' </summary>
    Public Function DriveName(ByVal drive As String) As String
        With My.Computer.FileSystem.GetDriveInfo(drive)
            If .VolumeLabel = "" Then
                Return "Removable Drive"
            Else
                Return .VolumeLabel
            End If
        End With
    End Function
    Public Function IsFixed(ByVal drive As String) As Boolean
        With My.Computer.FileSystem.GetDriveInfo(drive)
            If .DriveType = IO.DriveType.Fixed Then
                Return True
            Else
                Return False
            End If
        End With
    End Function
    Public Function IsRemovable(ByVal drive As String) As Boolean
        With My.Computer.FileSystem.GetDriveInfo(drive)
            If .DriveType = IO.DriveType.Removable Then
                Return True
            Else
                Return False
            End If
        End With
    End Function
    ''' <summary>
    ''' FileExists is False for directories, which is why LookAutorun can pair this with IsDir to
    ''' reject a folder named autorun.inf.
    ''' </summary>
    Public Function DataExists(ByVal path As String) As Boolean
        Return My.Computer.FileSystem.FileExists(path)
    End Function
    Public Function DirExists(ByVal path As String) As Boolean
        Return My.Computer.FileSystem.DirectoryExists(path)
    End Function
    Public Function IsDir(ByVal path As String) As Boolean
        Return My.Computer.FileSystem.DirectoryExists(path)
    End Function
    ''' <summary>
    ''' Exits when the root is not present, for example when a reader has no media in it.
    ''' LookAutorun runs first, so atf and any locks on autorun.inf are in place before the file
    ''' list is built.
    ''' </summary>
    Public Sub ScanData(ByVal drive As String, Optional ByVal act As iAction = iAction.iNothing)
        jLog("Check for Disk Media...")
        If Not My.Computer.FileSystem.DirectoryExists(drive) Then
            jLog("No Disk Media Exists")
            Exit Sub
        End If
        jLog("Look for autorun.inf...")
        LookAutorun(drive)
        MsgBalloon("Please Wait...", "Scanning New Drive", ToolTipIcon.Info)
        jLog("Automatic Action for scanning: " & cAuto)
        ' In automatic mode LookAutorun has already dealt with autorun.inf, so autorun.* files are
        ' left out of the list. In manual mode they are included so the dialog can offer them.
        Dim tf As Collection = TabulateFiles(drive, Not cAuto)
        jLog("Auto File Found: " & tf.Count)
        If tf.Count > 0 Then
            If Not cAuto Then
                'Dialog here
                jLog("Entering Dialog...")
                frmdialog.Show()
                ' The dialog is shown first and then given the collection; nothing is deleted or
                ' renamed on this path.
                frmdialog.GetFile(tf)
                MsgBalloon("Choose now your action!", "Scan Complete!", ToolTipIcon.Info)
            Else
                'Action here
                FixFile(tf)
            End If
        Else
            ' With nothing else found, the balloon text depends only on whether LookAutorun saw an
            ' autorun.inf on this drive.
            If atf Then
                MsgBalloon("New Drive: " & drive & vbCrLf & "Drive Name: " & DriveName(drive), "Autorun File Blocked!", ToolTipIcon.Error)
            Else
                MsgBalloon("New Drive: " & drive & vbCrLf & "Drive Name: " & DriveName(drive), "No Threat Found", ToolTipIcon.Info)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Displays through the tray icon on frmmain, with a 5000 ms timeout for the balloon.
    ''' </summary>
    Public Sub MsgBalloon(ByVal Prompt As String, Optional ByVal title As String = "", Optional ByVal Icon As ToolTipIcon = ToolTipIcon.None)
        With frmmain
            .Tray.BalloonTipTitle = title
            .Tray.BalloonTipText = Prompt
            .Tray.BalloonTipIcon = Icon
            .Tray.ShowBalloonTip(5000)
        End With
    End Sub

    ''' <summary>
    ''' Given a window message, acts on device arrival and removal. An arrival is scanned only when
    ''' cProtect is set and the broadcast describes a volume. A removal is not decoded to a drive
    ''' letter, so CheckPlugDevices re-checks every locked drive.
    ''' </summary>
    Public Sub DoAction(ByVal m As System.Windows.Forms.Message)
        Dim dbhdr As DEV_BROADCAST_HDR
        Dim dblvol As DEV_BROADCAST_VOLUME
        Dim drive As String

        If m.Msg = WM_DEVICECHANGE Then

            jLog("Receiving Windows Message from Devices...")
            If m.WParam.ToInt32 = DBT_DEVICEARRIVAL Then
                If DevNotify Then MsgBalloon("New Device Connected", "Notification")
                jLog(">> New Device Detected")
                jLog("Device Protection: " & cProtect)
                If cProtect Then
                    ' Reads only the header at first, since the full volume structure is valid
                    ' only when dbch_devicetype is DBT_DEVTYP_VOLUME.
                    dbhdr = CType(Marshal.PtrToStructure(m.LParam, _
                                     GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
                    If dbhdr.dbch_devicetype = DBT_DEVTYP_VOLUME Then
                        dblvol = CType(Marshal.PtrToStructure(m.LParam, _
                                         GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
                        ' Produces a root such as "E:\". The other helpers rely on this shape:
                        ' sLeft(x, 3) gives the root and sLeft(x, 1) the letter.
                        drive = GetDriveLetterFromMask(dblvol.dbcv_unitmask) & ":\"
                        jLog("New Drive Found: " & drive)
                        jLog("Drive Name of New Drive: " & DriveName(drive))
                        ' Optical drives get a notice only and are never scanned.
                        If Not IsOptical(drive) Then
                            jLog("Scanning " & drive & "...")
                            ScanData(drive, iAction.iNothing)
                        Else
                            MsgBalloon("Optical Disc Media Detected", "Ralmerex", ToolTipIcon.Info)
                        End If
                    End If
                End If

            ElseIf m.WParam.ToInt32 = DBT_DEVICEREMOVECOMPLETE Then
                jLog("<< Drive is Disconnected")
                CheckPlugDevices()
                If DevNotify Then MsgBalloon("A Device was Disconnected", "Notification")
            End If
            jLog("Ready>>>")
        ElseIf m.Msg = QueryCancelAutoPlay Then
            jLog("Autorun Currently OFF")
        End If
    End Sub

    ''' <summary>
    ''' Extension includes the dot, so one is subtracted. For example, "run.inf" gives ".inf", which
    ''' is 4 characters, so the result is 3. A file with no extension gives -1.
    ''' </summary>
    Public Function GetExtensionLength(ByVal path As String) As Long
        Dim fi As IO.FileInfo
        fi = My.Computer.FileSystem.GetFileInfo(path)
        Return Len(fi.Extension) - 1
    End Function
    ''' <summary>
    ''' InStrRev returns 0 when there is no backslash, so Mid starts at 1 and returns the whole
    ''' string. For "E:\a\b.exe" the last backslash is at position 5, so Mid starts at 6 and returns
    ''' "b.exe".
    ''' </summary>
    Public Function GetFileName(ByVal path As String) As String
        Dim mypos As Long
        mypos = InStrRev(path, "\") + 1
        Return Mid(path, mypos)
    End Function
    ''' <summary>
    ''' Returns the lowercase extension without its dot: "Setup.EXE" becomes "exe", and a name with
    ''' no extension gives "".
    ''' </summary>
    Public Function GetExtension(ByVal path As String) As String
        Dim fi As IO.FileInfo
        fi = My.Computer.FileSystem.GetFileInfo(path)
        Return Replace(fi.Extension, ".", "").ToLower
    End Function

    ''' <summary>
    ''' Keeps the base name and its dot and puts "xxx" in place of the extension. For "autorun.inf",
    ''' the length 11 minus 3 keeps "autorun.", giving "autorun.xxx". With no extension the length
    ''' is -1, so the whole name is kept and "xxx" is appended. RenameFile takes a bare name, so the
    ''' file stays in its folder. A failure is logged and the function returns False.
    ''' </summary>
    Public Function SwapExtension(ByVal filename As String) As Boolean
        Try
            SetAttr(filename, vbNormal)
            My.Computer.FileSystem.RenameFile(filename, Left(GetFileName(filename), Len(GetFileName(filename)) - GetExtensionLength(filename)) & "xxx")
            SwapExtension = True
        Catch
            jLog("Error on Swap Extension: " & Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' When c is False, writes &amp;HFF (every bit of each mask set) to both policy values under
    ''' HKLM and HKCU; when c is True, deletes them. Inside the inner Try, the first failing call
    ''' stops the rest of the sequence. A key that cannot be opened, or a failure to close, falls to
    ''' the outer Catch.
    ''' </summary>
    Public Sub AutoRun(ByVal c As Boolean)
        Try
            Dim regkey As RegistryKey
            Dim regkey2 As RegistryKey
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", True)
            regkey2 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", True)
            Try
                If Not c Then
                    regkey.SetValue("NoDriveAutoRun", &HFF)
                    regkey.SetValue("NoDriveTypeAutoRun", &HFF)
                    regkey2.SetValue("NoDriveAutoRun", &HFF)
                    regkey2.SetValue("NoDriveTypeAutoRun", &HFF)
                Else
                    ' A missing value is passed over, so the remaining deletes still run.
                    regkey.DeleteValue("NoDriveAutoRun", False)
                    regkey.DeleteValue("NoDriveTypeAutoRun", False)
                    regkey2.DeleteValue("NoDriveAutoRun", False)
                    regkey2.DeleteValue("NoDriveTypeAutoRun", False)
                End If
            Catch
                jLog("Error: " & Err.Description)
            End Try
            regkey.Close()
            regkey2.Close()
        Catch
            jLog("Registry access error: " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Writes or removes the Run value under HKLM that holds the full path of this executable.
    ''' DeleteValue here throws when the value is absent, and that failure is logged.
    ''' </summary>
    Public Sub AddToStart(ByVal c As Boolean)
        Dim regkey As RegistryKey
        Try
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\microsoft\windows\currentversion\run\", True)
            Try
                If c Then
                    regkey.SetValue("Ralmerex", App.Path & "\" & My.Application.Info.AssemblyName & ".exe")
                Else
                    regkey.DeleteValue("Ralmerex")
                End If
            Catch
                jLog("Error Occured: " & Err.Description)
            End Try
        Catch
            jLog("Registry Access Error: " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Stored in Settings.cfg as its number. FixFile and LookAutorun act only on iDelete and
    ''' iFreeze (the rename to .xxx); iNothing changes no files.
    ''' </summary>
    Public Enum iAction As Integer
        iNothing = 0
        iDelete = 1
        iFreeze = 2
    End Enum

    ''' <summary>
    ''' Hidden companion files recorded by DuplicateFile. The list is cleared at the start of each
    ''' TabulateFiles run and again after UnhideFiles.
    ''' </summary>
    Public xHidden As New Collection
    ''' <summary>
    ''' Locked drive roots such as "E:\", keyed by their letter. Collection.Add throws on a
    ''' duplicate key, so a drive must be unlocked before it is locked again.
    ''' </summary>
    Public xDrive As New Collection
    ''' <summary>
    ''' Indexed by CharIndex, which gives 1 to 26 for letters and 0 for anything else, so 28 slots
    ''' cover every result.
    ''' </summary>
    Public BinFile(27) As FileStream
    Public xLock(27) As FileStream
    Public x1 As New SubclassHWND
    ''' <summary>
    ''' Stays 0 until StopAutorun registers the message.
    ''' </summary>
    Public QueryCancelAutoPlay As Int32 = 0

    ''' <summary>
    ''' The comparison is case-insensitive because GetExtension lowercases. Only these nine
    ''' extensions count.
    ''' </summary>
    Public Function IsExecutable(ByVal path As String) As Boolean
        Dim ext As String = GetExtension(path)
        If ext = "exe" Then
            Return True
        ElseIf ext = "scr" Then
            Return True
        ElseIf ext = "pif" Then
            Return True
        ElseIf ext = "cmd" Then
            Return True
        ElseIf ext = "vmx" Then
            Return True
        ElseIf ext = "com" Then
            Return True
        ElseIf ext = "bat" Then
            Return True
        ElseIf ext = "vbs" Then
            Return True
        ElseIf ext = "cpl" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Matches only exact combinations of Hidden with ReadOnly, System, Directory and Archive. For
    ''' example, Hidden + Archive = 2 + 32 = 34 returns True. Any other bit set alongside Hidden
    ''' falls to Case Else and returns False. A missing path or an access error also returns False.
    ''' </summary>
    Public Function HiddenData(ByVal path As String) As Boolean
        Dim i As Long
        Try
            i = GetAttr(path)
            Select Case i
                Case vbHidden
                    Return True
                Case vbHidden + vbReadOnly
                    Return True
                Case vbHidden + vbSystem
                    Return True
                Case vbHidden + vbSystem + vbReadOnly
                    Return True
                Case vbHidden + vbDirectory
                    Return True
                Case vbHidden + vbDirectory + vbReadOnly
                    Return True
                Case vbHidden + vbSystem + vbDirectory
                    Return True
                Case vbHidden + vbSystem + vbDirectory + vbReadOnly
                    Return True
                Case vbHidden + vbArchive
                    Return True
                Case vbHidden + vbArchive + vbReadOnly
                    Return True
                Case vbHidden + vbSystem + vbArchive
                    Return True
                Case vbHidden + vbSystem + vbArchive + vbReadOnly
                    Return True
                Case Else
                    Return False
            End Select
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the Windows Script Host shell object through late binding. CreateShortcut loads the
    ''' existing shortcut at iPath, and TargetPath is read from it.
    ''' </summary>
    Public Function FollowShortcut(ByVal iPath As String) As String
        jLog("Getting the target folder from shortcut....")
        Dim objShell = CreateObject("WScript.Shell")
        Dim objShortcutLink
        objShortcutLink = objShell.CreateShortcut(iPath)
        jLog("Target: " & objShortcutLink.TargetPath.ToString)
        Return objShortcutLink.TargetPath.ToString
    End Function

    ''' <summary>
    ''' Registry value names are case-insensitive, so this reads the same value AutoRun writes. A
    ''' missing value defaults to "0", so the result is True unless the value is exactly &amp;HFF.
    ''' </summary>
    Public Function FirstRun() As Boolean
        Dim currrun As Object
        Dim regkey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\Explorer", True)
        currrun = regkey.GetValue("NoDriveTypeAutorun", "0")
        If currrun <> &HFF Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' FileShare.None keeps any other open of the file out, including opens from this process, for
    ''' as long as the stream lives; Lock additionally locks the first 100 bytes. The drive is then
    ''' registered in xDrive so CheckPlugDevices can find it.
    ''' </summary>
    Public Sub LockFile(ByVal ipath As String, ByVal index As Integer)
        xLock(index) = New FileStream(ipath, IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None)
        xLock(index).Lock(0&, 100&)
        xDrive.Add(sLeft(ipath, 3), sLeft(ipath, 1))
        jLog(sLeft(ipath, 3) & " added on Locked Drives")
    End Sub

    ''' <summary>
    ''' Errors from Unlock or Close are only logged. xDrive.Remove still runs, and it throws to the
    ''' caller when the letter has no entry.
    ''' </summary>
    Public Sub UnlockFile(ByVal ipath As String, ByVal index As Integer)
        Try
            xLock(index).Unlock(0&, 100&)
            xLock(index).Close()
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
        xDrive.Remove(sLeft(ipath, 1))
        jLog(sLeft(ipath, 3) & " removed on Locked Drives")
    End Sub

    ''' <summary>
    ''' Called after every removal message. Each recorded root is probed, because the message does
    ''' not say which drive left.
    ''' </summary>
    Public Sub CheckPlugDevices()
        jLog("Checking connected devices...")
        If xDrive.Count = 0 Then
            jLog("No Locked Devices found")
            Exit Sub
        End If
        Dim i As Integer
        Try
            For i = xDrive.Count To 1 Step -1
                ' A root that no longer exists means the volume was removed, so its handles are
                ' closed. UnlockFile removes the drive's entry, so it comes last, and counting down
                ' keeps the entries not yet checked in their places.
                If Not My.Computer.FileSystem.DirectoryExists(xDrive(i).ToString) Then
                    Try
                        UnlockBinFile(xDrive(i).ToString, CharIndex(sLeft(xDrive(i).ToString, 1)))
                    Catch ex As Exception

                    End Try
                    UnlockFile(xDrive(i).ToString, CharIndex(sLeft(xDrive(i).ToString, 1)))
                End If
            Next
        Catch
        End Try
        jLog("Checking Devices Completed!")
    End Sub
    ''' <summary>
    ''' Same as LockFile, but the drive is not registered in xDrive. Release relies on xLock holding
    ''' an entry for the same drive, as LookAutorun arranges.
    ''' </summary>
    Public Sub LockBinFile(ByVal ipath As String, ByVal index As Integer)
        BinFile(index) = New FileStream(ipath, IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None)
        BinFile(index).Lock(0&, 100&)
    End Sub
    ''' <summary>
    ''' Failures are swallowed, so calling this for an index whose stream is empty or already closed
    ''' is harmless.
    ''' </summary>
    Public Sub UnlockBinFile(ByVal ipath As String, ByVal index As Integer)
        Try
            BinFile(index).Unlock(0&, 100&)
            BinFile(index).Close()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' The two-argument FileStream asks for read-write access, so a read-only, missing or
    ''' inaccessible file also reports as locked, not only one held open elsewhere.
    ''' </summary>
    Public Function IsFileLock(ByVal ipath As String) As Boolean
        Dim bFile As FileStream
        Try
            bFile = New FileStream(ipath, FileMode.Open)
            bFile.Close()
            Return False
        Catch
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Lists suspicious files in the drive root only, applying separate rules per extension group.
    ''' Companion files found by DuplicateFile are added to xHidden along the way.
    ''' </summary>
    Public Function TabulateFiles(ByVal drive As String, Optional ByVal IncludeAutorun As Boolean = False) As Collection
        Dim fgarbage As Collection = New Collection
        Dim thisfile As String
        Dim fname As String
        jLog("Scanning suspicious files...")
        fgarbage.Clear()
        jLog("FileList cleared")
        ' Cleared here because DuplicateFile appends to it during this scan, and UnhideFiles later
        ' acts on whatever it holds.
        xHidden.Clear()
        jLog("HiddenList cleared")
        Try
            If IncludeAutorun Then
                ' autorun.* matches several files. An .inf is listed together with the existing
                ' program it names; any other autorun.* file is listed only when executable.
                For Each thisfile In My.Computer.FileSystem.GetFiles(drive, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "autorun.*")
                    If GetExtension(thisfile) = "inf" Then
                        fgarbage.Add(thisfile)
                        ' LookAutorun holds autorun.inf open without sharing, which blocks
                        ' LocateBinary from reading it. The lock is released for the read and then
                        ' taken again.
                        If IsFileLock(thisfile) Then
                            UnlockFile(thisfile, CharIndex(Left(drive, 1)))
                            fname = LocateBinary(thisfile)
                            LockFile(thisfile, CharIndex(Left(drive, 1)))
                        Else
                            fname = LocateBinary(thisfile)
                        End If
                        If DataExists(fname) Then fgarbage.Add(fname)
                    Else
                        If IsExecutable(thisfile) Then
                            fgarbage.Add(thisfile)
                        End If
                    End If
                Next
            End If
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
        ' Strips the 4-character ".exe" to get the companion name. For example, "E:\Photos.exe" is
        ' flagged when a folder "E:\Photos" exists, or when a hidden file of that exact name
        ' exists.
        For Each thisfile In My.Computer.FileSystem.GetFiles(drive, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.exe")
            If HiddenData(thisfile) Then
                fgarbage.Add(thisfile)
            Else
                If DuplicateFile(thisfile) Then
                    fgarbage.Add(thisfile)
                Else
                    If DataExists(sLeft(thisfile, thisfile.Length - 4)) Then
                        If HiddenData(sLeft(thisfile, thisfile.Length - 4)) Then
                            fgarbage.Add(thisfile)
                        End If
                    ElseIf DirExists(sLeft(thisfile, thisfile.Length - 4)) Then
                        fgarbage.Add(thisfile)
                    End If
                End If
            End If
        Next
        ' Unlike the .exe rule, a companion folder counts here only when it is hidden.
        ' "ntdetect.com" is never flagged for being hidden.
        For Each thisfile In My.Computer.FileSystem.GetFiles(drive, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.com", "*.vbs", "*.cmd", "*.vmx", "*.pif")
            If HiddenData(thisfile) And LCase(GetFileName(thisfile)) <> "ntdetect.com" Then
                fgarbage.Add(thisfile)
            Else
                If DataExists(sLeft(thisfile, thisfile.Length - 4)) Then
                    If HiddenData(sLeft(thisfile, thisfile.Length - 4)) Then
                        fgarbage.Add(thisfile)
                    End If
                ElseIf DirExists(sLeft(thisfile, thisfile.Length - 4)) Then
                    If HiddenData(sLeft(thisfile, thisfile.Length - 4)) Then
                        fgarbage.Add(thisfile)
                    End If
                End If
            End If
        Next
        ' For .scr, a companion file or folder counts whatever its attributes.
        For Each thisfile In My.Computer.FileSystem.GetFiles(drive, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.scr")
            If HiddenData(thisfile) Then
                fgarbage.Add(thisfile)
            Else
                If DuplicateFile(thisfile) Then
                    fgarbage.Add(thisfile)
                Else
                    If DataExists(sLeft(thisfile, thisfile.Length - 4)) Then
                        fgarbage.Add(thisfile)
                    ElseIf DirExists(sLeft(thisfile, thisfile.Length - 4)) Then
                        fgarbage.Add(thisfile)
                    End If
                End If
            End If
        Next
        ' The order matters: companion checks and DuplicateFile come before the shortcut is
        ' resolved, so FollowShortcut runs only for shortcuts that pass those checks.
        For Each thisfile In My.Computer.FileSystem.GetFiles(drive, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.lnk")
            If DataExists(sLeft(thisfile, thisfile.Length - 4)) Then
                If HiddenData(sLeft(thisfile, thisfile.Length - 4)) Then
                    fgarbage.Add(thisfile)
                End If
            ElseIf DirExists(sLeft(thisfile, thisfile.Length - 4)) Then
                fgarbage.Add(thisfile)
            ElseIf DuplicateFile(thisfile) Then
                fgarbage.Add(thisfile)
            Else
                Dim sPath As String = FollowShortcut(thisfile)
                ' A local target is flagged only when executable; a shortcut with no file target
                ' (a shell item) is not. A web link is kept only when its extension is "com". Every
                ' other URL target is flagged.
                If Not IsURL(sPath) Then
                    If sPath <> "" AndAlso IsExecutable(sPath) Then
                        fgarbage.Add(thisfile)
                    End If
                ElseIf LCase(Path.GetExtension(sPath)) <> ".com" Then
                    fgarbage.Add(thisfile)
                End If

            End If

        Next

        jLog("Suspicious files found: " & fgarbage.Count)
        jLog("Hidden files found: " & xHidden.Count)
        ' The caller receives only the list; the hidden companions stay in xHidden for
        ' UnhideFiles.
        TabulateFiles = fgarbage
    End Function

    'has ability to remove affected files	
    Public Sub FixFile(ByVal f As Collection)
        ' Exiting on an empty list also protects the later f(1) lookups used for the drive letter.
        ' Each path is handled independently, and its errors are swallowed. All entries share one
        ' root because TabulateFiles scans a single drive.
        If f.Count = 0 Then Exit Sub
        jLog("Fixing Affected Files...")
        Dim fCount As Long
        Try
            For fCount = 1 To f.Count
                Try
                    If cAction = iAction.iDelete Then
                        If IsFileLock(f(fCount).ToString) Then
                            Try
                                ' UnlockFile throws when this drive has no xDrive entry. In that
                                ' case the fallback releases the BinFile stream for the same drive
                                ' instead.
                                UnlockFile(f(fCount).ToString, CharIndex(Left(f(fCount).ToString, 1)))
                            Catch

                                UnlockBinFile(f(fCount).ToString, CharIndex(Left(f(fCount).ToString, 1)))
                            Finally

                            End Try
                        End If
                        SetAttr(f(fCount).ToString, vbNormal)
                        Kill(f(fCount).ToString)
                    ElseIf cAction = iAction.iFreeze Then
                        If IsFileLock(f(fCount).ToString) Then
                            Try
                                UnlockFile(f(fCount).ToString, CharIndex(Left(f(fCount).ToString, 1)))
                            Catch
                                UnlockBinFile(f(fCount).ToString, CharIndex(Left(f(fCount).ToString, 1)))
                            End Try
                        End If
                        SetAttr(f(fCount).ToString, vbNormal)
                        SwapExtension(f(fCount).ToString)
                    End If
                    If cUnhide Then
                        Try
                            ' Removing 4 characters turns "E:\Photos.exe" into "E:\Photos", so the
                            ' companion file or folder that a flagged file imitated becomes
                            ' visible again.
                            SetAttr(sLeft(f(fCount).ToString, f(fCount).ToString.Length - 4), vbNormal)
                        Catch
                        End Try
                    End If
                Catch

                End Try
            Next
        Catch
        End Try
        If cUnhide Then
            jLog("Unhiding Affected Files...")
            UnhideFiles()
        End If
        jLog("Fixing Extras...")
        Try
            ' The drive letter comes from the first listed file.
            My.Computer.FileSystem.RenameDirectory(Left(f(1).ToString, 1) & ":\_", "FILES-" & Left(Immunity.CreateRandomSequence(), 6))
        Catch
        End Try

        Try
            My.Computer.FileSystem.DeleteDirectory(Left(f(1).ToString, 1) & ":\RECYCLER", FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch
        End Try

        If atf = False Then
            MsgBalloon("Files Blocked: " & f.Count & vbCrLf & "Drive Letter: " & Left(f(1).ToString, 3) & vbCrLf & "Drive Name: " & DriveName(Left(f(1).ToString, 3)), "Infection Blocked!", ToolTipIcon.Error)
        Else
            MsgBalloon("Autorun File Blocked." & vbCrLf & vbCrLf & "Files Blocked: " & f.Count & vbCrLf & "Drive Letter: " & Left(f(1).ToString, 3) & vbCrLf & "Drive Name: " & DriveName(Left(f(1).ToString, 3)), "Infection Blocked!", ToolTipIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Reads the [autorun] keys in a fixed priority order, from open through shell\verb\command,
    ''' and the first non-empty one wins. A value with no backslash gets the root prefixed:
    ''' "run.exe" becomes "E:\run.exe". A value with a backslash gets only "E:": "\bin\x.exe"
    ''' becomes "E:\bin\x.exe". GetFullPath then resolves ".." parts, and any result outside the
    ''' drive root, like any error, returns "".
    ''' </summary>
    Public Function LocateBinary(ByVal ipath As String) As String
        On Error GoTo MyError
        Dim op As String
        Dim ini As New ini(ipath)
        Dim t As String
        t = ini.GetString("autorun", "open", "")
        op = t
        t = ini.GetString("autorun", "shell", "")
        If op = "" Then op = t
        t = ini.GetString("autorun", "shell\open", "")
        If op = "" Then op = t
        t = ini.GetString("autorun", "shell\open\command", "")
        If op = "" Then op = t
        t = ini.GetString("autorun", "shell\command\open", "")
        If op = "" Then op = t
        t = ini.GetString("autorun", "shell\verb\command", "")
        If op = "" Then op = t
        If op.Length = 0 Then Return ""
        If InStr(op, "\") = 0 Then
            op = Left(ipath, 3) & op
        Else
            op = Left(ipath, 2) & op
        End If
        Dim root As String = Path.GetFullPath(Left(ipath, 3))
        Dim full As String = Path.GetFullPath(op)
        If Not full.StartsWith(root, StringComparison.OrdinalIgnoreCase) Then Return ""
        Return full
MyError:
        Return ""
    End Function

    ''' <summary>
    ''' Looks in the root for files whose names start with main's base name. The first match that is
    ''' not main and not executable decides the result. If that match is hidden, it is recorded in
    ''' xHidden and the result is True. If it is visible, the result is True only when main is a
    ''' shortcut. With no deciding match the result is False. The prefix search also catches longer
    ''' names: "Photo.exe" matches "Photos.doc".
    ''' </summary>
    Public Function DuplicateFile(ByVal main As String) As Boolean
        Dim drive As String = sLeft(main, 1) & ":\"
        jLog("Look for duplicated filenames...")
        Dim fname As String
        ' For "E:\Report.exe", the extension length is 3, so 3 + 1 characters are removed to give
        ' "E:\Report", and GetFileName returns "Report".
        fname = GetFileName(sLeft(main, main.Length - GetExtensionLength(main) - 1))
        For Each s2 In My.Computer.FileSystem.GetFiles(drive, FileIO.SearchOption.SearchTopLevelOnly, fname & "*")
            If LCase(s2) <> LCase(main) Then
                If Not IsExecutable(s2) Then
                    If HiddenData(s2) Then
                        xHidden.Add(s2)
                        DuplicateFile = True
                        Exit Function
                    End If
                    If LCase(GetExtension(main)) = "lnk" Then
                        DuplicateFile = True
                        Exit Function
                    Else
                        DuplicateFile = False
                        Exit Function
                    End If
                End If
            End If
        Next
        jLog("Hidden Files Found: " & xHidden.Count)
    End Function

    ''' <summary>
    ''' Sets the defaults in memory and writes all five settings to disk. The action is stored as
    ''' its number, 2, which ReadConfig converts back with Val.
    ''' </summary>
    Public Sub LoadDefault()
        cAuto = True
        cUnhide = True
        cImmunity = True
        cAction = iAction.iFreeze
        wLog = False
        SaveSettings("auto", cAuto.ToString)
        SaveSettings("unhide", cUnhide.ToString)
        SaveSettings("immunity", cImmunity.ToString)
        SaveSettings("action", Val(cAction))
        SaveSettings("log", wLog.ToString)
    End Sub

    Public Sub SaveSettings(ByVal Field As String, ByVal Value As String)
        Dim ini As New ini(App.Path & "\Settings.cfg")
        ini.WriteString("Common", Field, Value)
    End Sub

    ''' <summary>
    ''' Returns "" for a missing file or key, as an Object.
    ''' </summary>
    Public Function ReadSettings(ByVal Field As String)
        Dim ini As New ini(App.Path & "\Settings.cfg")
        Return ini.GetString("Common", Field, "")
    End Function
    ''' <summary>
    ''' cProtect and DevNotify are read by DoAction, and TrayClick is switched by DisableMenu and
    ''' EnableMenu. None of these three are stored in Settings.cfg.
    ''' </summary>
    Public cAuto, cUnhide, cImmunity As Boolean, cAction As iAction, cProtect As Boolean
    Public TrayClick, DevNotify As Boolean
    Public wLog As Boolean
    ''' <summary>
    ''' The Boolean settings are stored as "True" or "False" and converted implicitly. An empty
    ''' value from ReadSettings cannot convert to Boolean and throws, so the file must already hold
    ''' these keys, as LoadDefault ensures.
    ''' </summary>
    Public Sub ReadConfig()
        cAuto = ReadSettings("auto").ToString.ToLower
        cUnhide = ReadSettings("unhide").ToString.ToLower
        cImmunity = ReadSettings("immunity").ToString.ToLower
        cAction = Val(ReadSettings("action").ToString)
        wLog = ReadSettings("log").ToString.ToLower
    End Sub

    ''' <summary>
    ''' Treats any string containing "://" anywhere as a URL.
    ''' </summary>
    Public Function IsURL(ByVal path As String) As Boolean
        Dim r As Long
        r = InStr(path, "://")
        If r <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Acts only when cUnhide is set; failures from SetAttr are swallowed. The list is cleared
    ''' afterward, so the next scan starts empty.
    ''' </summary>
    Public Sub UnhideFiles()
        If cUnhide Then
            Dim i As Long
            For i = 0 To xHidden.Count
                Try
                    SetAttr(xHidden(i).ToString, vbNormal)
                Catch
                End Try
            Next
            xHidden.Clear()
        End If
    End Sub

    ''' <summary>
    ''' sLeft(path, 3) gives a root such as "E:\", and sLeft(path, 1) gives the drive letter.
    ''' </summary>
    Public Function sLeft(ByVal str As String, ByVal le As Long) As String
        sLeft = Left(str, le)
    End Function
    ''' <summary>
    ''' RegisterWindowMessage returns 0 on failure, which leaves QueryCancelAutoPlay at 0.
    ''' </summary>
    Public Sub StopAutorun()
        Try
            QueryCancelAutoPlay = RegisterWindowMessage("QueryCancelAutoPlay")
            If QueryCancelAutoPlay > 0 Then
                jLog("Autorun is now suppressed")
            End If
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Always writes to the console; also appends to Activity.log when wLog is set.
    ''' </summary>
    Public Sub jLog(ByVal prompt As String)
        Console.WriteLine(Now & " " & prompt)
        If wLog Then WriteLog(Now & " " & prompt)
    End Sub
    ''' <summary>
    ''' Disables the tray menu and clears TrayClick; EnableMenu reverses both.
    ''' </summary>
    Public Sub DisableMenu()
        With frmmain
            .mnu.Enabled = False
        End With
        TrayClick = False
    End Sub
    Public Sub EnableMenu()
        With frmmain
            .mnu.Enabled = True
        End With
        TrayClick = True
    End Sub

    ''' <summary>
    ''' Maps a single letter, in either case, to 1 to 26: "E" gives 5. Empty strings, digits and
    ''' longer strings give 0, so they all share slot 0 in BinFile and xLock.
    ''' </summary>
    Public Function CharIndex(ByVal a As String) As Integer
        If a.Length > 1 Then
            Return 0
        Else
            a = a.ToLower
            Select Case a
                Case Is = "a"
                    Return 1
                Case Is = "b"
                    Return 2
                Case Is = "c"
                    Return 3
                Case Is = "d"
                    Return 4
                Case Is = "e"
                    Return 5
                Case Is = "f"
                    Return 6
                Case Is = "g"
                    Return 7
                Case Is = "h"
                    Return 8
                Case Is = "i"
                    Return 9
                Case Is = "j"
                    Return 10
                Case Is = "k"
                    Return 11
                Case Is = "l"
                    Return 12
                Case Is = "m"
                    Return 13
                Case Is = "n"
                    Return 14
                Case Is = "o"
                    Return 15
                Case Is = "p"
                    Return 16
                Case Is = "q"
                    Return 17
                Case Is = "r"
                    Return 18
                Case Is = "s"
                    Return 19
                Case Is = "t"
                    Return 20
                Case Is = "u"
                    Return 21
                Case Is = "v"
                    Return 22
                Case Is = "w"
                    Return 23
                Case Is = "x"
                    Return 24
                Case Is = "y"
                    Return 25
                Case Is = "z"
                    Return 26
                Case Else
                    Return 0
            End Select
        End If

    End Function

    ''' <summary>
    ''' A missing Run key, missing value or access error all give False.
    ''' </summary>
    Public Function OnStart() As Boolean
        Dim regkey As RegistryKey
        Try
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\microsoft\windows\currentversion\run\", False)
            If regkey.GetValue("Ralmerex", "") = "" Then
                Return False
            Else
                Return True
            End If
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Val("") is 0, so absent values count as zero. The result is True only when all four policy
    ''' values are absent or zero. An unopenable key also gives False.
    ''' </summary>
    Public Function AutoPlay() As Boolean
        Dim regkey As RegistryKey
        Dim regkey2 As RegistryKey
        Dim currrun(4) As Long
        Try
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", False)
            regkey2 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", False)
            Try
                currrun(0) = Val(regkey.GetValue("NoDriveAutoRun", ""))
                currrun(1) = Val(regkey.GetValue("NoDriveTypeAutoRun", ""))
                currrun(2) = Val(regkey2.GetValue("NoDriveAutoRun", ""))
                currrun(3) = Val(regkey2.GetValue("NoDriveTypeAutoRun", ""))
                If currrun(0) <> 0 Or currrun(1) <> 0 Or currrun(2) <> 0 Or currrun(3) <> 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch
                Return False
            End Try
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Set on every LookAutorun call; ScanData and FixFile read it afterward for the current drive.
    ''' </summary>
    Public atf As Boolean
    ''' <summary>
    ''' Expects a root with a trailing backslash, such as "E:\", because file names are appended
    ''' directly. The named program is locked first, then autorun.inf. With cAuto, both are released
    ''' and then deleted or renamed; otherwise the locks stay until FixFile runs or CheckPlugDevices
    ''' finds the drive gone. Running this twice on a drive still locked throws, because xDrive
    ''' already holds the letter.
    ''' </summary>
    Public Sub LookAutorun(ByVal drive As String)
        Dim fName As String
        If DataExists(drive & "autorun.inf") And Not IsDir(drive & "autorun.inf") Then
            atf = True
            jLog("ALERT: autorun.inf found")
            jLog("Looking for assosciate files...")
            fName = LocateBinary(drive & "autorun.inf")
            If DataExists(fName) Then
                jLog("ASSOSCIATE FILE FOUND: " & fName)
                LockBinFile(fName, CharIndex(sLeft(drive, 1)))
                jLog(fName & " locked")
            Else
                jLog("ASSOSCIATE FILE NOT FOUND")
            End If
            LockFile(drive & "autorun.inf", CharIndex(sLeft(drive, 1)))
            jLog(drive & "autorun.inf locked")
            jLog("Automatic Action: " & cAuto)
            If cAuto Then
                If cAction = iAction.iDelete Then
                    jLog("Deleting autorun.inf...")
                    ' Kill and the rename would fail while this process holds the file open
                    ' without sharing, so the lock is released first.
                    UnlockFile(drive & "autorun.inf", CharIndex(sLeft(drive, 1)))
                    SetAttr(drive & "autorun.inf", vbNormal)
                    Kill(drive & "autorun.inf")
                    ' When the inf names nothing, fName is "", so FileExists returns False and
                    ' this step is skipped.
                    If My.Computer.FileSystem.FileExists(fName) Then
                        jLog("Deleting assosciate files...")
                        UnlockBinFile(fName, CharIndex(sLeft(drive, 1)))
                        SetAttr(fName, vbNormal)
                        Kill(fName)
                    End If
                    jLog("Immunize Drive: " & cImmunity)
                    If cImmunity Then
                        jLog("Applying Vaccination for " & drive & "...")
                        Immunity.Immunize(drive)
                    End If
                ElseIf cAction = iAction.iFreeze Then
                    jLog("Freezing autorun.inf...")
                    UnlockFile(drive & "autorun.inf", CharIndex(sLeft(drive, 1)))
                    SetAttr(drive & "autorun.inf", vbNormal)
                    SwapExtension(drive & "autorun.inf")
                    If My.Computer.FileSystem.FileExists(fName) Then
                        jLog("Freezing assosciate files...")
                        UnlockBinFile(fName, CharIndex(sLeft(drive, 1)))
                        SetAttr(fName, vbNormal)
                        SwapExtension(fName)
                    End If
                    If cImmunity Then
                        jLog("Applying Vaccination for " & drive & "...")
                        Immunity.Immunize(drive)
                    End If
                End If
            End If
        Else
            atf = False
            jLog(drive & "autorun.inf not found")
        End If
    End Sub

    ''' <summary>
    ''' Converts the bitmap to a native icon handle with GetHicon, then wraps that handle in an
    ''' Icon.
    ''' </summary>
    Function PictureToIcon(ByVal pic As Bitmap) As Icon
        Dim hicon As IntPtr
        hicon = pic.GetHicon
        PictureToIcon = Icon.FromHandle(hicon)
    End Function
    ''' <summary>
    ''' Once the log reaches 100000 bytes it is deleted, so logging restarts from an empty file.
    ''' FileMode.Append creates the file when it is missing, and closing the writer also closes the
    ''' stream.
    ''' </summary>
    Public Sub WriteLog(ByVal d As String)
        If DataExists(App.Path & "\Activity.log") Then
            If My.Computer.FileSystem.GetFileInfo(App.Path & "\Activity.log").Length >= 100000 Then
                Kill(App.Path & "\Activity.log")
            End If
        End If
        Dim logfile As New FileStream(App.Path & "\Activity.log", FileMode.Append)
        Dim sw As New StreamWriter(logfile)
        Try
            sw.WriteLine(d)
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
        sw.Close()
    End Sub

    Public Sub SetIcon(ByRef d As Form)
        d.Icon = frmmain.Icon
    End Sub
    ''' <summary>
    ''' Checks membership of the built-in group named "Administrators".
    ''' </summary>
    Public Function IsAdmin() As Boolean
        Return My.User.IsInRole("Administrators")
    End Function

    ''' <summary>
    ''' The USBSTOR service's Start value, and WriteProtect under StorageDevicePolicies, are read
    ''' and written through these shared paths and key fields.
    ''' </summary>
    Dim Regpath As String = "System\CurrentControlSet\Services\USBSTOR"
    Dim ReadAndWriteRegPath2 As String = "System\CurrentControlSet\Control"
    Dim ReadAndWriteRegPath As String = "System\CurrentControlSet\Control\StorageDevicePolicies"
    Dim Regkey As RegistryKey
    Dim RegKey2 As RegistryKey
    Dim Gvalue, rValue As Int32
    Dim tvalue As Integer
    ''' <summary>
    ''' Under the Windows service start types, 4 means disabled and 3 means manual start. Any value
    ''' other than 4 reports storage as enabled. The key is opened and read before the Try, so
    ''' failures there reach the caller.
    ''' </summary>
    Function MassStorageEnabled() As Boolean
        Regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Regpath)
        Gvalue = Regkey.GetValue("Start")
        Try
            If Gvalue = 3 Then
                Return True
            ElseIf Gvalue = 4 Then
                Return False
            Else
                Return True
            End If
        Catch
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Returns True only for 1. A 0, a missing value (read as 0) or a missing key (caught) gives
    ''' False, and any other number also ends with the default False.
    ''' </summary>
    Function MassStorageReadOnly() As Boolean
        RegKey2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(ReadAndWriteRegPath, False)
        Try
            tvalue = RegKey2.GetValue("WriteProtect")
            If tvalue = 1 Then
                Return True
            ElseIf tvalue = 0 Then
                Return False
            End If
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets the USBSTOR Start value to 3 to allow storage or 4 to disable it. This needs write
    ''' access to HKLM; a failure is only logged.
    ''' </summary>
    Sub EnableUSB(ByVal s As Boolean)
        If s = False Then
            rValue = 4
        Else
            rValue = 3
        End If
        Try
            Regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Regpath, True)
            Regkey.SetValue("Start", rValue)
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
    End Sub
    Dim rsvalue As Integer
    ''' <summary>
    ''' CreateSubKey also opens an existing key, so StorageDevicePolicies exists before it is
    ''' reopened for writing. WriteProtect is then set to 1 or 0 as an Integer.
    ''' </summary>
    Sub ReadOnlyUSB(ByVal s As Boolean)
        If s = False Then
            rsvalue = 0
        Else
            rsvalue = 1
        End If

        Try
            RegKey2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(ReadAndWriteRegPath2, True)
            RegKey2.CreateSubKey("StorageDevicePolicies")
            RegKey2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(ReadAndWriteRegPath, True)
            RegKey2.SetValue("WriteProtect", rsvalue)
        Catch
            jLog("Error Occured: " & Err.Description)
            Exit Sub

        End Try

    End Sub
    Public oReg As Object
End Module
End Namespace
