''' <summary>
''' Tests of dropping files, folders and unreadable files on the tray, of dragging it and of closing
''' it, all run on the program's thread through Ui.Run. Dropping goes through Ui.Drop into
''' TrayForm.LoadDroppedFile, and the results are read from the shared ImageStore list and from
''' fields of MainForm and BigViewForm. Because that list lives on across tests, most tests empty it
''' with Ui.ClearList first. A test that closes the tray reopens it so later tests still find one.
''' </summary>
Public Class TrayTests

    <Fact>
    Public Sub DroppedGifJoinsTheListAndIsOpened()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim gif As String = Ui.CopyData("anim.gif", Ui.NewFolder())
                   Ui.Drop(gif)
                   Dim main As MainForm = Ui.Main()
                   Assert.Equal({gif}, Ui.Entries())
                   Assert.Equal(gif, main.ImagePath)
                   Assert.Equal(3, main.コマ数)
                   Assert.Equal(1.5, main.GifAnimeTime, 3)
                   Dim view As BigViewForm = AppState.BigView
                   ' The view's underscored fields are read directly to see what it recorded for
                   ' the opened file.
                   Assert.Equal({8, 6}, {view._originalWidth, view._originalHeight})
                   Assert.Equal("anim.gif", view._infoText)
                   Assert.Equal(132, view._fileSize)
                   ' A 132-byte file gives the size text "132B", with no conversion to larger
                   ' units.
                   Assert.Equal("132B", view._fileSizeText)
                   Assert.Equal(Path.GetDirectoryName(gif), view._folderName)
                   ' The modified time must match the file's last write time formatted as
                   ' yyyy/MM/dd HH:mm:ss.
                   Assert.Equal(File.GetLastWriteTime(gif).ToString("yyyy/MM/dd HH:mm:ss"), view._modifiedTime)
                   Assert.Equal(New Size(8, 6), AppState.CurrentFrame.Size)
                   Assert.Equal(Color.Red.ToArgb(), AppState.CurrentFrame.GetPixel(0, 0).ToArgb())
                   ' Assert.Same requires the picture box to hold the very Bitmap that
                   ' AppState.CurrentFrame holds, not an equal copy.
                   Assert.Same(AppState.CurrentFrame, main.PictureBox1.Image)
                   Assert.True(view.Visible)
                   Assert.Equal(New Size(8, 6), AppState.Tray.ImageBox.Image.Size)
                   Assert.Same(main.ListContextMenu, main.PictureBox1.ContextMenuStrip)
               End Sub)
    End Sub

    <Fact>
    Public Sub DroppedFolderGivesItsImagesSortedAndOpensTheFirst()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim folder As String = Ui.NewFolder()
                   ' b.png is created before a.png, so the sorted result cannot come from creation
                   ' order; note.doc must be left out.
                   Dim b As String = Ui.Png(folder, "b.png", 4, 3)
                   Dim a As String = Ui.Png(folder, "a.png", 4, 3)
                   File.WriteAllText(Path.Combine(folder, "note.doc"), "x")
                   Ui.Drop(folder)
                   Assert.Equal({a, b}, Ui.Entries())
                   Assert.Equal(a, Ui.Main().ImagePath)
                   ' Dropping a file that is already listed must not add a second entry.
                   Ui.Drop(a)
                   Assert.Equal({a, b}, Ui.Entries())
               End Sub)
    End Sub

    <Fact>
    Public Sub FileThatCannotBeReadIsRefused()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim folder As String = Ui.NewFolder()
                   Dim a As String = Ui.Png(folder, "a.png", 4, 3)
                   ' FileShare.None holds b.png exclusively during the drop, so it cannot be read
                   ' and only a.png is listed.
                   Using New FileStream(Ui.Png(folder, "b.png", 4, 3), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                       Ui.Drop(folder)
                   End Using
                   Assert.Equal({a}, Ui.Entries())
               End Sub)
    End Sub

    <Fact>
    Public Sub OtherFilesAreNotLoaded()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim other As String = Path.Combine(Ui.NewFolder(), "note.doc")
                   File.WriteAllText(other, "x")
                   Ui.Drop(other)
                   ' A count of zero shows that nothing was added for the non-image file.
                   Assert.Equal(0, ImageStore.iListFilesVolume)
                   Assert.NotEqual(other, Ui.Main().ImagePath)
               End Sub)
    End Sub

    <Fact>
    Public Sub DraggingKeepsTheTrayInsideTheWorkingArea()
        Ui.Run(Sub()
                   Dim tray As TrayForm = AppState.Tray
                   ' The press at (10,10) followed by a move to (30,25) must put the tray at the
                   ' position it computes in _formLeft and _formTop.
                   Ui.Handle(tray, "ImageBox_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                   Ui.Handle(tray, "ImageBox_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 30, 25, 0))
                   Assert.Equal(New Point(tray._formLeft, tray._formTop), tray.Location)
                   ' A move far to the left is clamped at 0, and the move to 5000 below is clamped
                   ' at _screenWidth minus the tray's width.
                   Ui.Handle(tray, "ImageBox_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, -5000, 10, 0))
                   Assert.Equal(0, tray.Left)
                   Ui.Handle(tray, "ImageBox_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 5000, 10, 0))
                   Assert.Equal(tray._screenWidth - tray.Width, tray.Left)
               End Sub)
    End Sub

    <Fact>
    Public Sub CloseButtonClosesTheTray()
        Ui.Run(Sub()
                   AppState.Tray.CloseButton.PerformClick()
                   Assert.False(AppState.ShowTray)
                   Assert.True(AppState.Tray.IsDisposed)
                   ' A fresh tray is shown, because later tests share AppState.Tray and need one
                   ' that is open.
                   Ui.ReopenTray()
               End Sub)
    End Sub

End Class
