''' <summary>
''' Lets the user choose a non-optical drive, lists the hidden top-level folders and files in its
''' root, and clears the attributes of the selected entries. Loading calls DisableMenu, and closing
''' or leaving the form calls EnableMenu. ListData fills lvfiles, storing each item's full path in
''' sub-item 1, which cmdunhide_Click reads back.
''' </summary>
Public Class frmunhide
    Dim ls As ListViewItem
    Private Sub frmunhide_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EnableMenu()
    End Sub

    Private Sub frmunhide_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        EnableMenu()
    End Sub

    Private Sub frmunhide_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDrive()
        DisableMenu()
        SetIcon(Me)
    End Sub

    Sub LoadDrive()
        Dim allDrives As String() = ListAllDrives()
        For Each c As String In allDrives
            If Not IsOptical(c) Then
                cbodrv.Items.Add(c)
            End If
        Next
    End Sub
    Function ListAllDrives() As String()
        Return IO.Directory.GetLogicalDrives
    End Function
    Sub ListData(ByVal drive As String)
        lvfiles.Items.Clear()
        ' A drive letter with no ready media fails this check, so the list stays empty.
        If Not My.Computer.FileSystem.DirectoryExists(drive) Then
            MsgBox("Media not exists!", MsgBoxStyle.Exclamation, "Oops!")
            Exit Sub
        End If
        Dim fn As String
        For Each fn In My.Computer.FileSystem.GetDirectories(drive, FileIO.SearchOption.SearchTopLevelOnly, "*.*")
            If HiddenData(fn) Then
                ' Folders use image index 1 and files index 0.
                ls = lvfiles.Items.Add(GetFileName(fn), 1)
                ls.SubItems.Add(fn)
            End If
        Next
        For Each fn In My.Computer.FileSystem.GetFiles(drive, FileIO.SearchOption.SearchTopLevelOnly, "*.*")
            If HiddenData(fn) Then
                ls = lvfiles.Items.Add(GetFileName(fn), 0)
                ls.SubItems.Add(fn)
            End If
        Next
    End Sub

    Private Sub lvfiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvfiles.SelectedIndexChanged

    End Sub

    Private Sub cmdscan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdscan.Click
        ListData(cbodrv.Text)
    End Sub

    Private Sub cmdcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancel.Click
        Me.Close()
    End Sub

    Private Sub cmdunhide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdunhide.Click
        If lvfiles.SelectedItems.Count = 0 Then
            MsgBox("Please select items", MsgBoxStyle.Exclamation, "Oops!")
        Else
            For i As Integer = 0 To lvfiles.SelectedItems.Count - 1
                ls = lvfiles.SelectedItems(i)
                Try
                    ' Setting Normal clears hidden, system and read-only together; a failure on
                    ' one item is ignored so the remaining selections are still processed.
                    SetAttr(ls.SubItems(1).Text, FileAttribute.Normal)
                Catch ex As Exception

                End Try

            Next
            ' The drive is rescanned so the list reflects the changed attributes.
            ListData(cbodrv.Text)
            MsgBox("Unhide Complete", MsgBoxStyle.Information, "Oops!")
        End If
    End Sub
End Class
