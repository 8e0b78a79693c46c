Imports System.Text

Public Class ImageListTests

    ''' <summary>
    ''' The first line a list file must start with; a file with another first line loads nothing.
    ''' </summary>
    Private Const Title As String = "Viewer用画像一覧リスト"

    Private Function ListFile(ByVal listPath As String, ByVal ParamArray entries As String()) As String
        ' Writes the layout the loader reads, in UTF-16: the title, an info line, the entry count
        ' twice, the entries, then END.
        File.WriteAllLines(listPath, {Title, "info", CStr(entries.Length), CStr(entries.Length)}.Concat(entries).Concat({"END"}), Encoding.Unicode)
        Return listPath
    End Function

    Private Function Load(ByVal listPath As String, Optional ByVal form As ImageListForm = Nothing) As String()
        ' The shared list form is used unless a fresh one is passed in.
        form = If(form, AppState.ListForm)
        form._listFilePath = listPath
        ' A cancel left set earlier would otherwise stop the load.
        form._cancelRequested = False
        form.AppendList()
        Return Ui.Entries()
    End Function

    <Fact>
    Public Sub DroppedListIsLoadedByTheMainFormsTimer()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim folder As String = Ui.NewFolder()
                   Dim c As String = Ui.Png(folder, "c.png", 4, 3)
                   Dim a As String = Ui.Png(folder, "a.png", 4, 3)
                   ' The missing file and the second c are there to show that neither is stored.
                   Dim list As String = ListFile(Path.Combine(folder, "list.dat"), c, Path.Combine(folder, "gone.png"), a, c)
                   Ui.Main().PictureBox1.ContextMenuStrip = Nothing
                   ' ListTimer_Tick clears this flag before loading, so the load still runs.
                   AppState.ListForm._cancelRequested = True
                   ' Dropping the list closes the tray and leaves the load to MainForm's one-shot
                   ' ListTimer, hence the wait for entries.
                   Ui.Drop(list)
                   Assert.True(AppState.Tray.IsDisposed)
                   Ui.WaitFor(Function() ImageStore.iListFilesVolume > 0)
                   ' The entries keep the list's order here; the missing file and the duplicate c
                   ' are left out.
                   Assert.Equal({c, a}, Ui.Entries())
                   ' The tick opens the first entry, c.
                   Assert.Equal(c, Ui.Main().ImagePath)
                   Assert.Same(Ui.Main().ListContextMenu, Ui.Main().PictureBox1.ContextMenuStrip)
                   ' The drop disposed the tray, so it is opened again for later checks.
                   Ui.ReopenTray()
               End Sub)
    End Sub

    <Fact>
    Public Sub AppendedListIsSortedInAmongTheOld()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim folder As String = Ui.NewFolder()
                   Dim a As String = Ui.Png(folder, "a.png", 4, 3)
                   Dim d As String = Ui.Png(folder, "d.png", 4, 3)
                   ' The folder drop stores a and d; b and c are made after it, so they can come
                   ' only from the list.
                   Ui.Drop(folder)
                   Dim b As String = Ui.Png(folder, "b.png", 4, 3)
                   Dim c As String = Ui.Png(folder, "c.png", 4, 3)
                   ' The list's c, d and b are sorted in among a and d, and d, already stored, is
                   ' refused.
                   Assert.Equal({a, b, c, d}, Load(ListFile(Path.Combine(folder, "list.txt"), c, d, b)))
                   ' A count of one adds nothing and keeps the old entries.
                   Assert.Equal({a, b, c, d}, Load(ListFile(Path.Combine(folder, "one.txt"), Ui.Png(folder, "e.png", 4, 3))))
               End Sub)
    End Sub

    <Fact>
    Public Sub SavedListLoadsBackAndTooShortAListIsNotWritten()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim folder As String = Ui.NewFolder()
                   Dim b As String = Ui.Png(folder, "b.png", 4, 3)
                   Dim a As String = Ui.Png(folder, "a.png", 4, 3)
                   ' Dropping the folder stores b and a in ordinal order, a first.
                   Ui.Drop(folder)
                   Dim saved As String = Path.Combine(folder, "saved.dat")
                   AppState.ListForm._listFilePath = saved
                   AppState.ListForm.SaveList()
                   Ui.ClearList()
                   Assert.Equal({a, b}, Load(saved))

                   Ui.ClearList()
                   Ui.Drop(a)
                   Dim oneEntry As String = Path.Combine(folder, "single.dat")
                   AppState.ListForm._listFilePath = oneEntry
                   AppState.ListForm.SaveList()
                   ' A single stored entry is not enough for SaveList to write the file.
                   Assert.False(File.Exists(oneEntry))
               End Sub)
    End Sub

    <Fact>
    Public Sub ForceQuitStopsTheLoad()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim folder As String = Ui.NewFolder()
                   Dim form As New ImageListForm()
                   form._listFilePath = ListFile(Path.Combine(folder, "list.dat"), Ui.Png(folder, "a.png", 4, 3), Ui.Png(folder, "b.png", 4, 3))
                   ' The force-quit click comes before the load, on a form of its own, and
                   ' LoadList is called directly, so the cancel it sets is not cleared.
                   Ui.Handle(form, "ForceQuitButton_Click")
                   form.LoadList()
                   Assert.Empty(Ui.Entries())
               End Sub)
    End Sub

    <Fact>
    Public Sub FileWithoutTheTitleLoadsNothing()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim folder As String = Ui.NewFolder()
                   Dim a As String = Ui.Png(folder, "a.png", 4, 3)
                   Dim list As String = Path.Combine(folder, "list.dat")
                   ' The entries are readable files, so only the title keeps them out.
                   File.WriteAllLines(list, {"another title", "info", "2", "2", a, a, "END"}, Encoding.Unicode)
                   Assert.Empty(Load(list))
               End Sub)
    End Sub

    <Fact>
    Public Sub PrefixedEntryTakesTheDriveChosenInTheDriveChooser()
        Ui.Run(Sub()
                   Dim folder As String = Ui.NewFolder()
                   Dim a As String = Ui.Png(folder, "a.png", 4, 3)
                   Dim b As String = Ui.Png(folder, "b.png", 4, 3)
                   ' A list read from a relative path gives its first letter as the drive, where
                   ' the prefixed entry is missing, so the chooser is asked.
                   Environment.CurrentDirectory = folder
                   ' XYZ replaces a's first character, so the entry is found only when the chosen
                   ' drive's first character is put back in place of the prefix.
                   ListFile(Path.Combine(folder, "list.dat"), "XYZ" & Mid(a, 2), b)
                   Dim listed As String() = Nothing
                   Ui.WhenShown(Of DriveSelectionForm)(Sub(chooser)
                                                           listed = chooser.DriveList.Items.Cast(Of String)().ToArray()
                                                           ' Choosing the drive named "/" makes the prefixed
                                                           ' entry a again.
                                                           chooser.DriveList.SelectedIndex = Array.IndexOf(listed, "/")
                                                           chooser.DecideButton.PerformClick()
                                                       End Sub)
                   Ui.ClearList()
                   Assert.Equal({a, b}, Load("list.dat", New ImageListForm()))
                   ' The chooser lists every drive by name.
                   Assert.Equal(IO.DriveInfo.GetDrives().Select(Function(drive) drive.Name), listed)

                   ' Cancelling leaves the prefix unreplaced, so the entry stays missing and only
                   ' b is stored.
                   Ui.WhenShown(Of DriveSelectionForm)(Sub(chooser) chooser.CancelButton.PerformClick())
                   Ui.ClearList()
                   Assert.Equal({b}, Load("list.dat", New ImageListForm()))
               End Sub)
    End Sub

End Class
