' Makes a drive resistant to autorun files by replacing any "autorun.inf" file in its root with a
' folder of that name, and can later undo this. Immunize creates the folder, fills it with a
' readme, a SIG.FRZ signature file and a DNA_Dir subfolder, and then marks it read-only, hidden
' and system. CheckForImmunity detects the folder, and CancelImmunization checks the signature
' before calling DeleteImmunity to remove the contents and then the folder. Each public entry
' point cuts its argument to the first three characters, so any path on the drive selects its
' root.
Namespace ZallaNor
Module Immunity

    Dim i As Integer
    Public ImmunizedFolderName As String
    Public Function Immunize(ByVal Dl As String) As Boolean
        ' Left keeps the drive root, so "E:\Data\x" becomes "E:\"; every built path assumes this
        ' trailing backslash.
        Dl = Microsoft.VisualBasic.Left(Dl, 3)
        If CheckForImmunity(Dl) Then
            ' Exit Function returns the default False, so callers get False for an already
            ' immunized drive and True only after a new immunization.
            Exit Function
        End If
        Dim ai As String = Dl & "Autorun.inf"
        ' A plain autorun.inf file is deleted so a folder of the same name can be created in its
        ' place. Its attributes are cleared first, as the delete is refused on a read-only file.
        If DataExists(ai) And Not IsDir(ai) Then
            SetAttr(ai, FileAttribute.Normal)
            My.Computer.FileSystem.DeleteFile(ai)
        End If
        MkDir(ai)
        MakeReadMe(ai)
            MakeSequence(ai)
        MkDir(ai & "\DNA_Dir")

        ' The attributes are set last, after the contents have been written into the folder.
        SetAttr(ai, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)
        Return True
    End Function
    Public Function CancelImmunization(ByVal Dl As String) As Boolean
        Dl = Microsoft.VisualBasic.Left(Dl, 3)
        Dim MsgResult As MsgBoxResult
        ' Only the length of SIG.frz is checked, so any 13-character content passes.
        If Not ValidSigFile(Dl & "autorun.inf\SIG.frz") Then
            MsgResult = MsgBox("The SIG file has been modified." & vbCrLf & "Ralmerex may not be able to DE-Immunize it" & vbCrLf & "Do you still want to give a try?" & vbCrLf & "Success isn't guranteed", MsgBoxStyle.Exclamation + vbYesNo)
            If MsgResult = MsgBoxResult.Yes Then
                ' Answering No falls through to the end and returns the default False.
                Return DeleteImmunity(Dl)
            End If
        Else
            Return DeleteImmunity(Dl)
        End If

    End Function
    Public Function CheckForImmunity(ByVal DLetter As String) As Boolean
        DLetter = Microsoft.VisualBasic.Left(DLetter, 3)
        ' A directory named autorun.inf or the presence of its sig.frz counts as immune; otherwise
        ' the default False is returned.
        If IsDir(DLetter & "autorun.inf") Then
            Return True
        End If
        If DataExists(DLetter & "autorun.inf\sig.frz") Then
            Return True
        End If

    End Function
    Sub MakeSequence(ByVal FN As String)
        Dim sequence As String = CreateRandomSequence()
        My.Computer.FileSystem.WriteAllText(FN & "\SIG.FRZ", sequence, False)
        ' Attributes are applied after WriteAllText, since a read-only file could not be
        ' overwritten.
        SetAttr(FN & "\sig.frz", FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)
    End Sub
    Function CreateRandomSequence() As String
        ' The array holds seven slots but only indices 0 to 5 are filled, matching Int(Rnd() * 6),
        ' which yields 0 to 5.
        Dim T(6) As String
        T(0) = "A"
        T(1) = "B"
        T(2) = "C"
        T(3) = "D"
        T(4) = "E"
        T(5) = "F"
        Dim n1, n2, n3, n4 As Long
        Dim number As Long
        Randomize()
        n1 = Int(Rnd() * 6)
        n2 = Int(Rnd() * 6)
        n3 = Int(Rnd() * 6)
        n4 = Int(Rnd() * 6)
        number = Int(Rnd() * 100000000)
        ' Four letters, a dash and eight zero-padded digits always give 13 characters, the length
        ' ValidSigFile expects; for example indices 0,3,5,1 and number 42 give "ADFB-00000042".
        Return T(n1) & T(n2) & T(n3) & T(n4) & "-" & Format(number, "00000000")
    End Function
    Function ValidSigFile(ByVal path As String) As Boolean
        If Not DataExists(path) Then Return False

        Dim str As String = My.Computer.FileSystem.ReadAllText(path)
        If Len(str) = 13 Then
            Return True
        Else
            Return False
        End If
    End Function
    Sub MakeReadMe(ByVal FN As String)
        Dim c As String
        c = "This Immunized folder has been created By Ralmerex " & My.Application.Info.Version.ToString() & " " & vbCrLf & "This can only be removed by same program." & vbCrLf & "CAUTION!!! Don't Remove SIG.frz File!!!!!!!"
        My.Computer.FileSystem.WriteAllText(FN & "\Ralmerex_Readme.txt", c, False)
    End Sub
    Public Function DeleteImmunity(ByVal Dl As String) As Boolean
        ' Any failure jumps to l0 and returns False, leaving whatever was already removed gone; a
        ' missing DNA_Dir fails at once, before anything else is deleted.
        On Error GoTo l0
        Dl = Microsoft.VisualBasic.Left(Dl, 3)
        Dim ai As String = Dl & "autorun.inf"
        SetAttr(ai & "\DNA_Dir", FileAttribute.Normal)
        RmDir(ai & "\DNA_Dir")
        If DataExists(ai & "\Ralmerex_readme.txt") Then
            SetAttr(ai & "\Ralmerex_readme.txt", FileAttribute.Normal)
            My.Computer.FileSystem.DeleteFile(ai & "\Ralmerex_readme.txt")
        End If
        If DataExists(ai & "\Sig.frz") Then
            SetAttr(ai & "\Sig.frz", FileAttribute.Normal)
            My.Computer.FileSystem.DeleteFile(ai & "\sig.frz")
        End If
        ' RmDir only removes an empty folder, so the contents go first and the folder's attributes
        ' are cleared just before it is removed.
        SetAttr(ai, FileAttribute.Normal)
        RmDir(ai)
        Return True
l0:

        Console.WriteLine("Error Occured: " & Err.Description)
        Return False
    End Function
End Module
End Namespace
