Namespace ZallaNor
Public Class frmdialog
    ''' <summary>
    ''' The caller's collection is kept so FixWith can pass it to FixFile, and the list box only
    ''' shows its items for review.
    ''' </summary>
    Private sFiles As Collection

    Private Sub frmdialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetIcon(Me)
    End Sub

    Public Sub GetFile(ByVal files As Collection)
        sFiles = files
        lstfiles.Items.Clear()
        For Each f As String In files
            lstfiles.Items.Add(f)
        Next
    End Sub

    ''' <summary>
    ''' FixFile runs with the action chosen here in place of the configured one, for this list only.
    ''' </summary>
    Private Sub FixWith(ByVal act As iAction)
        ' cAction is shared program state: it is swapped for the button's action and restored in
        ' Finally, so a throwing FixFile cannot leave Delete or Freeze as the configured action.
        Dim prevAction As iAction = cAction
        cAction = act
        Try
            FixFile(sFiles)
        Finally
            cAction = prevAction
        End Try
        ' The dialog closes only after a normal return.
        Me.Close()
    End Sub

    Private Sub cmddelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmddelete.Click
        FixWith(iAction.iDelete)
    End Sub

    Private Sub cmdfreeze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdfreeze.Click
        FixWith(iAction.iFreeze)
    End Sub

    ''' <summary>
    ''' Cancel closes without running FixFile or touching cAction.
    ''' </summary>
    Private Sub cmdcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancel.Click
        Me.Close()
    End Sub
End Class
End Namespace
