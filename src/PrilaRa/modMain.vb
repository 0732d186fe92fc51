#Region "Imports"
Imports Microsoft.Win32
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
#End Region
Namespace PrilaRa
Module modMain

    Public WithEvents x1 As New SubclassHWND()
#Region "Vars"
    ''' <summary>
    ''' Copied from the AutoAction setting by ReadConfig. When False, ScanData passes True for
    ''' IncludeAutorun to TabulateFiles and hands the result to frmdialog instead of fixing it.
    ''' </summary>
    Public cAuto As Boolean 'Automatic scanning setting
    ''' <summary>
    ''' When True, FixFile clears the attributes of each item's companion path, then runs
    ''' UnhideFiles and FixDirectories. UnhideFiles does nothing unless this is set.
    ''' </summary>
    Public cUnhide As Boolean 'Automatic unhide setting
    ''' <summary>
    ''' Read by LookAutorun: Immunity.Immunize runs on the drive only after an automatic delete or
    ''' freeze of autorun.inf.
    ''' </summary>
    Public cImmunity As Boolean 'Automatic immunize
    ''' <summary>
    ''' Selects what ClearAutorun, FixFile and LookAutorun do with a found file. iDelete removes it
    ''' and iFreeze renames it through SwapExtension. With iNothing, FixFile leaves the file alone,
    ''' while ClearAutorun locks autorun.inf instead.
    ''' </summary>
    Public cAction As iAction 'Default action ro remove if any threat found
    ''' <summary>
    ''' Indexed by CharIndex of the drive letter, from 1 for A to 26 for Z, and 0 for anything else.
    ''' Each slot holds the stream of the binary named by that drive's autorun.inf, opened with
    ''' FileShare.None.
    ''' </summary>
    Public BinFile(27) As FileStream 'Open Binary File and locked it
    ''' <summary>
    ''' Uses the same drive-letter indexing as BinFile and holds the autorun.inf stream opened by
    ''' LockFile. A second LockFile on the same letter replaces the slot's reference.
    ''' </summary>
    Public xLock(27) As FileStream 'Locking the autorun file
    ''' <summary>
    ''' Cleared at the start of TabulateFiles and filled by AnalyzeFile, AnalyzeLnk and
    ''' DuplicateFile with paths that carry the hidden attribute. UnhideFiles reads it and then
    ''' clears it again.
    ''' </summary>
    Public xHidden As New Collection 'Collection of (some)hidden files
    ''' <summary>
    ''' Keyed by the drive letter, with the root such as "E:\" as the value. Collection.Add raises
    ''' an error for a key already present, so each letter can be recorded only once until
    ''' UnlockFile removes it.
    ''' </summary>
    Public xDrive As New Collection 'Collection of locked drives
#End Region
    Public Enum iAction 'Immunization Action
        iNothing = 0
        iDelete = 1
        iFreeze = 2
    End Enum
#Region "DllImports"
    ''' <summary>
    ''' Returns a system-wide message number for the given name, or 0 on failure. StopAutorun stores
    ''' the result in QueryCancelAutoPlay.
    ''' </summary>
    <DllImport("user32", CharSet:=CharSet.Auto)> _
Public Function RegisterWindowMessage( _
        ByVal lpString As String) As UInt32
    End Function
#End Region
#Region "App Structure"
    Public Structure ApplicationClass 'Application Properties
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

    Public Function App() As ApplicationClass 'Application properties
        Dim appInfo As ApplicationClass
        appInfo.PrevInstance = GetPrevInstance()
        appInfo.Path = My.Application.Info.DirectoryPath
        appInfo.CompanyName = My.Application.Info.CompanyName
        appInfo.ProductName = My.Application.Info.ProductName
        appInfo.Version = My.Application.Info.Version.ToString
        appInfo.Major = My.Application.Info.Version.Major
        appInfo.MajorRevision = My.Application.Info.Version.MajorRevision
        appInfo.Minor = My.Application.Info.Version.Minor
        appInfo.MinorRevision = My.Application.Info.Version.MinorRevision
        appInfo.Revision = My.Application.Info.Version.Revision
        appInfo.Title = My.Application.Info.Title
        appInfo.Description = My.Application.Info.Description
        appInfo.Copyright = My.Application.Info.Copyright
        Return appInfo
    End Function

    ''' <summary>
    ''' Takes the first three characters of the system directory in lower case, so
    ''' "C:\Windows\system32" gives "c:\". TabulateFiles compares this with the lowercased scanned
    ''' root to skip boot files on the system drive.
    ''' </summary>
    Public Function WinDrive() As String 'System drive
        Return Environment.SystemDirectory.Substring(0, 3).ToLower
    End Function

    Private Function GetPrevInstance() As Boolean
        ' Matches only by process name, so any process sharing this executable's name counts. This
        ' process is one of them, so a count above 1 means another is running.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            Return True
        End If
        Return False
    End Function

    Public Function DataExists(ByVal path As String) As Boolean
        Return My.Computer.FileSystem.FileExists(path)
    End Function

    Public Function DirExists(ByVal path As String) As Boolean
        Return My.Computer.FileSystem.DirectoryExists(path)
    End Function

    ''' <summary>
    ''' Behaves the same as DirExists. HiddenData uses it to choose between the directory and file
    ''' attribute checks.
    ''' </summary>
    Public Function IsDir(ByVal path As String) As Boolean
        Return My.Computer.FileSystem.DirectoryExists(path)
    End Function
#End Region

#Region "AutoPlay Autorun"
    ''' <summary>
    ''' ForceAction comes from settings: when True, ScanData unhides root files and AnalyzeFile and
    ''' AnalyzeLnk flag every .scr and .lnk. LookAutorun sets atf to whether the last drive it
    ''' looked at had autorun.inf, and ScanData and FixFile pick their balloon text from it.
    ''' </summary>
    Public ForceAction, atf As Boolean
    Private Const WM_DEVICECHANGE As Int32 = &H219
    Private Const DBT_DEVICEARRIVAL As Int32 = &H8000
    Private Const DBT_DEVTYP_VOLUME As Int32 = 2
    Private Const DBT_DEVICEREMOVECOMPLETE As Long = &H8004&
    ''' <summary>
    ''' When False, DoAction logs an arrival but skips reading the volume and scanning, and the tray
    ''' shows frmimmune's icon afterwards.
    ''' </summary>
    Public cProtect As Boolean
    ''' <summary>
    ''' Stays 0 until StopAutorun obtains a registered message number.
    ''' </summary>
    Public QueryCancelAutoPlay As Integer = 0

    ''' <summary>
    ''' Tests bits 0 to 25 of the unit mask from the lowest upward and returns Chr(65 + i) for the
    ''' first set bit. For example, mask 16 has bit 4 set and gives "E". If several volumes arrive
    ''' in one mask, only the lowest letter comes back. With no bit set, the loop ends and the
    ''' default Char is returned.
    ''' </summary>
    Private Function GetDriveLetterFromMask(ByRef Unit As Integer) As Char
        Dim i As Integer
        For i = 0 To 25
            If (Unit And CInt(2 ^ i)) <> 0 Then
                Return (Chr(65 + i))
            End If
        Next i
    End Function

#End Region
#Region "Vars"
    ''' <summary>
    ''' DisableMenu and EnableMenu set TrayClick together with the menu state. DevNotify gates the
    ''' connect and disconnect balloons in DoAction. wLog decides whether jLog also writes to the
    ''' log file.
    ''' </summary>
    Public TrayClick, DevNotify, wLog As Boolean 'Action for tray click
    Private ls1 As ListViewItem 'Not used yet I don't know
#End Region
#Region "USB Storage Vars"
    ''' <summary>
    ''' These keys and values are module-wide and are reassigned by each USB policy method, so they
    ''' hold only the last call's state.
    ''' </summary>
    Private rValue As Integer
    Private rsvalue As Integer
    Private Regkey As RegistryKey
    Private RegKey2 As RegistryKey
    Private Gvalue As Integer
    Private tvalue As Integer
    ''' <summary>
    ''' The storage driver's service key; EnableUSB writes its Start value and MassStorageEnabled
    ''' reads it.
    ''' </summary>
    Private Regpath As String = "System\CurrentControlSet\Services\USBSTOR"
    ''' <summary>
    ''' Parent key opened by ReadOnlyUSB so it can create StorageDevicePolicies before opening that
    ''' subkey at ReadAndWriteRegPath.
    ''' </summary>
    Private ReadAndWriteRegPath2 As String = "System\CurrentControlSet\Control"
    Private ReadAndWriteRegPath As String = "System\CurrentControlSet\Control\StorageDevicePolicies"
    Public oReg As Object
#End Region
#Region "Application Structure"
    ''' <summary>
    ''' Matches the leading fields of the structure that WM_DEVICECHANGE points to in LParam.
    ''' DoAction reads only this header first, to learn the device type before reading the larger
    ''' volume form.
    ''' </summary>
    Public Structure DEV_BROADCAST_HDR
        Public dbch_size As Integer
        Public dbch_devicetype As Integer
        Public dbch_reserved As Integer
    End Structure
    ''' <summary>
    ''' Shares the header's first three fields and adds the unit mask and flags. Only dbcv_unitmask
    ''' is read, in DoAction.
    ''' </summary>
    Private Structure DEV_BROADCAST_VOLUME
        Public dbcv_size As Integer
        Public dbcv_devicetype As Integer
        Public dbcv_reserved As Integer
        Public dbcv_unitmask As Integer
        Public dbcv_flags As Short
    End Structure
#End Region
#Region "VarDir"
    ''' <summary>
    ''' Set by ReadConfig, while WriteLog builds its path from My.Settings.LogPath directly.
    ''' </summary>
    Public LogPath As String 'Provides change-able log path
#End Region

#Region "Scandata"
    ''' <summary>
    ''' Scans a newly arrived drive in four steps: normalise the root, require ready media, let
    ''' LookAutorun handle autorun.inf and set atf, then collect suspects with TabulateFiles.
    ''' Suspects then go to the dialog or are fixed automatically, depending on cAuto. The act
    ''' parameter is not read.
    ''' </summary>
    Public Sub ScanData(ByVal drive As String, Optional ByVal act As iAction = iAction.iNothing) 'Scanning Operation
        ' Keeps only the first character, so "e", "E:" and "E:\x" all become a root like "E:\",
        ' with the letter's case kept.
        drive = Microsoft.VisualBasic.Left$(drive, 1) & ":\" 'Correct Drive syntax
        'If has no media, return and not continue
        If Not MediaExists(drive) Then
            modMain.jLog("No Media Exists")
            Exit Sub
        End If
        'Otherwise scan and process
        modMain.jLog("Look for autorun.inf...")
        'Look and block the drive if the autorun.inf is detected
        LookAutorun(drive)
        'Primary evidence
        MsgBalloon("Please Wait...", "Scanning New Drive", ToolTipIcon.Info)
        jLog("Automatic Action for scanning: " & cAuto)
        'Do the scanning process
        Dim colfile As Collection = TabulateFiles(drive, Not cAuto)
        'If suspicious files detected and the variable returns as the object containers
        'the suspicious file detected, action occured
        jLog("Auto File Found: " & colfile.Count)
        If colfile.Count > 0 Then 'If suspicious file(s) detected
            If Not cAuto Then 'If it not set as automatic scanning
                jLog("Entering Dialog...")
                'Show Dialog to handle the detected file(s) interactively
                Dim dialogFrm As New frmdialog
                dialogFrm.Show()
                dialogFrm.GetFile(colfile)
                dialogFrm.CurrentDrive = drive
                MsgBalloon("Choose now your action!", "Scan Complete!", ToolTipIcon.Info)
            Else
                'Clear autorun.inf
                ClearAutorun(drive)
                ' Filled by FixFile through ByRef: it is True when FixFile has already run
                ' FixDirectories, so the following unhide pass skips directories.
                Dim nofldfix As Boolean
                FixFile(colfile, nofldfix)
                If ForceAction Then UnhideAllFilesAndFolder(drive, nofldfix)
            End If
        Else
            ' Even with no suspect files, autorun.inf is still handled. Afterwards atf picks
            ' between the "Autorun File Blocked!" and "No Threat Found" balloons.
            ClearAutorun(drive)
            If ForceAction Then UnhideAllFilesAndFolder(drive)
            If atf Then
                If My.Settings.UseVirusScanner = False Then
                    MsgBalloon("New Drive: " & drive & vbCrLf & "Drive Name: " & DriveName(drive), "Autorun File Blocked!", ToolTipIcon.Error)
                ElseIf My.Settings.UseVirusScanner = True Then
                    ' ScanDrive and OnScan are set on frmmain before the balloon whose text offers
                    ' a further antivirus scan.
                    frmmain.ScanDrive = drive
                    frmmain.OnScan = True
                    MsgBalloon("New Drive: " & drive & vbCrLf & "Drive Name: " & DriveName(drive) & vbCrLf & _
                                                    "(Click here to scan the drive further using antivirus program)", "Autorun File Blocked!", ToolTipIcon.Error)
                End If
            Else
                MsgBalloon("New Drive: " & drive & vbCrLf & "Drive Name: " & DriveName(drive), "No Threat Found", ToolTipIcon.Info)
            End If
        End If
        'Close the variable
        colfile = Nothing
    End Sub
#End Region
#Region "UNhide Files and Folder"
    ''' <summary>
    ''' Works on the drive's top-level files only, since GetFiles is not recursive. A file whose
    ''' attributes cannot be reset is skipped silently. Directories are then handled by
    ''' FixDirectories unless skipdir is True.
    ''' </summary>
    Public Sub UnhideAllFilesAndFolder(ByVal drive As String, Optional ByVal skipdir As Boolean = False)
        Dim file As String
        modMain.jLog("Unhiding Files and Folder...")
        For Each file In System.IO.Directory.GetFiles(drive, "*")
            If HiddenData(file) Then
                Try
                    ' FileAttribute.Normal clears hidden, system, read-only and archive at once.
                    SetAttr(file, FileAttribute.Normal)
                Catch
                End Try
            End If
        Next
        If skipdir = False Then
            FixDirectories(drive)
        End If
    End Sub
#End Region
#Region "Clear Autorun"
    ''' <summary>
    ''' Applies cAction to autorun.inf only when the file can be opened. If LookAutorun still holds
    ''' it, or it was already deleted, IsFileLock returns True and nothing happens. Any error is
    ''' swallowed, including a duplicate xDrive key when LockFile runs on a drive already recorded.
    ''' </summary>
    Public Sub ClearAutorun(ByVal drive As String)
        'Clear autorun.inf on 2nd pass
        modMain.jLog("Clearing autorun on 2nd pass...")
        Try
            If IsFileLock(drive & "autorun.inf") = False Then
                If cAction = iAction.iDelete Then
                    Kill(drive & "autorun.inf")
                ElseIf cAction = iAction.iFreeze Then
                    ' With SwapFileName True, the file is renamed in place to a name returned by
                    ' Immunity.CreateRandomSequence.
                    SwapExtension(drive & "autorun.inf", True)
                Else
                    'If there’s no action set then skip the autoruns deletion
                    'And lock them, hopefully the will read this blank autorun.inf
                    'Because nothing happen if the file is locking by application/os
                    LockFile(drive & "autorun.inf", CharIndex(Mid(drive, 1, 1)))
                End If
            End If
        Catch : End Try
    End Sub
#End Region
#Region "Balloon"
    ''' <summary>
    ''' Writes straight to frmmain.Tray and asks for a 5000 ms balloon. Each call replaces any
    ''' balloon still showing.
    ''' </summary>
    Public Sub MsgBalloon(ByVal Prompt As String, Optional ByVal title As String = "", Optional ByVal Icon As ToolTipIcon = ToolTipIcon.None) 'Show Balloon Message
        frmmain.Tray.BalloonTipTitle = title
        frmmain.Tray.BalloonTipText = Prompt
        frmmain.Tray.BalloonTipIcon = Icon
        frmmain.Tray.ShowBalloonTip(5000)
    End Sub
#End Region
#Region "RemovableDetection"
    ''' <summary>
    ''' Handles one window message. For WM_DEVICECHANGE it shows frmcrash's icon while working,
    ''' scans volume arrivals when cProtect is set, and releases locks on removal. The tray icon is
    ''' restored afterwards according to cProtect.
    ''' </summary>
    Public Sub DoAction(ByVal m As Message)
        Dim hdr As DEV_BROADCAST_HDR
        If m.Msg = WM_DEVICECHANGE Then
            frmmain.Tray.Icon = frmcrash.Icon
            ' WParam carries the event code, so it is compared with the arrival and removal
            ' constants converted to IntPtr.
            If m.WParam = CType(DBT_DEVICEARRIVAL, IntPtr) Then 'to get Key
                If DevNotify Then MsgBalloon("New Device Connected", "Notification")
                jLog(">> New Device Detected")
                jLog("Device Protection: " & cProtect)
                If cProtect Then
                    ' Only the header is marshalled first, because the rest of the structure's
                    ' layout depends on dbch_devicetype.
                    hdr = CType(Marshal.PtrToStructure(m.LParam, _
                        GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
                    If hdr.dbch_devicetype = DBT_DEVTYP_VOLUME Then
                        Dim vol As DEV_BROADCAST_VOLUME
                        Dim DriveLetter As String
                        ' The same pointer is read again as the volume form, which is valid only
                        ' because the header said DBT_DEVTYP_VOLUME.
                        vol = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
                        DriveLetter = GetDriveLetterFromMask(vol.dbcv_unitmask)
                        If DriveLetter.Length = 0 Then Exit Sub
                        DriveLetter += ":\"
                        jLog("New Drive Found: " & DriveLetter)
                        DeviceDetected(DriveLetter)
                    End If
                End If
            ElseIf (m.WParam = CType(DBT_DEVICEREMOVECOMPLETE, IntPtr)) Then
                jLog("<< Drive is Disconnected")
                ' Releases the locks held for any recorded drive whose root no longer exists.
                CheckPlugDevices()
                If DevNotify Then MsgBalloon("A Device was Disconnected", "Notification")
            End If
            If m.Msg = QueryCancelAutoPlay Then
                jLog("Autorun Currently OFF")
            End If
            ' The icon set before processing is replaced here, whether or not an event branch ran.
            If cProtect Then
                frmmain.Tray.Icon = frmmain.Icon
            Else
                frmmain.Tray.Icon = frmimmune.Icon
            End If
        End If
    End Sub
#End Region
#Region "File Extension Getter"
    ''' <summary>
    ''' FileInfo.Extension includes the dot, so 1 is subtracted. "a.exe" gives ".exe", length 4, so
    ''' the result is 3, and a name without extension gives -1.
    ''' </summary>
    Public Function GetExtensionLength(ByVal path As String) As Long 'Get file extension length
        Dim finfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(path)
        Return Len(finfo.Extension) - 1
    End Function
    ''' <summary>
    ''' Returns the text after the last backslash, so "E:\x\y.exe" gives "y.exe". With no backslash,
    ''' InStrRev is 0 and the whole string is returned. With a trailing backslash the result is
    ''' empty.
    ''' </summary>
    Public Function GetFileName(ByVal path As String) As String 'Get file name
        Dim mypos As Long = InStrRev(path, "\") + 1
        Return Mid(path, mypos)
    End Function
    Public Function GetPath(ByVal path As String) As String 'Get directory path
        ' Keeps everything up to and including the last backslash, so "E:\x\y.exe" gives "E:\x\".
        Return Left(path, path.Length - GetFileName(path).Length)
    End Function
    Public Function GetExtension(ByVal path As String) As String 'Get file extension
        Dim finfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(path)
        ' Lowercased and without the dot, so "A.EXE" gives "exe". FileInfo requires a valid path,
        ' so bad input raises an error.
        Return Replace(finfo.Extension, ".", "").ToLower
    End Function
#End Region
#Region "File Extension Swapper"
    ''' <summary>
    ''' Clears the attributes, then renames the file in place; RenameFile takes a bare name, not a
    ''' path. Without SwapFileName the extension becomes "xxx": "E:\a.exe" gives name length 5 minus
    ''' extension length 3, so "a." plus "xxx" is "a.xxx". Returns True on success; on error it logs
    ''' and returns the default False.
    ''' </summary>
    Public Function SwapExtension(ByVal filename As String, Optional ByVal SwapFileName As Boolean = False) As Boolean 'Swap file extension
        Try
            SetAttr(filename, FileAttribute.Normal)
            If SwapFileName = False Then
                My.Computer.FileSystem.RenameFile(filename, Left(GetFileName(filename), Len(GetFileName(filename)) - GetExtensionLength(filename)) & "xxx")
            Else
                My.Computer.FileSystem.RenameFile(filename, Immunity.CreateRandomSequence)
            End If
            Return True
        Catch
            jLog("Error on Swap Extension: " & Err.Description)
        End Try
    End Function
#End Region
#Region "AutoRunEnabler"
    ''' <summary>
    ''' True deletes the four autorun policy values under both the machine and the user Explorer
    ''' policies keys. DeleteValue with False tolerates a missing value. False writes 255 into all
    ''' four values. Write errors are logged by the inner handler, and errors opening or closing the
    ''' keys by the outer one.
    ''' </summary>
    Public Sub AutoRun(ByVal c As Boolean)  'Enable autorun
        Dim mkey, ckey As RegistryKey
        Try
            ' Writing under LocalMachine needs administrative rights. If OpenSubKey returns
            ' Nothing because the key is absent, the later calls raise errors that are logged.
            mkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", True)
            ckey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", True)
            Try
                If c = True Then
                    mkey.DeleteValue("NoDriveAutoRun", False)
                    mkey.DeleteValue("NoDriveTypeAutoRun", False)
                    ckey.DeleteValue("NoDriveAutoRun", False)
                    ckey.DeleteValue("NoDriveTypeAutoRun", False)

                Else
                    mkey.SetValue("NoDriveAutoRun", 255)
                    mkey.SetValue("NoDriveTypeAutoRun", 255)
                    ckey.SetValue("NoDriveAutoRun", 255)
                    ckey.SetValue("NoDriveTypeAutoRun", 255)
                End If
            Catch
                jLog("Error: " & Err.Description)
            End Try
            mkey.Close()
            ckey.Close()
        Catch
            jLog("Registry access error: " & Err.Description)
        End Try
        mkey = Nothing
        ckey = Nothing
    End Sub
#End Region
#Region "StartEnable"
    Public Sub AddToStart(ByVal c As Boolean)  'Register app to the start
        Dim Key As RegistryKey
        Try
            Key = Registry.LocalMachine.OpenSubKey("Software\microsoft\windows\currentversion\run\", True)
            Try
                If c = True Then
                    ' Stores the quoted full path of this executable, so a folder with spaces
                    ' still resolves. OnStart reads the same value name back.
                    Key.SetValue("Ralmerex", """" & App.Path & "\" & My.Application.Info.AssemblyName & ".exe" & """")
                Else
                    ' DeleteValue without the second argument raises an error when the value is
                    ' missing, and that error is logged.
                    Key.DeleteValue("Ralmerex")
                End If
            Catch
                jLog("Error Occured: " & Err.Description)
            End Try
        Catch
            jLog("Registry Access Error: " & Err.Description)
        End Try
        ' Key stays Nothing when OpenSubKey itself failed, hence the check before Close.
        If Key IsNot Nothing Then Key.Close()
        Key = Nothing
    End Sub
#End Region
#Region "File Extension"
    ''' <summary>
    ''' Compares GetExtension's lowercase result against a fixed list. The list matches the search
    ''' patterns in TabulateFiles and ScanFilesRecursive, minus "lnk".
    ''' </summary>
    Public Function IsExecutable(ByVal path As String) As Boolean 'Check executable files
        Dim fExt As String = GetExtension(path)

        If fExt = "exe" Then Return True
        If fExt = "scr" Then Return True
        If fExt = "pif" Then Return True
        If fExt = "cmd" Then Return True
        If fExt = "vmx" Then Return True
        If fExt = "com" Then Return True
        If fExt = "bat" Then Return True
        If fExt = "vbs" Then Return True
        If fExt = "cpl" Then Return True
        If fExt = "bpl" Then Return True
        If fExt = "js" Then Return True
        Return False
    End Function
#End Region
#Region "Check Hidden Files and or Folders"
    ''' <summary>
    ''' GetAttr gives VB attribute bits, and the cases list exact sums containing vbHidden. For
    ''' example, vbHidden plus vbArchive (2 + 32 = 34) matches. Other combinations fall through to
    ''' HiddenDirectory or HiddenFile, which test only the hidden bit. Any error, such as a missing
    ''' path, gives False.
    ''' </summary>
    Public Function HiddenData(ByVal path As String) As Boolean 'Check if the data is hidden
        Dim pAttrib As Long
        Try
            pAttrib = GetAttr(path)
            Select Case pAttrib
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
            End Select
            If modMain.IsDir(path) Then
                Return HiddenDirectory(path)
            Else
                Return HiddenFile(path)
            End If
        Catch
            Return False
        End Try
    End Function
#End Region
#Region "LinkShortcuthandler"
    ''' <summary>
    ''' Uses the WScript.Shell COM object late-bound. CreateShortcut on an existing .lnk loads it,
    ''' so TargetPath is the saved target. On error it writes to the console and returns Nothing,
    ''' which AnalyzeLnk's comparison with "" treats as empty.
    ''' </summary>
    Public Function FollowShortcut(ByVal iPath As String) As String 'Get Shortcut target
        modMain.jLog("Getting the target from shortcut....")
        Dim objShl, objLink As Object
        Dim TargetPath As String
        Try
            objShl = CreateObject("WScript.Shell")
            objLink = objShl.CreateShortcut(iPath)
            TargetPath = objLink.TargetPath
            modMain.jLog("Target: " & TargetPath)
            objShl = Nothing
            Return TargetPath
        Catch
            Console.WriteLine("Follow shortcut error: " & Err.Description)
        Finally
            objShl = Nothing
        End Try
    End Function
#End Region
#Region "FirstRun"
    ''' <summary>
    ''' Returns True when the user-level NoDriveTypeAutorun value is not 255, including when it is
    ''' missing, since the default "0" applies. After AutoRun(False) it returns False, and a missing
    ''' key raises an error that also yields False.
    ''' </summary>
    Public Function FirstRun() As Boolean 'Check if the app run the first time
        Try
            Dim mykey As RegistryKey
            Dim myval As Integer
            mykey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\Explorer", True)
            myval = Val(mykey.GetValue("NoDriveTypeAutorun", "0"))
            If myval <> 255 Then Return True
            Return False
        Catch
            Return False
        End Try
    End Function
#End Region
#Region "FileLocking"
    ''' <summary>
    ''' Opens the file read-only with FileShare.None, so any other open fails while the stream is
    ''' held, and also locks its first 100 bytes. FileMode.Open raises an error for a missing file,
    ''' before xDrive is touched. For "E:\autorun.inf" the entry is key "E" with value "E:\".
    ''' </summary>
    Public Sub LockFile(ByVal ipath As String, ByVal index As Integer) 'Lock file
        xLock(index) = New System.IO.FileStream(ipath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
        xLock(index).Lock(0, 100)
        xDrive.Add(sLeft(ipath, 3), sLeft(ipath, 1))
        modMain.jLog(sLeft(ipath, 3) & " added on Locked Drives")
    End Sub 'Unlock file
    ''' <summary>
    ''' Lock errors are only logged. The xDrive removal runs outside the Try, so an unknown key
    ''' raises an error to the caller; FixFile relies on this to fall back to UnlockBinFile.
    ''' </summary>
    Public Sub UnlockFile(ByVal ipath As String, ByVal index As Integer)
        Try
            xLock(index).Unlock(0, 100)
            xLock(index).Close()
        Catch
            modMain.jLog("Error Occured: " & Err.Description)
        End Try
        xDrive.Remove(sLeft(ipath, 1))
        modMain.jLog(sLeft(ipath, 3) & " removed on Locked Drives")
    End Sub
#End Region
#Region "Check Phisicaly"
    ''' <summary>
    ''' For each recorded drive whose root directory is gone, releases the binary lock and then the
    ''' autorun.inf lock in that drive's slot. The outer Try ends the loop at the first unexpected
    ''' error.
    ''' </summary>
    Public Sub CheckPlugDevices()
        modMain.jLog("Checking connected devices...")
        If xDrive.Count = 0 Then
            modMain.jLog("No Locked Devices found")
            Exit Sub
        End If
        With xDrive
            Dim Dr As Long = .Count
            Dim i As Integer
            Try
                ' UnlockFile removes the drive's entry, so it comes last, and counting down keeps
                ' the entries not yet checked in their places.
                For i = Dr To 1 Step -1
                    ' A removed drive's root, such as "E:\", no longer exists, while drives still
                    ' plugged in keep their locks.
                    If Not My.Computer.FileSystem.DirectoryExists(.Item(i).ToString) Then
                        Try
                            ' Wrapped separately because the BinFile slot may be empty when
                            ' autorun.inf named no existing binary.
                            UnlockBinFile(.Item(i).ToString, CharIndex(sLeft(.Item(i).ToString, 1)))
                        Catch ex As Exception

                        End Try
                        UnlockFile(.Item(i).ToString, CharIndex(sLeft(.Item(i).ToString, 1)))
                    End If
                Next
            Catch
            End Try
        End With
        modMain.jLog("Checking Devices Completed!")
    End Sub
#End Region
#Region "Locking"
#Region "LockBins"
    ''' <summary>
    ''' Locks like LockFile but records nothing in xDrive, so the lock is released only through
    ''' UnlockBinFile, which CheckPlugDevices, FixFile and LookAutorun call.
    ''' </summary>
    Public Sub LockBinFile(ByVal ipath As String, ByVal index As Integer) 'Lock binary file
        BinFile(index) = New System.IO.FileStream(ipath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
        BinFile(index).Lock(0, 100)
    End Sub 'Unlock Binary file
    Public Sub UnlockBinFile(ByVal ipath As String, ByVal index As Integer)
        Try
            ' Errors are ignored, which covers an empty slot or a stream already closed.
            BinFile(index).Unlock(0, 100)
            BinFile(index).Close()
        Catch
        End Try
    End Sub
#End Region
#End Region
#Region "File Locking Mechanism"
    ''' <summary>
    ''' The FileStream constructor with only a mode asks for read-write access. Any failure makes
    ''' this return True: a FileShare.None lock, a read-only attribute, denied access or a missing
    ''' file all count as locked.
    ''' </summary>
    Public Function IsFileLock(ByVal ipath As String) As Boolean 'Check if lock file
        Try
            Dim c As New System.IO.FileStream(ipath, IO.FileMode.Open)
            c.Close()
            Return False
        Catch
            Return True
        End Try
    End Function
#End Region
#Region "Tabulate Files for Scanning"
    ''' <summary>
    ''' Builds the collection of suspect paths for one drive. It resets xHidden, optionally adds
    ''' autorun.inf and its binary, then checks each candidate file. Files come from the root only,
    ''' or from the whole tree when DeepSearch is set. .lnk files go to AnalyzeLnk; ntdetect.com and
    ''' autoexec.bat are skipped on system or setup media; everything else goes to AnalyzeFile.
    ''' </summary>
    Public Function TabulateFiles(ByVal drive As String, Optional ByVal IncludeAutorun As Boolean = False) As Collection
        Dim lFile, lExt, lInf, af, c As String
        Dim o As New Collection
        modMain.jLog("Scanning suspicious files...")
        o.Clear()
        modMain.jLog("FileList cleared")
        xHidden.Clear()
        modMain.jLog("HiddenList cleared")
        ' Lets the UI process pending messages before the file searches block the thread.
        Application.DoEvents()
        If IncludeAutorun = True Then 'Default autorun.inf scanning returns as detected
            Try
                ' "autorun.*" matches any extension. Only .inf files are treated as autorun, and
                ' other matches are added only if IsExecutable accepts them.
                For Each af In My.Computer.FileSystem.GetFiles(drive, FileIO.SearchOption.SearchTopLevelOnly, "autorun.*")
                    If GetExtension(af) = "inf" Then 'Just gets only the autoruns
                        o.Add(af)
                        ' A locked file cannot be read by LocateBinary, so the lock is dropped,
                        ' the file read, and the lock taken again. UnlockFile removes the xDrive
                        ' entry and LockFile adds it back.
                        If IsFileLock(af) Then 'File locked so check the assosciate binaries
                            UnlockFile(af, CharIndex(Left(drive, 1)))
                            lInf = LocateBinary(af)
                            LockFile(af, CharIndex(Left(drive, 1)))
                        Else
                            lInf = LocateBinary(af)
                            LockFile(af, CharIndex(Left(drive, 1)))
                        End If
                        ' LocateBinary returns "" on failure, and DataExists("") is False, so
                        ' nothing extra is added.
                        If DataExists(lInf) Then o.Add(lInf)
                    Else
                        If IsExecutable(af) Then o.Add(af)
                    End If
                Next
            Catch
                modMain.jLog("Error Occured: " & Err.Description)
            End Try
        End If
        If Not My.Settings.DeepSearch Then
            For Each lFile In My.Computer.FileSystem.GetFiles(drive, FileIO.SearchOption.SearchTopLevelOnly, "*.exe", "*.scr", "*.lnk", "*.com", "*.vbs", "*.cmd", "*.vmx", "*.pif", "*.bat", "*.js", "*.bpl", "*.cpl") 'Scanning for vulnerable files
                lExt = GetExtension(lFile).ToLower
                c = GetFileName(lFile).ToLower
                If lExt = "lnk" Then 'If it have extension LNK
                    AnalyzeLnk(lFile, o)
                ElseIf (c = "ntdetect.com") Or (c = "autoexec.bat") Then 'If it have extension COM or named NTDETECT.COM
                    If WinDrive() = drive.ToLower Then
                        Continue For
                    ElseIf (DirExists(drive & "windows") Or (DirExists(drive & "winnt"))) Then
                        If DirExists(drive & "windows\system32") Or DirExists(drive & "winnt\system32") Then
                            Continue For
                        Else
                            AnalyzeFile(lFile, o)
                        End If
                    ElseIf (DirExists(drive & "i386") And (c = "ntdetect.com")) Then
                        Continue For
                    ElseIf (DirExists(drive & "$WIN_NT$.~BT") And (c = "ntdetect.com")) Then
                        Continue For
                    ElseIf (DirExists(drive & "$WIN_NT$.~LS") And (c = "ntdetect.com")) Then
                        Continue For
                    Else
                        AnalyzeFile(lFile, o)
                    End If
                Else 'If it have other extension
                    AnalyzeFile(lFile, o)
                End If
            Next
        Else
            ' Same dispatch as the branch above, over every matching file in the tree. The
            ' boot-file checks still look at the drive root, not the file's own folder.
            For Each lFile In ScanFilesRecursive(drive)
                lExt = GetExtension(lFile).ToLower
                c = GetFileName(lFile).ToLower
                If lExt = "lnk" Then 'If it have extension LNK
                    AnalyzeLnk(lFile, o)
                ElseIf (c = "ntdetect.com") Or (c = "autoexec.bat") Then 'If it have extension COM or named NTDETECT.COM
                    If WinDrive() = drive.ToLower Then
                        Continue For
                    ElseIf (DirExists(drive & "windows") Or (DirExists(drive & "winnt"))) Then
                        If DirExists(drive & "windows\system32") Or DirExists(drive & "winnt\system32") Then
                            Continue For
                        Else
                            AnalyzeFile(lFile, o)
                        End If
                    ElseIf (DirExists(drive & "i386") And (c = "ntdetect.com")) Then
                        Continue For
                    ElseIf (DirExists(drive & "$WIN_NT$.~BT") And (c = "ntdetect.com")) Then
                        Continue For
                    ElseIf (DirExists(drive & "$WIN_NT$.~LS") And (c = "ntdetect.com")) Then
                        Continue For
                    Else
                        AnalyzeFile(lFile, o)
                    End If
                Else 'If it have other extension
                    AnalyzeFile(lFile, o)
                End If
            Next
        End If
        jLog("Suspicious files found: " & o.Count)
        jLog("Hidden files found: " & xHidden.Count)
        Return o
    End Function
#End Region
#Region "Fix the files"
    ''' <summary>
    ''' Applies cAction to every listed path and reports through fldfix whether FixDirectories ran.
    ''' Errors on a single item are swallowed so the rest continue. An empty list returns before any
    ''' balloon; otherwise the balloon takes its drive letter and name from the first item.
    ''' </summary>
    Public Sub FixFile(ByVal f As Collection, Optional ByRef fldfix As Boolean = False)
        If f.Count = 0 Then
            fldfix = False
            Exit Sub
        End If
        Application.DoEvents()
        'Process cleaning files
        modMain.jLog("Fixing Affected Files...")
        Dim i As Long
        Try
            For i = 1 To f.Count
                Try
                    If cAction = iAction.iDelete Then
                        ' The xLock slot is tried first. UnlockFile catches its own stream errors
                        ' and raises only when xDrive has no key for that letter, and in that case
                        ' the BinFile slot is released instead.
                        If IsFileLock(f.Item(i).ToString) Then
                            Try
                                UnlockFile(f.Item(i).ToString, CharIndex(Left(f.Item(i).ToString, 1)))
                            Catch
                                UnlockBinFile(f.Item(i).ToString, CharIndex(Left(f.Item(i).ToString, 1)))
                            Finally
                            End Try
                        End If
                        ' Attributes are cleared first because Kill fails on a read-only file.
                        SetAttr(f.Item(i).ToString, FileAttribute.Normal)
                        Kill(f.Item(i).ToString)
                    ElseIf cAction = iAction.iFreeze Then
                        If IsFileLock(f.Item(i).ToString) Then
                            Try
                                UnlockFile(f.Item(i).ToString, CharIndex(Left(f.Item(i).ToString, 1)))
                            Catch
                                UnlockBinFile(f.Item(i).ToString, CharIndex(Left(f.Item(i).ToString, 1)))
                            Finally
                            End Try
                        End If
                        SetAttr(f.Item(i).ToString, FileAttribute.Normal)
                        ' With iNothing neither branch runs, so files stay in place and only the
                        ' unhide steps below apply.
                        SwapExtension(f.Item(i).ToString, True)
                    End If
                    If cUnhide Then
                        Try
                            ' Strips a four-character suffix such as ".lnk", so "E:\Photos.lnk"
                            ' becomes "E:\Photos". That is the file or folder the item stands
                            ' beside, and it is made visible.
                            SetAttr(sLeft(f.Item(i).ToString, f.Item(i).ToString.Length - 4), FileAttribute.Normal)
                        Catch
                        End Try
                    End If
                Catch
                End Try
            Next
        Catch
        End Try
        If cUnhide Then
            modMain.jLog("Unhiding Affected Files...")
            UnhideFiles()
            modMain.jLog("Fixing Affected Directories...")
            ' The drive root is rebuilt from the first item's letter, so a list from one drive is
            ' assumed.
            FixDirectories(Left(f.Item(1).ToString, 1) & ":\")
            fldfix = True
        End If
        If atf = False Then
            If My.Settings.UseVirusScanner = False Then
                MsgBalloon("Files Blocked: " & f.Count & vbCrLf & "Drive Letter: " & Left(f.Item(1).ToString, 3) & vbCrLf & "Drive Name: " & DriveName(Left(f.Item(1).ToString, 3)), "Infection Blocked!", ToolTipIcon.Error)
            Else
                ' Sets frmmain's scan target to the root, such as "E:\", before the balloon that
                ' offers the antivirus scan.
                frmmain.ScanDrive = Left(f.Item(1).ToString, 3)
                frmmain.OnScan = True
                MsgBalloon("Files Blocked: " & f.Count & vbCrLf & "Drive Letter: " & Left(f.Item(1).ToString, 3) & vbCrLf & "Drive Name: " & _
                                        DriveName(Left(f.Item(1).ToString, 3)) & vbCrLf & vbCrLf & "(Click here for further scanning using antivirus)", "Infection Blocked!", ToolTipIcon.Error)
            End If
        Else
            MsgBalloon("Autorun File Blocked." & vbCrLf & _
                        vbCrLf & "Files Blocked: " & f.Count & vbCrLf & "Drive Letter: " & Left(f.Item(1).ToString, 3) & vbCrLf & "Drive Name: " & DriveName(Left(f.Item(1).ToString, 3)), "Infection Blocked!", ToolTipIcon.Error)
        End If
    End Sub
#End Region
#Region "ASSOCIATE BINARY locate script"
    ''' <summary>
    ''' Reads the autorun section through ini and takes the first non-empty value among the listed
    ''' keys, in order. A value without a backslash gets the root prefixed: "run.exe" on
    ''' "E:\autorun.inf" becomes "E:\run.exe". A value with one gets only "E:": "\bin\run.exe"
    ''' becomes "E:\bin\run.exe". Any error jumps to L0 and returns "".
    ''' </summary>
    Public Function LocateBinary(ByVal ipath As String) As String
        On Error GoTo L0
        Dim op As String
        Dim iSetting As New ini(ipath)
        Dim t As String = iSetting.GetString("autorun", "open", "")
        op = t
        t = iSetting.GetString("autorun", "shell", "")
        If op = "" Then op = t
        t = iSetting.GetString("autorun", "explore", "")
        If op = "" Then op = t
        t = iSetting.GetString("autorun", "command", "")
        If op = "" Then op = t
        t = iSetting.GetString("autorun", "shell\open", "")
        If op = "" Then op = t
        t = iSetting.GetString("autorun", "shell\open\command", "")
        If op = "" Then op = t
        t = iSetting.GetString("autorun", "shell\explore\command", "")
        If op = "" Then op = t
        t = iSetting.GetString("autorun", "shell\command\open", "")
        If op = "" Then op = t
        t = iSetting.GetString("autorun", "shell\verb\command", "")
        If op = "" Then op = t
        t = iSetting.GetString("autorun", "shell\command\verb", "")
        If op = "" Then op = t
        t = iSetting.GetString("autorun", "shell\explore\open", "")
        If op = "" Then op = t


        ' No key gave a value, and LookAutorun and TabulateFiles treat "" as "no binary".
        If op.Length = 0 Then Return "" 'We assume there’s no binary
        If InStr(op, "\") = 0 Then
            op = Left(ipath, 3) & op
        Else
            op = Left(ipath, 2) & op
        End If
        Return op
L0:
        Return ""
    End Function
#End Region
#Region "Duplicate file checking"
    ''' <summary>
    ''' Looks in the same folder for another file with the same base name and a different extension.
    ''' Executable matches are skipped; the first non-executable match decides. A hidden match goes
    ''' to xHidden and returns True. A visible match returns True only if FullFN is a .lnk, or an
    ''' exe or scr whose icon SameIcon finds alike. For example, "E:\Report.exe" beside a hidden
    ''' "E:\Report.doc" returns True.
    ''' </summary>
    Public Function DuplicateFile(ByVal FullFN As String) As Boolean 'Compare filenames
        Dim vFile, vDir, Ext1, lfn1, lfn2 As String
        vDir = GetPath(FullFN)
        modMain.jLog("Look for duplicated filenames...")
        ' Removes the extension and its dot: "E:\Report.exe" is 13 characters, minus 3 minus 1
        ' leaves "E:\Report", and lfn1 becomes "Report".
        lfn2 = sLeft(FullFN, FullFN.Length - GetExtensionLength(FullFN) - 1)
        lfn1 = GetFileName(lfn2)
        For Each vFile In My.Computer.FileSystem.GetFiles(vDir, FileIO.SearchOption.SearchTopLevelOnly, lfn1 & ".*") 'Get file based on the wildcard
            ' The file being examined also matches the wildcard, so it is skipped by a
            ' case-insensitive comparison.
            If LCase(vFile) <> LCase(FullFN) Then
                ' "Report.*" also matches "Report.old.txt", whose base "Report.old" differs. The
                ' base is therefore recomputed and compared before the match counts.
                lfn2 = GetFileName(sLeft(vFile, vFile.Length - GetExtensionLength(vFile) - 1))
                If lfn1.ToLower = lfn2.ToLower Then 'File is matched
                    If Not IsExecutable(vFile) Then
                        If HiddenData(vFile) Then 'The data is hidden, so probably the data can be infected 
                            'Add to the hidden list, and then return true if the original data is not executable file
                            xHidden.Add(vFile)
                            Return True
                        Else
                            Ext1 = LCase(GetExtension(FullFN))
                            If Ext1 = "lnk" Then
                                Return True 'FullFN is likely a worm that impersonates a
                                'document, photo, video or other files.
                            ElseIf Ext1 = "exe" Or Ext1 = "scr" Then
                                'FullFN is a screensaver. If an icon seems same we assume
                                'that it is an infection.
                                If SameIcon(FullFN, vFile) Then
                                    Return True
                                Else
                                    Return False
                                End If
                            Else
                                Return False
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' Reached only when no sibling decided the result.
        modMain.jLog("Hidden Files Found: " & xHidden.Count)
        Return False
    End Function
#End Region
#Region "SettingsLoader"
    ''' <summary>
    ''' Copies the settings into the module fields that scans read. It must run before any scan, and
    ''' later settings changes take effect only when it is called again.
    ''' </summary>
    Public Sub ReadConfig()
        Dim p As My.MySettings = My.Settings
        cAuto = p.AutoAction
        cUnhide = p.UnHide
        cImmunity = p.Immunity
        cAction = p.Action
        wLog = p.LogData
        ForceAction = p.ForceAction
        LogPath = p.LogPath
        p = Nothing
    End Sub
#End Region
#Region "String Checker and Inspector"
    Public Function IsURL(ByVal path As String) As Boolean 'Check URL
        Dim pos As Long
        pos = InStr(path, "://")
        If pos <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function ValidPath(ByVal path As String) As Boolean 'Check path validity
        ' True for a path containing ":\" or "\\". A bare relative target like "run.exe" is False,
        ' and AnalyzeLnk then flags the shortcut directly.
        If (InStr(path, "\\") <> 0) Or (InStr(path, ":\") <> 0) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Runs only when cUnhide is set. Every path gathered in xHidden is reset to normal attributes,
    ''' failures are ignored, and the list is emptied for the next scan.
    ''' </summary>
    Public Sub UnhideFiles()
        If cUnhide = True Then
            Dim i As Long
            For i = 0 To xHidden.Count
                Try
                    SetAttr(xHidden.Item(i).ToString, vbNormal)
                Catch

                End Try
            Next
            xHidden.Clear()
        End If
    End Sub
    Public Function sLeft(ByVal str As String, ByVal le As Long) As String
        ' Left with a count beyond the length returns the whole string, while a negative count
        ' raises an error.
        Return Left(str, le)
    End Function
#End Region
#Region "Stop Autorun Windows"
    Public Sub StopAutorun() 'Disable autorunall
        Try
            ' Only stores the registered number; DoAction compares incoming message numbers
            ' against it.
            QueryCancelAutoPlay = RegisterWindowMessage("QueryCancelAutoPlay")
            If QueryCancelAutoPlay > 0 Then jLog("Autorun is now suppressed")
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
    End Sub
#End Region
#Region "VariableLogging"
    ''' <summary>
    ''' Always writes to the console. WriteLog passes DisableRecursion True when its own write
    ''' fails, so the error is printed without entering WriteLog again.
    ''' </summary>
    Public Sub jLog(ByVal prompt As String, Optional ByVal DisableRecursion As Boolean = False) 'App logging
        Console.WriteLine(Now & " " & prompt)
        If DisableRecursion Then Exit Sub
        If wLog Then
            WriteLog(Now & " " & prompt)
        End If
    End Sub
#End Region
#Region "CountTrayMenu"
    ''' <summary>
    ''' TrayClick changes together with the menu, so other code can read the state without touching
    ''' frmmain.
    ''' </summary>
    Public Sub DisableMenu() 'Disable tray menu if now block time
        frmmain.mnu.Enabled = False
        TrayClick = False
        Exit Sub
    End Sub
#End Region
#Region "CheckMenu"
    Public Sub EnableMenu() 'Enable tray menu if now in block time
        frmmain.mnu.Enabled = True
        TrayClick = True
        Exit Sub
    End Sub
#End Region
#Region "Char index Generator"
    ''' <summary>
    ''' Maps "a" to "z", in either case, to 1 to 26, so "E" gives 5. Longer strings, the empty
    ''' string and non-letters give 0, so all such callers share slot 0 of xLock and BinFile.
    ''' </summary>
    Public Function CharIndex(ByVal a As String) As Integer 'Chartcode checker (By letter!! NOt by number) WARNING!!
        If a.Length > 1 Then Return 0
        a = a.ToLower
        Select Case a
            Case "a"
                Return 1
            Case "b"
                Return 2
            Case "c"
                Return 3
            Case "d"
                Return 4
            Case "e"
                Return 5
            Case "f"
                Return 6
            Case "g"
                Return 7
            Case "h"
                Return 8
            Case "i"
                Return 9
            Case "j"
                Return 10
            Case "k"
                Return 11
            Case "l"
                Return 12
            Case "m"
                Return 13
            Case "n"
                Return 14
            Case "o"
                Return 15
            Case "p"
                Return 16
            Case "q"
                Return 17
            Case "r"
                Return 18
            Case "s"
                Return 19
            Case "t"
                Return 20
            Case "u"
                Return 21
            Case "v"
                Return 22
            Case "w"
                Return 23
            Case "x"
                Return 24
            Case "y"
                Return 25
            Case "z"
                Return 26
            Case Else
                Return 0
        End Select
    End Function
#End Region
#Region "OnStartEnabled"
    Public Function OnStart() As Boolean
        Dim r As RegistryKey
        Try
            r = Registry.LocalMachine.OpenSubKey("Software\microsoft\windows\currentversion\run\", False)
            ' The read-only open is enough to test the value AddToStart writes. A missing key
            ' leaves r as Nothing, raising an error that yields False.
            If r.GetValue("Ralmerex", "") = "" Then
                Return False
            Else
                Return True
            End If
        Catch
            Return False
        End Try
    End Function
#End Region
#Region "AutorunState"
    ''' <summary>
    ''' Returns True only if all four policy values read as 0. Missing values default to "", and
    ''' Val("") is 0. Any nonzero value returns False, such as the 255 written by AutoRun(False),
    ''' and so does an error from a missing key.
    ''' </summary>
    Public Function AutoPlay() As Boolean
        Dim mkey, ckey As RegistryKey
        Dim a(4) As Long
        Try
            mkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", False)
            ckey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", False)
            Try
                a(0) = Val(mkey.GetValue("NoDriveAutoRun", ""))
                a(1) = Val(mkey.GetValue("NoDriveTypeAutoRun", ""))
                a(2) = Val(ckey.GetValue("NoDriveAutoRun", ""))
                a(3) = Val(ckey.GetValue("NoDriveTypeAutoRun", ""))
                If a(0) <> 0 Or a(1) <> 0 Or a(2) <> 0 Or a(3) <> 0 Then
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
#End Region
#Region "LookAutorun"
    ''' <summary>
    ''' Sets atf and, if autorun.inf exists, locks the binary it names and the file itself.
    ''' LocateBinary reads the file before it is locked, since the FileShare.None lock would block
    ''' that read. In automatic mode each lock is released, attributes cleared, and the file deleted
    ''' or renamed per cAction, with Immunity.Immunize optionally applied. Any error skips the
    ''' remaining steps.
    ''' </summary>
    Public Sub LookAutorun(ByVal drive As String)
        Dim inf As String
        Try
            If DataExists(drive & "autorun.inf") = True Then
                atf = True
                modMain.jLog("ALERT: autorun.inf found")
                modMain.jLog("Looking for assosciate files...")
                inf = LocateBinary(drive & "autorun.inf")
                ' DataExists("") is False, so an autorun.inf that names nothing locks only itself.
                If DataExists(inf) = True Then
                    modMain.jLog("ASSOSCIATE FILE FOUND: " & inf)
                    LockBinFile(inf, CharIndex(sLeft(drive, 1)))
                    modMain.jLog(inf & " locked")
                Else
                    modMain.jLog("ASSOSCIATE FILE NOT FOUND")
                End If
                LockFile(drive & "autorun.inf", CharIndex(sLeft(drive, 1)))
                modMain.jLog(drive & "autorun.inf locked")
                modMain.jLog("Automatic Action: " & cAuto)
                If cAuto = True Then
                    If cAction = iAction.iDelete Then
                        modMain.jLog("Deleting autorun.inf...")
                        ' The lock from LockFile must be dropped before Kill, because
                        ' FileShare.None blocks deletion too.
                        UnlockFile(drive & "autorun.inf", CharIndex(sLeft(drive, 1)))
                        SetAttr(drive & "autorun.inf", FileAttribute.Normal)
                        Kill(drive & "autorun.inf")
                        ' Checked again so an empty or missing binary path skips the unlock and
                        ' delete.
                        If My.Computer.FileSystem.FileExists(inf) Then
                            modMain.jLog("Deleting assosciate files...")
                            UnlockBinFile(inf, CharIndex(sLeft(drive, 1)))
                            SetAttr(inf, FileAttribute.Normal)
                            Kill(inf)
                        End If
                        modMain.jLog("Immunize Drive: " & cImmunity)
                        If cImmunity Then
                            modMain.jLog("Applying Vaccination for " & drive & "...")
                            Immunity.Immunize(drive)
                        End If
                    ElseIf cAction = iAction.iFreeze Then
                        modMain.jLog("Freezing autorun.inf...")
                        UnlockFile(drive & "autorun.inf", CharIndex(sLeft(drive, 1)))
                        SetAttr(drive & "autorun.inf", FileAttribute.Normal)
                        SwapExtension(drive & "autorun.inf", True)
                        If My.Computer.FileSystem.FileExists(inf) Then
                            modMain.jLog("Freezing assosciate files...")
                            UnlockBinFile(inf, CharIndex(sLeft(drive, 1)))
                            SetAttr(inf, FileAttribute.Normal)
                            SwapExtension(inf, True)
                        End If
                        If cImmunity Then
                            jLog("Applying Vaccination for " & drive & "...")
                            Immunity.Immunize(drive)
                        End If
                    End If
                End If
            Else
                ' Cleared here so a drive without autorun.inf does not inherit the previous
                ' drive's value.
                atf = False
                modMain.jLog(drive & "autorun.inf not found")
            End If
        Catch
            modMain.jLog("Error on locking the autorun: " & Err.Description)
        End Try
    End Sub
#End Region
#Region "PictureToIcon"
    Public Function PictureToIcon(ByVal pic As Bitmap) As System.Drawing.Icon
        Dim hicon As IntPtr
        ' GetHicon creates an unmanaged icon handle. Icon.FromHandle wraps it without taking
        ' ownership, so disposing the Icon does not free the handle.
        hicon = pic.GetHicon
        PictureToIcon = System.Drawing.Icon.FromHandle(hicon)
    End Function
#End Region
#Region "ActivityLogging"
    ''' <summary>
    ''' Appends one line to the log in LogPath, creating the file if needed. Beyond 1000 KB
    ''' (Length/1024 &gt; 1000, so over 1,024,000 bytes) the file is deleted first and the log
    ''' starts again. Each call opens and closes the file.
    ''' </summary>
    Public Sub WriteLog(ByVal d As String)
        Dim fLogInfo As IO.FileInfo
        If DataExists(My.Settings.LogPath & "\RalmerexActivity.log") Then
            fLogInfo = My.Computer.FileSystem.GetFileInfo(My.Settings.LogPath & "\RalmerexActivity.log")
            If fLogInfo.Length / 1024 > 1000 Then
                Kill(My.Settings.LogPath & "\RalmerexActivity.log")
            End If
        End If
        Dim oFs1 As New FileStream(My.Settings.LogPath & "\RalmerexActivity.log", FileMode.Append)
        Dim oWriter As New StreamWriter(oFs1)
        Try
            oWriter.WriteLine(d)
        Catch
            jLog("Error Occured: " & Err.Description, True)
        End Try
        oWriter.Close()
        oFs1.Close()
        oWriter.Dispose()
        oFs1.Dispose()
        fLogInfo = Nothing
    End Sub
#End Region
#Region "FormSetIcon"
    Public Sub SetIcon(ByRef d As Form)
        d.Icon = frmmain.Icon
    End Sub
#End Region
#Region "ADMIN CHECKER"
    Public Function IsAdmin() As Boolean
        ' Tests membership of the group named "Administrators" for the current Windows user.
        Return My.User.IsInRole("Administrators")
    End Function
#End Region
#Region "USB Storage Policy"
    ''' <summary>
    ''' Reads the storage service's Start value: 4 means disabled and gives False, while 3 or any
    ''' other value gives True. The read sits before the Try, so a missing key raises an error to
    ''' the caller.
    ''' </summary>
    Public Function MassStorageEnabled() As Boolean
        Regkey = Registry.LocalMachine.OpenSubKey(Regpath, False)
        Gvalue = CInt(Regkey.GetValue("Start"))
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
    ''' WriteProtect 1 gives True and 0 gives False. Other values leave the If without a Return and
    ''' yield the default False, and a missing value reads as 0. A missing key raises an error
    ''' inside the Try, which also gives False.
    ''' </summary>
    Public Function MassStorageReadOnly() As Boolean
        RegKey2 = Registry.LocalMachine.OpenSubKey(ReadAndWriteRegPath, False)
        Try
            tvalue = CInt(RegKey2.GetValue("WriteProtect"))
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
    ''' Writes the same Start codes that MassStorageEnabled reads: 3 when s is True and 4 when
    ''' False.
    ''' </summary>
    Public Sub EnableUSB(ByVal s As Boolean)
        If s = False Then
            rValue = 4
        Else
            rValue = 3
        End If
        Try
            Regkey = Registry.LocalMachine.OpenSubKey(Regpath, True)
            Regkey.SetValue("Start", rValue)
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
    End Sub
    Public Sub ReadOnlyUSB(ByVal s As Boolean)
        If s = False Then
            rsvalue = 0
        Else
            rsvalue = 1
        End If
        Try
            RegKey2 = Registry.LocalMachine.OpenSubKey(ReadAndWriteRegPath2, True)
            ' CreateSubKey opens the subkey if it exists and creates it otherwise. The second open
            ' then always finds StorageDevicePolicies writable.
            RegKey2.CreateSubKey("StorageDevicePolicies")
            RegKey2 = Registry.LocalMachine.OpenSubKey(ReadAndWriteRegPath, True)
            RegKey2.SetValue("WriteProtect", rsvalue)
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
    End Sub
#End Region
#Region "CrashLogging"
    ''' <summary>
    ''' Deletes any earlier report first, so the file holds only the latest crash. It then writes
    ''' the version, the runtime error text from d, and e's full exception text.
    ''' </summary>
    Public Sub Crashlog(ByVal d As ErrObject, ByVal e As Exception)
        If DataExists(My.Settings.CrashPath & "\RalmerexAppCrash.txt") Then
            Kill(My.Settings.CrashPath & "\RalmerexAppCrash.txt")
        End If
        Dim oFs1 As New FileStream(My.Settings.CrashPath & "\RalmerexAppCrash.txt", FileMode.Append)
        Dim oWriter As New StreamWriter(oFs1)
        Try
            oWriter.WriteLine("******Ralmerex Crash Report Begin " & Now & "******" & vbCrLf)
            oWriter.WriteLine("Ralmerex Version: " & My.Application.Info.Version.ToString & vbCrLf)
            oWriter.WriteLine("Runtime Error: " & vbCrLf & d.Description & vbCrLf)
            oWriter.WriteLine("Execution Error: " & vbCrLf & e.ToString & vbCrLf)
            oWriter.WriteLine("******Ralmerex Crash Report End******")
        Catch
            jLog("Error Occured: " & Err.Description, True)
        End Try
        oWriter.Close()
        oFs1.Close()
        oFs1.Dispose()
        oWriter.Dispose()
    End Sub
#End Region
#Region "OPTICAL CHECKER"
    Public Function IsOptical(ByVal drv As String) As Boolean 'It’s for reserve
        Dim eDrv As IO.DriveInfo = My.Computer.FileSystem.GetDriveInfo(drv)
        Dim isODrv As IO.DriveType = eDrv.DriveType
        eDrv = Nothing
        ' Only DriveType.CDRom counts, so removable and fixed drives return False.
        If isODrv = DriveType.CDRom Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
#Region "CHECK MEDIA IN DRIVE"
    Public Function MediaExists(ByVal drv As String) As Boolean 'Has media in drive
        ' GetDriveInfo raises an error for a string that is not a drive root.
        Return My.Computer.FileSystem.GetDriveInfo(drv).IsReady
    End Function
#End Region
#Region "NEWDEVICE"
    Public Sub DeviceDetected(ByVal DriveLetter As String)
        ' Optical media only get a balloon; every other drive type goes through ScanData with the
        ' default action.
        If IsOptical(DriveLetter) Then
            MsgBalloon("Optical Disc Media Detected", "Ralmerex", ToolTipIcon.Info)
            Exit Sub
        End If
        jLog("Scanning " & DriveLetter & "...")
        ScanData(DriveLetter)
    End Sub
#End Region
#Region "StringArrayConverter"
    ''' <summary>
    ''' Two hex digits per byte, lowercased, so bytes 10 and 255 give "0aff". The builder is sized
    ''' for exactly that length.
    ''' </summary>
    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Dim sb As New System.Text.StringBuilder(arrInput.Length * 2)
        For i As Integer = 0 To arrInput.Length - 1
            sb.Append(arrInput(i).ToString("X2"))
        Next i
        Return sb.ToString().ToLower
    End Function
#End Region
#Region "TextFileChecker"
    Public Function IsText(ByRef encoding__1 As Encoding, ByVal fileName As String, _
      ByVal windowSize As Integer) As Boolean
    End Function
#End Region
#Region "FixDirectories"
    ''' <summary>
    ''' Checks each top-level folder of ipath whose name is one character. A letter or digit folder
    ''' is unhidden if hidden. Any other name, such as "_", is renamed to "FILES-" plus six
    ''' characters from CreateRandomSequence and its attributes reset. With FixPaths on, that
    ''' folder's contents are then moved to the root and the emptied folder deleted. Last, a root
    ''' RECYCLER folder is removed.
    ''' </summary>
    Public Sub FixDirectories(ByVal ipath As String)
        Dim rpath, rname, pname As String
        Dim rdir As String
        ' The drive root, such as "E:\", which is where MoveDirectory sends the contents.
        pname = Left(ipath, 3)
        For Each rdir In System.IO.Directory.GetDirectories(ipath, "*") 'Scanning directory
            rname = GetFileName(rdir)
            rpath = GetPath(rdir)
            Try
                If rname.Length = 1 Then
                    If ValidChar(rname) Then
                        If HiddenData(rdir) Then
                            SetAttr(rdir, FileAttribute.Normal)
                        End If
                    Else
                        Try
                            Dim rndname As String
                            rndname = "FILES-" & Left(Immunity.CreateRandomSequence, 6)
                            System.IO.Directory.Move(rdir, rpath & rndname)
                            SetAttr(rpath & rndname, FileAttribute.Normal)
                            If My.Settings.FixPaths = True Then
                                Try
                                    Application.DoEvents()
                                    ' MoveDirectory returns True only when every entry moved. A
                                    ' partial move keeps the renamed folder and whatever is left
                                    ' in it.
                                    If MoveDirectory(rpath & rndname, pname) Then
                                        System.IO.Directory.Delete(rpath & rndname, True)
                                    End If
                                Catch
                                    modMain.jLog(Err.Description)
                                End Try
                            End If

                        Catch

                        End Try
                    End If
                End If
            Catch

            End Try
        Next
        Try
            If modMain.DirExists(Left(ipath, 1) & ":\RECYCLER") Then
                ' Deletes recursively, so everything under the folder goes with it.
                System.IO.Directory.Delete(Left(ipath, 1) & ":\RECYCLER", True)
            End If
        Catch

        End Try
    End Sub
#End Region
#Region "Get Icon Resource"
    Public Function GetIcon(ByVal num As Integer) As Icon
        Dim bmpn As Bitmap
        Dim ht As IntPtr

        ' The index picks an image from frmmain.ImageList1.
        Dim pic As System.Drawing.Image = frmmain.ImageList1.Images(num)
        bmpn = CType(pic, Bitmap)
        ' The icon is built from the handle first, and only then are the bitmaps disposed.
        ht = bmpn.GetHicon
        Dim icon1 As Icon = Icon.FromHandle(ht)
        bmpn.Dispose()
        pic.Dispose()
        Return icon1
    End Function
#End Region
#Region "File Icon Checker"
    ''' <summary>
    ''' Gets a 16x16 image of each file's icon: for exe and scr the file's own associated icon,
    ''' otherwise the shell's icon for the extension. It counts pixels of equal colour over the
    ''' shared area and returns True when the share is at least Threshold percent. Of 256 pixels,
    ''' 160 equal is 62.5% and gives True, while 150 is 58.6% and gives False. Any error jumps to L0
    ''' and gives False.
    ''' </summary>
    Public Function SameIcon(ByVal TargetFile As String, ByVal OrigFile As String, Optional ByVal Threshold As Double = 60&) As Boolean

        On Error GoTo L0
        Dim X As Long, y As Long
        Dim xColor As Color
        Dim nW As Long, NH As Long, nT As Long
        Dim Bmp1 As Bitmap
        Dim Bmp2 As Bitmap

        Application.DoEvents() ' oh well OK, 0.1 sec needed

        If GetExtension(OrigFile).ToLower = "exe" Or GetExtension(OrigFile).ToLower = "scr" Then
            Bmp1 = ExtractIcon(OrigFile)
        Else
            Bmp1 = AssocIcon("." & GetExtension(OrigFile))
        End If

        If GetExtension(TargetFile).ToLower = "exe" Or GetExtension(TargetFile).ToLower = "scr" Then
            Bmp2 = ExtractIcon(TargetFile)
        Else
            Bmp2 = AssocIcon("." & GetExtension(TargetFile))
        End If

        ' Using the smaller size keeps GetPixel inside both images; both are normally 16x16, so nT
        ' is 256.
        nW = Math.Min(Bmp1.Width, Bmp2.Width)
        NH = Math.Min(Bmp1.Height, Bmp2.Height)
        nT = nW * NH
        Dim nE As Long = 0

        For X = 0 To nW - 1
            For y = 0 To NH - 1
                xColor = Bmp1.GetPixel(X, y)
                If xColor.Equals(Bmp2.GetPixel(X, y)) Then
                    nE += 1
                End If
            Next
        Next

        Dim ePrc As Double = nE / nT * 100
        If ePrc < Threshold Then
            SameIcon = False
        Else
            SameIcon = True
        End If
        Exit Function
L0:
        SameIcon = False
        Exit Function

    End Function
    ''' <summary>
    ''' ExtractAssociatedIcon gives the icon Windows shows for the file. ToBitmap and
    ''' GetThumbnailImage reduce it to the same 16x16 size AssocIcon produces, so SameIcon can
    ''' compare pixels one to one.
    ''' </summary>
    Public Function ExtractIcon(ByVal iPath As String) As Bitmap
        Dim ic As Icon
        ic = System.Drawing.Icon.ExtractAssociatedIcon(iPath)
        Return ic.ToBitmap.GetThumbnailImage(16, 16, Nothing, IntPtr.Zero)
    End Function
    ''' <summary>
    ''' Mirrors the shell's file-info structure. The two fixed-length inline buffers, 260 and 80
    ''' characters, use the same Auto character set as SHGetFileInfo so sizes line up.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure
    Private Const SHGFI_SMALLICON As Integer = &H1
    Private Const SHGFI_USEFILEATTRIBUTES As Integer = &H10
    Private Const SHGFI_ICON As Integer = &H100
    Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Private Declare Auto Function SHGetFileInfo Lib "shell32" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Integer
    ''' <summary>
    ''' The small icon Windows shows for files of the extension (".txt"); no such file has to exist.
    ''' </summary>
    Public Function AssocIcon(ByVal ext As String) As Bitmap
        Dim shinfo As New SHFILEINFO
        ' SHGFI_ICON with SHGFI_SMALLICON asks for the small icon handle, and the normal attribute
        ' is supplied because SHGFI_USEFILEATTRIBUTES is set.
        SHGetFileInfo(ext, FILE_ATTRIBUTE_NORMAL, shinfo, Marshal.SizeOf(shinfo), SHGFI_ICON Or SHGFI_SMALLICON Or SHGFI_USEFILEATTRIBUTES)
        ' ToBitmap copies the pixels, so the handle can be destroyed on the next line without
        ' affecting the result.
        AssocIcon = Icon.FromHandle(shinfo.hIcon).ToBitmap.GetThumbnailImage(16, 16, Nothing, IntPtr.Zero)
        ' The handle returned by SHGetFileInfo belongs to the caller and is released here.
        DestroyIcon(shinfo.hIcon)
    End Function
    ''' <summary>
    ''' Decides whether one non-shortcut file is suspect and appends it to iFiles. An scr is flagged
    ''' outright under ForceAction. An scr or exe is flagged when named like its folder. Otherwise
    ''' the file is flagged if hidden (unless excepted), if a file or folder sits at its path minus
    ''' four characters, or if DuplicateFile matches.
    ''' </summary>
    Public Sub AnalyzeFile(ByVal iPath As String, ByRef iFiles As Collection)
        Dim lpath, lext, fName, pathName, fNfile As String
        lpath = Left(iPath, 3)
        pathName = GetPath(iPath)
        lext = GetExtension(iPath).ToLower
        fName = GetFileName(iPath)
        ' Base name: "Setup.exe" is 9 characters, minus (3 + 1) leaves "Setup".
        fNfile = Left(fName, fName.Length - (lext.Length + 1))
        ' For "E:\Docs\Docs.exe", GetPath gives "E:\Docs\", which differs from the root. Dropping
        ' the trailing backslash and taking the last part gives "Docs", equal to the base name, so
        ' the file is flagged. At the root, pathName becomes "" and this test never matches.
        If pathName <> lpath Then
            pathName = Left(pathName, pathName.Length - 1)
            pathName = GetFileName(pathName)
        Else
            pathName = ""
        End If
        If lext = "scr" Then 'If a vulnerable file is screensaver
            If ForceAction Then
                iFiles.Add(iPath)
                Exit Sub
            End If
            If pathName.Length > 0 AndAlso pathName = fNfile Then 'Is it a suspicious file
                iFiles.Add(iPath)
                Exit Sub
            End If
        ElseIf lext = "exe" Then 'If it a installation file
            If pathName.Length > 0 AndAlso pathName = fNfile Then 'Is it a suspicious file
                iFiles.Add(iPath)
                Exit Sub
            End If
        End If
        If HiddenData(iPath) Then 'It in hidden attribute
            If Not FileExcepted(iPath) Then iFiles.Add(iPath)
        ElseIf DataExists(sLeft(iPath, iPath.Length - 4)) Then 'The data exists in infected files
            iFiles.Add(iPath)
            If HiddenData(sLeft(iPath, iPath.Length - 4)) Then
                xHidden.Add(sLeft(iPath, iPath.Length - 4))
            End If
        ElseIf DirExists(sLeft(iPath, iPath.Length - 4)) Then 'The data exists in infected files
            iFiles.Add(iPath)
            If HiddenData(sLeft(iPath, iPath.Length - 4)) Then
                xHidden.Add(sLeft(iPath, iPath.Length - 4))
            End If
        ElseIf DuplicateFile(iPath) Then
            If Not FileExcepted(iPath) Then iFiles.Add(iPath)
        End If
    End Sub
    ''' <summary>
    ''' Decides whether one shortcut is suspect, stopping at the first rule that matches. The checks
    ''' run in order: ForceAction, a name equal to its folder, a file or folder at the path minus
    ''' ".lnk", DuplicateFile, then the shortcut's target.
    ''' </summary>
    Public Sub AnalyzeLnk(ByVal iPath As String, ByRef iFiles As Collection)
        Dim lpath, lext, fName, pathName, fNfile, tpath As String
        lpath = Left(iPath, 3)
        pathName = GetPath(iPath)
        lext = GetExtension(iPath).ToLower
        fName = GetFileName(iPath)
        fNfile = Left(fName, fName.Length - (lext.Length + 1))

        If pathName <> lpath Then
            pathName = Left(pathName, pathName.Length - 1)
            pathName = GetFileName(pathName)
        Else
            pathName = ""
        End If
        'Before deep search
        If ForceAction = True Then
            iFiles.Add(iPath)
            Exit Sub
        End If
        If pathName.Length > 0 AndAlso pathName = fNfile Then 'Suspicious link
            iFiles.Add(iPath)
            Exit Sub
        End If
        If DataExists(sLeft(iPath, iPath.Length - 4)) Then 'Data linked with the same name exists
            iFiles.Add(iPath)
            If HiddenData(sLeft(iPath, iPath.Length - 4)) Then
                xHidden.Add(sLeft(iPath, iPath.Length - 4))
            End If
            Exit Sub
        End If
        If DirExists(sLeft(iPath, iPath.Length - 4)) Then 'Folder linked with the same name exists
            iFiles.Add(iPath)
            If HiddenData(sLeft(iPath, iPath.Length - 4)) Then
                xHidden.Add(sLeft(iPath, iPath.Length - 4))
            End If
            Exit Sub
        End If
        If DuplicateFile(iPath) Then 'There’s data with the same original name
            If Not FileExcepted(iPath) Then iFiles.Add(iPath)
            Exit Sub
        End If
        ' An empty target and URL targets are ignored. A target that is not a rooted path is
        ' flagged directly. An executable target is flagged unless excepted, and any other target
        ' is flagged only when hidden, with the target also queued for unhiding.
        tpath = FollowShortcut(iPath) 'Comparing hidden and target link (only if the target is link)
        If tpath <> "" Then
            If Not IsURL(tpath) Then
                If ValidPath(tpath) Then
                    If IsExecutable(tpath) Then
                        If Not FileExcepted(iPath) Then iFiles.Add(iPath)
                    Else
                        If HiddenData(tpath) Then
                            iFiles.Add(iPath)
                            xHidden.Add(tpath)
                        End If
                    End If
                Else
                    iFiles.Add(iPath)
                End If
            End If
        End If
    End Sub
#End Region
#Region "FileExcepted"
    ''' <summary>
    ''' Each FileException entry is "name|md5". Entries without "|" are ignored, and the name
    ''' comparison ignores case. The size test comes before GetMD5, so files above MaxFileSize
    ''' megabytes are never hashed and are never excepted.
    ''' </summary>
    Public Function FileExcepted(ByVal filename As String) As Boolean
        Dim eline() As String
        Dim fExcept As Boolean = False
        For Each exception As String In My.Settings.FileException
            eline = Split(exception, "|")
            If eline.Length > 1 Then
                If eline(0).ToLower = GetFileName(filename).ToLower Then
                    If ToMb(FileData(filename).Length) <= My.Settings.MaxFileSize Then
                        If GetMD5(filename).ToLower = eline(1).ToLower Then
                            fExcept = True
                            Exit For
                        End If
                    End If
                End If
            End If
        Next
        Return fExcept
    End Function
#End Region
#Region "ConvertBytetoMB"
    Public Function ToMb(ByVal bytes As Long) As Double
        ' Divides by 1,024,000, so 2,048,000 bytes gives 2.0.
        Return bytes / (1024 * 1000)
    End Function
#End Region
#Region "ReadFileInformation"
    Public Function FileData(ByVal path As String) As System.IO.FileInfo
        Return New IO.FileInfo(path)
    End Function
#End Region
#Region "DirectoryChecker"
    Public Function HiddenDirectory(ByVal path As String) As Boolean
        Dim dInfo As IO.DirectoryInfo = New IO.DirectoryInfo(path)
        Dim fattr As IO.FileAttributes = File.GetAttributes(dInfo.FullName)
        ' Tests only the hidden bit, so a directory with other bits set as well still counts.
        If (fattr And IO.FileAttributes.Hidden) = IO.FileAttributes.Hidden Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
#Region "FileChecker"
    Public Function HiddenFile(ByVal path As String) As Boolean
        Dim fInfo As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(path)
        Dim fattr As IO.FileAttributes = fInfo.Attributes
        ' Same single-bit test as HiddenDirectory, applied to a file's attributes.
        If (fattr And FileAttributes.Hidden) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region
#Region "String Inspection"
    ''' <summary>
    ''' The parameter is untyped, so str is late-bound. Asc reads the first character, and True
    ''' comes only for ASCII digits (48 to 57), A to Z (65 to 90) or a to z (97 to 122). An empty
    ''' string makes Asc raise an error, which FixDirectories catches.
    ''' </summary>
    Public Function ValidChar(ByVal str) As Boolean
        Dim p As Integer = Asc(str)
        If str = "_" Then Return False
        If p >= 48 And p <= 57 Then
            Return True
        ElseIf p >= 65 And p <= 90 Then
            Return True
        ElseIf p >= 97 And p <= 122 Then
            Return True
        End If
        Return False
    End Function
#End Region
#Region "Move Directories"
    ''' <summary>
    ''' Moves every file into destinationPath and recurses for subfolders, creating target folders
    ''' as needed. The emptied source folders stay behind for the caller to delete. Any error, such
    ''' as a file already at the target, jumps to L0 and returns False. Files moved before the error
    ''' stay where they were moved.
    ''' </summary>
    Public Function MoveDirectory(ByVal sourcePath As String, ByVal destinationPath As String) As Boolean
        Dim source As New System.IO.DirectoryInfo(sourcePath)
        Dim target As System.IO.FileSystemInfo
        Dim targetPath As String
        On Error GoTo L0
        If System.IO.Directory.Exists(destinationPath) = False Then
            System.IO.Directory.CreateDirectory(destinationPath)
        End If
        For Each target In source.GetFileSystemInfos
            targetPath = System.IO.Path.Combine(destinationPath, target.Name)
            If TypeOf target Is System.IO.FileInfo Then
                System.IO.File.Move(target.FullName, targetPath)
            Else
                MoveDirectory(target.FullName, targetPath)
            End If
        Next
        source = Nothing
        Return True
L0:
        Return False
    End Function
#End Region
#Region "Scanning All Files and Folders"
    ''' <summary>
    ''' Walks the tree depth first with an explicit stack and collects files matching the same
    ''' patterns as the top-level search. A folder that cannot be listed is skipped along with its
    ''' subfolders, since the error comes before they are pushed. Folders pushed last are visited
    ''' first.
    ''' </summary>
    Public Function ScanFilesRecursive(ByVal initial As String) As List(Of String)
        Dim result As New List(Of String)
        Dim pending As New Stack(Of String)
        Application.DoEvents()
        pending.Push(initial)
        While pending.Count > 0
            Dim tmp As String = pending.Pop
            Try
                result.AddRange(My.Computer.FileSystem.GetFiles(tmp, FileIO.SearchOption.SearchTopLevelOnly, "*.exe", "*.scr", "*.lnk", "*.com", "*.vbs", "*.cmd", "*.vmx", "*.pif", "*.bat", "*.js", "*.bpl", "*.cpl"))
                For Each dir As String In IO.Directory.GetDirectories(tmp)
                    pending.Push(dir)
                Next
            Catch ex As Exception
            End Try
        End While
        Return result
    End Function
#End Region
End Module
End Namespace
