' Turns a drive into an "immunized" one by putting a folder named Autorun.inf at its root, so no
' file of that name can be created there, and later takes that folder down again. Immunize builds
' the folder and its contents: a readme, a SIG.frz file of eight random hex digits, a
' reserved-name con folder and a hidden SHDIR folder. CancelImmunization checks SIG.frz with
' ValidSigFile, asks the user when the check fails, then hands off to DeleteImmunity. Every entry
' point cuts its argument to the first three characters, so "E:\Data" becomes the root "E:\".
Namespace PrilaRa
Module Immunity
    Public ImmunizedFolderName As String
    Dim i As Integer

    Function Immunize(ByVal Dl As String) As Boolean 'Creating immunity'
        Dl = Microsoft.VisualBasic.Left(Dl, 3)
        On Error GoTo Err
        ' A drive that is already immunized leaves through Exit Function, so the caller gets the
        ' default False, the same as for a failure.
        If (CheckForImmunity(Dl)) Then Exit Function

        Dim Autofol As String = Dl & "Autorun.inf"
        ' A plain Autorun.inf file is removed so a folder of that name can replace it, while an
        ' existing folder is left alone. Its read-only, hidden and system attributes are cleared
        ' first, as the delete is refused on such a file.
        If (DataExists(Autofol)) And (Not (IsDir(Autofol))) Then
            SetAttr(Autofol, vbNormal)
            My.Computer.FileSystem.DeleteFile(Autofol)
        End If
        ' Steps from here run in order, and an error at any one jumps to Err and returns False,
        ' leaving whatever was already made in place.
        MkDir(Autofol)
        MakeReadMe(Autofol)
        MakeSequence(Autofol)
        ' The folder is made through cmd.exe, because con is a reserved device name that MkDir
        ' will not create. DeleteImmunity removes it the same way.
        ShellAndWait("cmd.exe", "/c Mkdir " & Autofol & "\con\\")
        MkDir(Autofol & "\SHDIR")
        SetAttr(Autofol & "\SHDIR", vbReadOnly Or vbHidden Or vbSystem)

        ' The folder's attributes are set last, after all its contents have been written.
        SetAttr(Autofol, vbReadOnly Or vbHidden Or vbSystem)

        Return True
Err:
        Return False
    End Function

    Function CancelImmunization(ByVal Dl As String) As Boolean
        On Error GoTo Err
        Dl = Microsoft.VisualBasic.Left(Dl, 3)
        If ValidSigFile(Dl & "autorun.inf\SIG.frz") = False Then
            Dim MsgResult As MsgBoxResult = MsgBox("The SIG file has been modified." & vbNewLine & "Ralmerex may not be able to De-Immunize it" & vbNewLine & "Do you still want to give a try?" & vbNewLine & "Success isn't guranteed", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo)
            ' If the user answers No, no Return runs, so control falls through to Err and the
            ' function returns False.
            If MsgResult = vbYes Then
                Return DeleteImmunity(Dl)
            End If
        Else
            Return DeleteImmunity(Dl)
        End If
Err:
        Return False
    End Function

    Function CheckForImmunity(ByVal DLetter As String) As Boolean 'Immnuity if it Exists'
        DLetter = Microsoft.VisualBasic.Left(DLetter, 3)
        ' Either SIG.frz or a directory named autorun.inf is enough to count as immunized. A plain
        ' autorun.inf file is not.
        If DataExists(DLetter & "autorun.inf\sig.frz") = True Then
            Return True
        End If
        If DirExists(DLetter & "autorun.inf") = True Then
            Return True
        End If
        Return False
    End Function

    Sub MakeSequence(ByVal FN As String)
        Dim Content As String = CreateRandomSequence()
        My.Computer.FileSystem.WriteAllText(FN & "\SIG.FRZ", Content, False)
        SetAttr(FN & "\sig.frz", vbReadOnly Or vbHidden Or vbSystem)
    End Sub

    Function CreateRandomSequence() As String
        Dim Result As String
        Dim byte7, byte6, byte5, byte4, byte3, byte2, byte1, byte0 As String
        Randomize()
        ' Rnd is below 1, so Int(Rnd * 16) is 0 to 15 and Hex gives a single character "0" to "F".
        ' The result is therefore always eight characters long.
        byte7 = Hex(Int(Rnd() * 16))
        byte6 = Hex(Int(Rnd() * 16))
        byte5 = Hex(Int(Rnd() * 16))
        byte4 = Hex(Int(Rnd() * 16))
        byte3 = Hex(Int(Rnd() * 16))
        byte2 = Hex(Int(Rnd() * 16))
        byte1 = Hex(Int(Rnd() * 16))
        byte0 = Hex(Int(Rnd() * 16))
        Result = byte7 & byte6 & byte5 & byte4 & byte3 & byte2 & byte1 & byte0
        Return Result
    End Function

    Function ValidSigFile(ByVal path As String) As Boolean
        If DataExists(path) = False Then Return False
        Dim Content As String = My.Computer.FileSystem.ReadAllText(path)
        ' Only the length is checked, matching the eight characters that CreateRandomSequence
        ' writes. Any eight characters pass.
        If Len(Content) = 8 Then
            Return True
        Else
            Return False
        End If
    End Function

    Sub MakeReadMe(ByVal FN As String)
        Dim Content As String
        Content = "This Immunized folder has been created By Ralmerex " & My.Application.Info.Version.ToString & " " & vbNewLine & "This can only be removed by same program." & vbNewLine & "CAUTION!!! Don't Remove SIG.frz File!!!!!!!"
        My.Computer.FileSystem.WriteAllText(FN & "\Ralmerex_Readme.txt", Content, False)
    End Sub

    Function DeleteImmunity(ByVal Dl As String) As Boolean
        On Error GoTo Err
        Dl = Microsoft.VisualBasic.Left(Dl, 3)
        Dim A As String
        A = Dl & "autorun.inf" 'NOT MY.COMPUTER.FILESYSTEM.DELETEFILE'
        ' The con folder has to go first, because RmDir at the end only removes an empty
        ' directory.
        ShellAndWait("cmd.exe", "/c rmdir " & A & "\con\\")
        If DirExists(A & "\SHDIR") = True Then
            SetAttr(A & "\SHDIR", vbNormal)
            RmDir(A & "\SHDIR")
        End If

        If DataExists(A & "\Ralmerex_readme.txt") = True Then
            SetAttr(A & "\Ralmerex_readme.txt", vbNormal)
            My.Computer.FileSystem.DeleteFile(A & "\Ralmerex_readme.txt")
        End If

        If DataExists(A & "\Sig.frz") = True Then
            SetAttr(A & "\Sig.frz", vbNormal)
            My.Computer.FileSystem.DeleteFile(A & "\sig.frz")
        End If

        ' If anything other than these three entries is left in the folder, RmDir fails, the Err
        ' branch logs the error and the function returns False.
        SetAttr(A, vbNormal)
        RmDir(A)
        Return True
Err:
        Console.WriteLine("Error Occured: " & Err.Description)
        Return False
    End Function
End Module
End Namespace
