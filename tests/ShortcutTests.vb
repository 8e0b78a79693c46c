Imports System.Text

Public Class ShortcutTests

    ''' <summary>
    ''' A Shell Link file to target: the header, LinkInfo with the local base path, and a Unicode
    ''' icon location with icon index 3.
    ''' </summary>
    Private Function Shortcut(ByVal target As String) As String
        Dim link As String = Path.Combine(Ui.NewFolder(), "link.lnk")
        ' The target path is written in the default ANSI encoding, followed by two null
        ' characters.
        Dim basePath As Byte() = Encoding.Default.GetBytes(target & vbNullChar & vbNullChar)
        Dim icon As String = "shell32.dll"
        Using w As New BinaryWriter(File.Create(link))
            w.Write(&H4C) : w.Write(New Byte(15) {}) : w.Write(&H2 Or &H40 Or &H80)
            w.Write(New Byte(&H38 - &H18 - 1) {}) : w.Write(3) : w.Write(New Byte(&H4C - &H3C - 1) {})
            w.Write(28 + basePath.Length) : w.Write(28) : w.Write(1) : w.Write(0) : w.Write(28) : w.Write(0)
            ' The value written before the path is one less than the size written first. For
            ' example, a 12-byte path gives 40 and then 39.
            w.Write(28 + basePath.Length - 1) : w.Write(basePath)
            ' The icon location is a 16-bit character count followed by UTF-16 bytes: 11 and then
            ' 22 bytes for "shell32.dll".
            w.Write(CShort(icon.Length)) : w.Write(Encoding.Unicode.GetBytes(icon))
        End Using
        Return link
    End Function

    <Fact>
    Public Sub DroppedShortcutOpensItsTarget()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim gif As String = Ui.CopyData("anim.gif", Ui.NewFolder())
                   ' A shortcut to a file opens its target, and the list holds only that file.
                   Ui.Drop(Shortcut(gif))
                   Assert.Equal(gif, Ui.Main().ImagePath)
                   Assert.Equal({gif}, Ui.Entries())

                   Dim folder As String = Ui.NewFolder()
                   Dim png As String = Ui.Png(folder, "a.png", 4, 3)
                   Ui.Drop(Shortcut(folder))
                   ' A shortcut to a folder adds the folder's image to the entries, which stay in
                   ' ordinal order, and opens that image.
                   Assert.Equal({gif, png}.OrderBy(Function(p) p, StringComparer.Ordinal), Ui.Entries())
                   Assert.Equal(png, Ui.Main().ImagePath)
               End Sub)
    End Sub

    <Fact>
    Public Sub IconLocationIsCutAtItsIndex()
        Ui.Run(Sub()
                   Dim target As String = "", icon As String = "", exists As Boolean
                   ' ResolveShortcut hands back target, icon and exists through its arguments; a
                   ' missing target leaves exists False.
                   AppState.Tray.ResolveShortcut(Shortcut("/nowhere/x.png"), target, icon, exists)
                   Assert.Equal("/nowhere/x.png", target)
                   Assert.Equal("shell32.dll", icon)
                   Assert.False(exists)
               End Sub)
    End Sub

End Class
