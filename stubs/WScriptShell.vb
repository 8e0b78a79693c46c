' Stand-in for Windows Script Host's WScript.Shell, which this machine does not have: only the
' shortcut reading that TrayForm.ResolveShortcut uses, read for real from the .lnk file (the Shell
' Link format, little-endian). CreateObject("WScript.Shell") finds it by its ProgId.
Imports System.IO
Imports System.Text

<Runtime.InteropServices.ProgId("WScript.Shell")> _
Public Class WScriptShell

    Public Function CreateShortcut(ByVal path As String) As WshShortcut
        Return New WshShortcut(path)
    End Function

End Class

Public Class WshShortcut

    Private _targetPath As String = ""
    Private _iconLocation As String = ""

    Public Sub New(ByVal path As String)
        Using reader As New BinaryReader(File.OpenRead(path))
            reader.BaseStream.Position = &H14
            Dim flags As Integer = reader.ReadInt32()
            reader.BaseStream.Position = &H38
            Dim iconIndex As Integer = reader.ReadInt32()
            reader.BaseStream.Position = &H4C
            If (flags And &H1) <> 0 Then
                Dim idListSize As Integer = reader.ReadUInt16()
                reader.BaseStream.Seek(idListSize, SeekOrigin.Current)
            End If
            If (flags And &H2) <> 0 Then
                Dim linkInfoSize As Integer = reader.ReadInt32()
                reader.BaseStream.Seek(-4, SeekOrigin.Current)
                Dim info As Byte() = reader.ReadBytes(linkInfoSize)
                ' LinkInfoFlags bit 1: the local base path is there; the suffix follows it.
                If (BitConverter.ToInt32(info, 8) And &H1) <> 0 Then
                    _targetPath = CString(info, BitConverter.ToInt32(info, 16)) & CString(info, BitConverter.ToInt32(info, 24))
                End If
            End If
            ' Name, relative path, working dir, arguments, icon location: flags 0x4 to 0x40.
            For bit As Integer = 2 To 6
                If (flags And (1 << bit)) = 0 Then Continue For
                Dim count As Integer = reader.ReadUInt16()
                Dim text As String
                If (flags And &H80) <> 0 Then
                    text = Encoding.Unicode.GetString(reader.ReadBytes(count * 2))
                Else
                    text = Encoding.Default.GetString(reader.ReadBytes(count))
                End If
                If bit = 6 Then _iconLocation = text
            Next
            _iconLocation = _iconLocation & "," & iconIndex
        End Using
    End Sub

    ''' <summary>
    ''' A NUL-terminated string in the system code page at offset in data.
    ''' </summary>
    Private Shared Function CString(ByVal data As Byte(), ByVal offset As Integer) As String
        Dim last As Integer = Array.IndexOf(data, CByte(0), offset)
        Return Encoding.Default.GetString(data, offset, last - offset)
    End Function

    Public ReadOnly Property TargetPath As String
        Get
            Return _targetPath
        End Get
    End Property

    Public ReadOnly Property IconLocation As String
        Get
            Return _iconLocation
        End Get
    End Property

End Class
