''' <summary>
''' Lets the user pick a non-optical drive and add or remove its immunity through Immunity.Immunize
''' and Immunity.CancelImmunization, with a message box reporting each result. The status label is
''' read again from CheckForImmunity on every selection change and after every button. The label
''' therefore shows the drive's state after the change, not the returned flag. The menu is disabled
''' while the window is open and re-enabled when it closes.
''' </summary>
Public Class frmimmune
    Private Sub frmimmune_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EnableMenu()
    End Sub

    Private Sub frmimmune_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDrive()
        DisableMenu()
        SetIcon(Me)
    End Sub

    Sub LoadDrive()
        For Each c As String In IO.Directory.GetLogicalDrives
            ' Optical drives are left out, as in the unhide window.
            If Not IsOptical(c) Then cbodrv.Items.Add(c)
        Next
    End Sub

    ''' <summary>
    ''' CheckForImmunity is asked again each time instead of a stored flag, so the label follows the
    ''' drive itself.
    ''' </summary>
    Sub ShowStatus()
        If CheckForImmunity(cbodrv.Text) Then
            lblstatus.Text = "Status: Immunized"
        Else
            lblstatus.Text = "Status: Not Immunized"
        End If
    End Sub

    Private Sub cbodrv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbodrv.SelectedIndexChanged
        ShowStatus()
    End Sub

    Private Sub cmdimmune_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdimmune.Click
        If cbodrv.Text.Length = 0 Then
            MsgBox("Please select a drive", MsgBoxStyle.Exclamation, "Oops!")
        ElseIf Immunity.Immunize(cbodrv.Text) Then
            MsgBox("The drive is now immunized", MsgBoxStyle.Information, "Vaccinate Drives")
        Else
            MsgBox("The drive was not immunized", MsgBoxStyle.Exclamation, "Vaccinate Drives")
        End If
        ' The status is refreshed on every branch, including the no-drive warning, so it always
        ' matches the current selection.
        ShowStatus()
    End Sub

    Private Sub cmdremove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdremove.Click
        If cbodrv.Text.Length = 0 Then
            MsgBox("Please select a drive", MsgBoxStyle.Exclamation, "Oops!")
        ElseIf Immunity.CancelImmunization(cbodrv.Text) Then
            MsgBox("The immunity is removed", MsgBoxStyle.Information, "Vaccinate Drives")
        Else
            MsgBox("The immunity was not removed", MsgBoxStyle.Exclamation, "Vaccinate Drives")
        End If
        ShowStatus()
    End Sub

    Private Sub cmdcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancel.Click
        Me.Close()
    End Sub
End Class
