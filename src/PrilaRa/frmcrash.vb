' Crash window that shows a report in a text box and lets the user copy it to the clipboard or
' quit.
Namespace PrilaRa
Public Class frmcrash

    Private Sub cmdexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdexit.Click
        Me.Close()
        End
    End Sub

    Private Sub cmdclip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdclip.Click
        Clipboard.SetText(txtcrash.Text)
        MsgBox("The report is now copied to clipboard", MsgBoxStyle.Information, "")
    End Sub

    Private Sub frmcrash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
