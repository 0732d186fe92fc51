Public Class frmdrive
    Private Sub frmdrive_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EnableMenu()
    End Sub

    Private Sub frmdrive_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
    ''' The chosen drive gets the scan a drive gets when it is plugged in.
    ''' </summary>
    Private Sub cmdscan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdscan.Click
        If cbodrv.Text.Length = 0 Then
            MsgBox("Please select a drive", MsgBoxStyle.Exclamation, "Oops!")
        Else
            ScanData(cbodrv.Text)
        End If
    End Sub

    Private Sub cmdcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancel.Click
        Me.Close()
    End Sub
End Class
