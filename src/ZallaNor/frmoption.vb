' Lets the user view and change the program's scan settings and its USB mass-storage policy. Load
' disables the main menu and fills the controls from shared settings fields and from the system's
' current storage state. Closing or leaving the form re-enables the menu. OK copies the controls
' back into the shared fields, updates the startup entry, saves each setting and closes; Cancel
' closes without touching the fields. The two storage checkboxes take effect at once rather than
' on OK, and only for an administrator.
Namespace ZallaNor
Public Class frmoption

    Private Sub cmdok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdok.Click
        cAuto = optauto.Checked
        cImmunity = chkimmune.Checked
        cUnhide = chkunhide.Checked
        wLog = chkwrite.Checked
        ' If neither action option is checked, cAction keeps its previous value.
        If optdelete.Checked = True Then cAction = iAction.iDelete Else If optfreeze.Checked = True Then cAction = iAction.iFreeze
        AddToStart(chkstart.Checked)
        SaveSettings("auto", cAuto.ToString)
        SaveSettings("unhide", cUnhide.ToString)
        SaveSettings("immunity", cImmunity.ToString)
        SaveSettings("log", wLog.ToString)
        SaveSettings("action", Val(cAction))
        ' Closing raises FormClosed, which re-enables the menu.
        Me.Close()

    End Sub

    Private Sub cmdcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' FormClosed and Leave both undo the DisableMenu call made in Load.
    ''' </summary>
    Private Sub frmoption_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EnableMenu()
    End Sub

    Private Sub frmoption_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        EnableMenu()
    End Sub

    Private Sub frmoption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        DisableMenu()
        SetIcon(Me)
        chkstart.Checked = OnStart()
        chkwrite.Checked = wLog
        If cAuto Then
            optauto.Checked = True
            grpdo.Enabled = True
        Else
            optshow.Checked = True
            grpdo.Enabled = False
        End If
        If cImmunity = True Then chkimmune.Checked = True Else chkimmune.Checked = False
        If cUnhide = True Then chkunhide.Checked = True Else chkunhide.Checked = False
        ' If cAction matches neither option, both radio buttons keep their designer state.
        If cAction = iAction.iDelete Then optdelete.Checked = True Else If cAction = iAction.iFreeze Then optfreeze.Checked = True
        ' The box is inverted: checked means mass storage is disabled.
        chkdisable.Checked = Not MassStorageEnabled()
        ' Setting Checked here raises CheckedChanged if the value differs; the handler then finds
        ' the box showing the system's state and changes nothing.
        chkreadonly.Checked = MassStorageReadOnly()
    End Sub

    ''' <summary>
    ''' grpdo is enabled only in automatic mode; each radio handler enforces this whichever one
    ''' raises the event.
    ''' </summary>
    Private Sub optauto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optauto.CheckedChanged
        If optauto.Checked = False Then
            grpdo.Enabled = False
        Else
            grpdo.Enabled = True
        End If
    End Sub

    Private Sub optshow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optshow.CheckedChanged
        If optshow.Checked = True Then
            grpdo.Enabled = False
        Else
            grpdo.Enabled = True
        End If
    End Sub

    Private Sub chkdisable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkdisable.CheckedChanged
        Dim chk As Boolean = chkdisable.Checked
        ' A box that shows the system's state (set by Load, or put back below) changes nothing.
        If chk = Not MassStorageEnabled() Then Exit Sub
        If IsAdmin() = True Then
            ' EnableUSB takes "enable", so unchecking the box passes True.
            EnableUSB(chkdisable.Checked = False)
        Else
            MsgBox("Please login as administrator disable USB mass storage.", MsgBoxStyle.Exclamation, "Privilege Required")
            ' Example: storage is enabled and a non-admin ticks the box, so chk is True, the guard
            ' fails and the box is reset to False; the re-raised event then matches the system and
            ' exits.
            chkdisable.Checked = Not chk
        End If
    End Sub

    Private Sub chkreadonly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkreadonly.CheckedChanged
        Dim chk As Boolean = chkreadonly.Checked
        If chk = MassStorageReadOnly() Then Exit Sub
        If IsAdmin() = True Then
            ReadOnlyUSB(chkreadonly.Checked)
        Else
            MsgBox("Please login as administrator disable USB mass storage.", MsgBoxStyle.Exclamation, "Privilege Required")
            ' The same revert as the disable box, which the guard on the re-raised event ends.
            chkreadonly.Checked = Not chk
        End If
    End Sub

End Class
End Namespace
