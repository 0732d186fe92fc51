' Computes the MD5 of a file's contents as 32 lowercase hex characters. The two public functions
' give the same result. A missing or locked file throws out of the FileStream constructor, because
' nothing here catches it.
Imports System.IO
Imports System.Security.Cryptography

Namespace PrilaRa
Module modhash

    Function MD5CalcFile(ByVal filepath As String) As String
        Using reader As New System.IO.FileStream(filepath, IO.FileMode.Open, IO.FileAccess.Read)
            Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
                Dim hash() As Byte = md5.ComputeHash(reader)
                Return ByteArrayToString(hash)
            End Using
        End Using
    End Function

    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Dim sb As New System.Text.StringBuilder(arrInput.Length * 2)
        For i As Integer = 0 To arrInput.Length - 1
            ' X2 pads each byte to two digits, so byte 10 becomes "0A", and the ToLower below
            ' turns it into "0a".
            sb.Append(arrInput(i).ToString("X2"))
        Next
        Return sb.ToString().ToLower
    End Function

    Function GetMD5(ByVal filepath As String) As String

        Using reader As New System.IO.FileStream(filepath, IO.FileMode.Open, IO.FileAccess.Read)

            Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider

                Dim hash() As Byte = md5.ComputeHash(reader)

                Return ByteArrayToString(hash).ToLower

            End Using

        End Using

    End Function

End Module
End Namespace
