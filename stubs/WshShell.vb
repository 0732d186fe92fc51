' Stand-in for Windows Script Host's WScript.Shell, which Windows gives through COM. Off Windows,
' CreateObject("WScript.Shell") makes this class. It holds only what the programs call:
' CreateShortcut(path).TargetPath, read from the .lnk file as the Shell Link format lays it out.
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(ByVal path As String) As WshShortcut
        Return New WshShortcut(path)
    End Function
End Class

Public Class WshShortcut
    Public ReadOnly TargetPath As String = ""

    Public Sub New(ByVal path As String)
        If Not IO.File.Exists(path) Then Exit Sub
        Dim data() As Byte = IO.File.ReadAllBytes(path)
        ' A 76-byte header, then the target's ID list when LinkFlags bit 0 is set, then the
        ' LinkInfo block when bit 1 is set.
        If data.Length < &H4C OrElse BitConverter.ToUInt32(data, 0) <> &H4C Then Exit Sub
        Dim flags As UInteger = BitConverter.ToUInt32(data, 20)
        Dim pos As Integer = &H4C
        If (flags And 1) <> 0 Then pos += 2 + BitConverter.ToUInt16(data, pos)
        If (flags And 2) = 0 Then Exit Sub
        ' Only a block with VolumeIDAndLocalBasePath names a local target: LocalBasePath and
        ' CommonPathSuffix, each at an offset counted from the block's start.
        If (BitConverter.ToUInt32(data, pos + 8) And 1) = 0 Then Exit Sub
        TargetPath = AnsiString(data, pos + BitConverter.ToUInt32(data, pos + 16)) & AnsiString(data, pos + BitConverter.ToUInt32(data, pos + 24))
    End Sub

    Private Shared Function AnsiString(ByVal data() As Byte, ByVal start As Integer) As String
        Dim last As Integer = Array.IndexOf(data, CByte(0), start)
        If last < 0 Then last = data.Length
        Return Text.Encoding.Default.GetString(data, start, last - start)
    End Function
End Class
