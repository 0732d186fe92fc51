Namespace PrilaRa
''' <summary>
''' Shows the files found on a drive and fixes them with Delete or Freeze in place of the configured
''' action, or leaves them with Cancel.
''' </summary>
Public Class frmdialog
    Private sDrive As String
    ''' <summary>
    ''' The caller's collection itself is kept, and FixWith hands this same collection to FixFile,
    ''' not the list box's copies.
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
    ''' Set this before Delete or Freeze is clicked, because FixWith passes it to ClearAutorun and
    ''' UnhideAllFilesAndFolder.
    ''' </summary>
    Public Property CurrentDrive() As String
        Get
            Return sDrive
        End Get
        Set(ByVal Value As String)
            sDrive = Value
        End Set
    End Property

    ''' <summary>
    ''' Does what ScanData's automatic branch does for the drive, with the action chosen here in
    ''' place of the configured one for this list only.
    ''' </summary>
    Private Sub FixWith(ByVal act As iAction)
        Dim prevAction As iAction = cAction
        cAction = act
        ' The Finally restores the previous action even when a step throws, so the choice made
        ' here never outlives this list.
        Try
            ClearAutorun(sDrive)
            ' This starts False, goes to FixFile, and then goes to UnhideAllFilesAndFolder when
            ' ForceAction is set.
            Dim nofldfix As Boolean
            FixFile(sFiles, nofldfix)
            If ForceAction Then UnhideAllFilesAndFolder(sDrive, nofldfix)
        Finally
            cAction = prevAction
        End Try
        ' The dialog closes only when the fix returns without throwing.
        Me.Close()
    End Sub

    Private Sub cmddelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmddelete.Click
        FixWith(iAction.iDelete)
    End Sub

    Private Sub cmdfreeze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdfreeze.Click
        FixWith(iAction.iFreeze)
    End Sub

    Private Sub cmdcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancel.Click
        Me.Close()
    End Sub
End Class
End Namespace
