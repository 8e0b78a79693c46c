' Shares the current path and whether it is an image file or a folder; TrayForm sets all three on
' a drop.
Option Explicit On
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.runtime.Serialization.Formatters.Binary


Module FileState

    Public CurrentPath As String
    Public IsImageFile As Boolean = False
    Public IsFolder As Boolean = False

End Module
