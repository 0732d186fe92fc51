Imports System.IO
Imports System.Text

''' <summary>
''' Reads and writes an .ini file (a drive's autorun.inf, ZallaNor's Settings.cfg) as Windows'
''' private-profile calls do: section and key names match whatever their case, a value comes back
''' with its surrounding spaces trimmed, and the default answers for a missing file, section or key.
''' </summary>
Public Class ini
    Private iPath As String

    Public Sub New(ByVal path As String)
        iPath = path
    End Sub

    Public Function GetString(ByVal section As String, ByVal key As String, ByVal [default] As String) As String
        Dim lines As List(Of String) = ReadLines()
        Dim i As Integer = FindKey(lines, section, key, Nothing)
        If i < 0 Then Return [default]
        Return Mid(lines(i), InStr(lines(i), "=") + 1).Trim
    End Function

    ''' <summary>
    ''' Replaces the key's value, or adds the key after the last line of its section, or adds the
    ''' section at the end of the file. Other lines stay as they were.
    ''' </summary>
    Public Sub WriteString(ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As List(Of String) = ReadLines()
        Dim last As Integer
        Dim i As Integer = FindKey(lines, section, key, last)
        If i >= 0 Then
            lines(i) = key & "=" & value
        ElseIf last >= 0 Then
            lines.Insert(last + 1, key & "=" & value)
        Else
            lines.Add("[" & section & "]")
            lines.Add(key & "=" & value)
        End If
        File.WriteAllLines(iPath, lines.ToArray, Encoding.Default)
    End Sub

    Private Function ReadLines() As List(Of String)
        Dim lines As New List(Of String)
        If File.Exists(iPath) Then lines.AddRange(File.ReadAllLines(iPath, Encoding.Default))
        Return lines
    End Function

    ''' <summary>
    ''' Returns the line of the key in the section, or -1. last is the section's last non-blank
    ''' line, or -1 when the section is missing.
    ''' </summary>
    Private Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String, ByRef last As Integer) As Integer
        Dim inSection As Boolean = False
        Dim t As String
        last = -1
        For i As Integer = 0 To lines.Count - 1
            t = lines(i).Trim
            If t.StartsWith("[") AndAlso InStr(t, "]") > 0 Then
                inSection = String.Equals(Mid(t, 2, InStr(t, "]") - 2).Trim, section, StringComparison.OrdinalIgnoreCase)
                If inSection Then last = i
            ElseIf inSection AndAlso t.Length > 0 Then
                last = i
                If InStr(t, "=") > 0 AndAlso String.Equals(Left(t, InStr(t, "=") - 1).Trim, key, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function
End Class
