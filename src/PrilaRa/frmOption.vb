' Lets the user edit the program's options. Load copies the shared globals (cAuto, cAction, wLog
' and the rest) and My.Settings into the controls, and OK writes them back and saves. Cancel only
' closes, so edits made since Load are dropped. The USB mass-storage boxes are different: they act
' on the system as soon as they are toggled. The exception list lives in two index-aligned list
' boxes, names and MD5 hashes, stored as "name|hash" strings. The menu is disabled while the form
' is open.
Namespace PrilaRa
Public Class frmoption
    ''' <summary>
    ''' The shared globals are set first, so the rest of the program sees the new values even before
    ''' My.Settings is saved.
    ''' </summary>
    Private Sub cmdok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdok.Click
        cAuto = optauto.Checked
        cImmunity = chkimmune.Checked
        cUnhide = chkunhide.Checked
        wLog = chkwrite.Checked
        ForceAction = chkforce.Checked
        ' If neither action option is checked, cAction keeps its earlier value.
        If optdelete.Checked Then
            cAction = iAction.iDelete
        ElseIf optfreeze.Checked Then
            cAction = iAction.iFreeze
        End If
        ' Startup registration is applied at once and is not kept in My.Settings; Load reads it
        ' back through OnStart.
        AddToStart(chkstart.Checked)
        With My.Settings
            .AutoAction = cAuto
            .UnHide = cUnhide
            .Immunity = cImmunity
            .LogData = wLog
            .Action = cAction
            .LogPath = txtpath.Text
            .ForceAction = ForceAction
            .ScannerPath = txtscanpath.Text
            .MaxFileSize = tbfilesize.Value
            ' SchedMinutes is stored as text, so a trackbar value of 15 becomes "15", and Load
            ' converts it back with CInt.
            .SchedMinutes = CStr(trkmin.Value)
            .UseVirusScanner = chkscan.Checked
            .FixPaths = chkfixpath.Checked
            .DeepSearch = chkdeep.Checked
            .Save()
        End With
        ' The exception list is saved after the other settings, and SaveExFiles calls Save again.
        SaveExFiles()
        ' Closing raises FormClosed, which re-enables the menu that Load disabled.
        Me.Close()
    End Sub
    Private Sub cmdcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' This runs after both OK and Cancel, so the menu is restored whichever way the form closes.
    ''' </summary>
    Private Sub frmoption_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EnableMenu() 'enable menu
    End Sub
    Private Sub frmoption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        DisableMenu()
        SetIcon(Me)
        chkstart.Checked = OnStart()
        chkwrite.Checked = wLog
        chkimmune.Checked = cImmunity
        chkunhide.Checked = cUnhide
        chkforce.Checked = ForceAction
        ' The log path controls are usable only while logging is on; chkwrite_Click keeps them in
        ' step after this.
        txtpath.Enabled = wLog
        cmdbrowse.Enabled = wLog
        chkscan.Checked = My.Settings.UseVirusScanner
        txtscanpath.Enabled = My.Settings.UseVirusScanner
        cmdscanbrowse.Enabled = My.Settings.UseVirusScanner
        txtscanpath.Text = My.Settings.ScannerPath
        trkmin.Value = CInt(My.Settings.SchedMinutes)
        chkfixpath.Checked = My.Settings.FixPaths
        chkdeep.Checked = My.Settings.DeepSearch
        ' A stored "0" shows "Disabled" and "30" shows "30 minute(s)", matching the text rule in
        ' trkmin_Scroll.
        If CDbl(My.Settings.SchedMinutes) = 0 Then lblmin.Text = "Disabled" Else lblmin.Text = My.Settings.SchedMinutes & " minute(s)"
        tbfilesize.Value = My.Settings.MaxFileSize
        lblfsize.Text = CStr(My.Settings.MaxFileSize)
        ' Auto mode enables the action and extra groups, and show mode disables them.
        If cAuto = True Then
            optauto.Checked = True
            grpdo.Enabled = True
            grpadd.Enabled = True
        Else
            optshow.Checked = True
            grpdo.Enabled = False
            grpadd.Enabled = False
        End If
        If cAction = iAction.iDelete Then
            optdelete.Checked = True
        ElseIf cAction = iAction.iFreeze Then
            optfreeze.Checked = True
        End If
        txtpath.Text = My.Settings.LogPath
        ' These boxes show the live system state each time the form opens. Setting them raises
        ' CheckedChanged, but the handlers exit because each box then matches the system.
        chkdisable.Checked = Not MassStorageEnabled()
        chkreadonly.Checked = MassStorageReadOnly()
        LoadExFiles()
    End Sub

    Private Sub optauto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If optauto.Checked = False Then
            grpdo.Enabled = False
            grpadd.Enabled = False
        End If
    End Sub

    Private Sub optshow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If optshow.Checked = True Then
            grpdo.Enabled = False
            grpadd.Enabled = False
        Else
            grpdo.Enabled = True
            grpadd.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A checked box means storage is disabled, so EnableUSB gets the inverse. With storage on,
    ''' checking the box gives chk = True against Not enabled = False, so the guard passes and
    ''' EnableUSB(False) runs.
    ''' </summary>
    Private Sub chkdisable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkdisable.CheckedChanged
        Dim chk As Boolean
        chk = chkdisable.Checked
        ' A box that shows the system's state (set by Load, or put back below) changes nothing.
        If chk = Not MassStorageEnabled() Then Exit Sub
        If IsAdmin() = True Then
            EnableUSB(chkdisable.Checked = False)
        Else
            MsgBox("Please login as administrator disable USB mass storage.", MsgBoxStyle.Exclamation, "Privilege Required")
            ' Putting the box back re-enters this handler, and the guard above exits because the
            ' box matches the system again.
            chkdisable.Checked = Not chk

        End If

    End Sub

    ''' <summary>
    ''' Here the box maps straight to the read-only state, and the guard stops re-entry from Load
    ''' and from the revert below.
    ''' </summary>
    Private Sub chkreadonly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkreadonly.CheckedChanged
        Dim chk As Boolean
        chk = chkreadonly.Checked
        If chk = MassStorageReadOnly() Then Exit Sub
        If IsAdmin() = True Then
            ReadOnlyUSB(chkreadonly.Checked)
        Else
            MsgBox("Please login as administrator disable USB mass storage.", MsgBoxStyle.Exclamation, "Privilege Required")
            chkreadonly.Checked = Not chk
        End If
    End Sub

    Private Sub cmdbrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbrowse.Click
        If dlgbrowse.ShowDialog() = DialogResult.OK Then txtpath.Text = dlgbrowse.SelectedPath
    End Sub

    ''' <summary>
    ''' Click fires on user toggles only; Load sets the Enabled state itself.
    ''' </summary>
    Private Sub chkwrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkwrite.Click
        txtpath.Enabled = chkwrite.Checked
        cmdbrowse.Enabled = chkwrite.Checked
    End Sub

    Private Sub cmdscanbrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdscanbrowse.Click
        ' Only the path text changes here; nothing is stored until OK.
        With OpenFileDialog1
            .InitialDirectory = WinDrive()
            .Multiselect = False
            .CheckFileExists = True
            .CheckPathExists = True
            .AddExtension = True
            .DereferenceLinks = True
            .FileName = ""
            .Title = "Select Virus Scanner"
            .Filter = "Application (*.exe,*.com,*.cmd)|*.exe;*.com;*.cmd"
            If .ShowDialog() = DialogResult.OK Then txtscanpath.Text = .FileName
        End With
    End Sub

    Private Sub chkscan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkscan.Click
        txtscanpath.Enabled = chkscan.Checked
        cmdscanbrowse.Enabled = chkscan.Checked
    End Sub

    ''' <summary>
    ''' Choosing the show option unchecks optauto, so this handler also runs then and disables both
    ''' groups.
    ''' </summary>
    Private Sub optauto_CheckedChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles optauto.CheckedChanged
        grpdo.Enabled = optauto.Checked
        grpadd.Enabled = optauto.Checked
    End Sub

    ''' <summary>
    ''' The notice appears only when strict mode is turned on and does not block the change.
    ''' </summary>
    Private Sub chkforce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkforce.Click
        If chkforce.Checked = True Then
            MsgBox("Enabling strict mode means: " & vbNewLine & vbNewLine & _
                   "* All LNK files and SCR files considered as threat upon detection." & vbNewLine & _
                   "* All hidden files and folders will unhide.", vbExclamation, "Notice")
        End If
    End Sub

    ''' <summary>
    ''' Each entry is split at the pipe into a name for lstexcept and a hash for lsthash at the same
    ''' index. Any error is logged through jLog and stops the loop, leaving the remaining entries
    ''' unloaded.
    ''' </summary>
    Sub LoadExFiles()
        Dim s() As String
        Dim v As String
        lstexcept.Items.Clear()
        On Error GoTo Fault
        For Each v In My.Settings.FileException
            s = v.Split("|"c)
            lstexcept.Items.Add(s(0))
            ' An empty hash becomes " ", so "a.exe|" yields "a.exe" and " ", keeping both lists
            ' the same length.
            If s(1).Length = 0 Then
                lsthash.Items.Add(" ")
            Else
                lsthash.Items.Add(s(1))
            End If

        Next
        Exit Sub
Fault:
        jLog("Load Error: " & Err.Description, False)
    End Sub

    ''' <summary>
    ''' The setting is rebuilt from scratch by pairing row i of lstexcept with row i of lsthash, so
    ''' both lists must have the same count.
    ''' </summary>
    Sub SaveExFiles()
        Dim i As Integer
        My.Settings.FileException.Clear()
        Console.WriteLine("Saving Exception List")
        For i = 0 To lstexcept.Items.Count - 1
            My.Settings.FileException.Add(lstexcept.Items.Item(i).ToString & "|" & lsthash.Items.Item(i).ToString)
        Next
        My.Settings.Save()
    End Sub
    
    ''' <summary>
    ''' A file is added only if the ToMb size of its FileData length does not exceed MaxFileSize.
    ''' With a limit of 5 and a 7 MB file, the file is refused.
    ''' </summary>
    Private Sub cmdadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdadd.Click
        Dim fileName As String
        Dim fileHash As String
        With OpenFileDialog1
            .InitialDirectory = WinDrive()
            .Multiselect = False
            .CheckFileExists = True
            .CheckPathExists = True
            .AddExtension = True
            .DereferenceLinks = True
            .FileName = ""
            .Title = "Select File"
            .Filter = "Application (*.exe,*.com,*.cmd,*.vbs,*.scr,*.bat,*.pif)|*.exe;*.com;*.cmd;*.vbs;*.scr;*.bat;*.pif"
            .ShowDialog()
            ' FileName was reset to "" above, so an empty name here means the dialog was
            ' cancelled.
            If .FileName.Length = 0 Then Exit Sub
            If ToMb(FileData(.FileName).Length) > My.Settings.MaxFileSize Then
                MsgBox("File size too large", MsgBoxStyle.Exclamation, "Error")
                Exit Sub
            End If
            ' Only the bare file name and its MD5 are kept, added at the same index in both lists.
            fileName = GetFileName(.FileName)
            fileHash = GetMD5(.FileName)
            If fileName.Length = 0 Then Exit Sub
            lstexcept.Items.Add(fileName)
            lsthash.Items.Add(fileHash)
        End With
    End Sub

    ''' <summary>
    ''' The same index is removed from both lists to keep names and hashes paired.
    ''' </summary>
    Private Sub cmdremove_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdremove.Click
        Dim selected As Integer
        selected = lstexcept.SelectedIndex
        If selected < 0 Then Exit Sub
        lstexcept.Items.RemoveAt(selected)
        On Error Resume Next
        lsthash.Items.RemoveAt(selected)
    End Sub

    ''' <summary>
    ''' Only the label changes while scrolling; the value is stored on OK.
    ''' </summary>
    Private Sub trkmin_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkmin.Scroll
        lblmin.TextAlign = ContentAlignment.MiddleRight
        If trkmin.Value = 0 Then
            lblmin.Text = "Disabled"
        Else
            lblmin.Text = trkmin.Value & " minute(s)"
        End If
    End Sub

    ''' <summary>
    ''' The label shows the raw value, in the same units that cmdadd compares through ToMb.
    ''' </summary>
    Private Sub tbfilesize_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbfilesize.Scroll
        lblfsize.Text = CStr(tbfilesize.Value)

    End Sub

    ''' <summary>
    ''' The warning appears only when deep search is switched on; the box stays checked.
    ''' </summary>
    Private Sub chkdeep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkdeep.Click
        If chkdeep.Checked = True Then
            MsgBox("Activating Deep Search makes Ralmerex's performance will be slow or file scanning might be sluggish." & vbNewLine & "But it is useful for fixing the removable drives affected by worms." & vbNewLine & "Use this feature under your own risk.", vbExclamation, "Ralmerex: Are you serious?")
        End If

    End Sub
End Class
End Namespace
