Public Class frmabout
    Private Sub frmabout_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EnableMenu()
    End Sub

    Private Sub frmabout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DisableMenu()
        SetIcon(Me)
        With App()
            Me.Text = "About " & .Title
            lbltitle.Text = .Title
            lblversion.Text = "Version " & .Version
            lbldesc.Text = .Description
            lblcopy.Text = .Copyright
        End With
    End Sub

    Private Sub cmdok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdok.Click
        Me.Close()
    End Sub
End Class
