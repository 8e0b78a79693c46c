''' <summary>
''' Tests that drive MainForm's menu items and screen list on the program's own thread through
''' Ui.Run and check the effect on the shared AppState.BigView and monitor fields. Each test sets a
''' menu item's Checked state before clicking it, so that the result does not depend on what an
''' earlier test left behind. The save test also answers the modal save dialog with Ui.WhenShown.
''' </summary>
Public Class MainFormTests

    <Fact>
    Public Sub BigViewMenuItemShowsAndHidesTheBigView()
        Ui.Run(Sub()
                   Dim main As MainForm = Ui.Main()
                   ' Starting from Checked = True makes the first click the hiding step and the
                   ' second click the showing step.
                   main.BigViewMenuItem.Checked = True
                   main.BigViewMenuItem.PerformClick()
                   Assert.False(AppState.BigView.Visible)
                   Assert.False(AppState.BigView.RefreshTimer.Enabled)
                   main.BigViewMenuItem.PerformClick()
                   Assert.True(AppState.BigView.Visible)
                   Assert.Equal(FormWindowState.Normal, AppState.BigView.WindowState)
                   Assert.True(AppState.BigView.RefreshTimer.Enabled)
                   ' Opacity is a Double, so it is compared to two decimal places rather than
                   ' exactly.
                   Assert.Equal(1.0, AppState.BigView.Opacity, 2)
               End Sub)
    End Sub

    <Fact>
    Public Sub AdjustFormSizeHFitsTheBigViewToTheImage()
        Ui.Run(Sub()
                   Dim main As MainForm = Ui.Main()
                   main.AdjustFormSizeH.Checked = False
                   Ui.Drop(Ui.Png(Ui.NewFolder(), "a.png", 200, 150))
                   ' The view starts at 300x300 so the fit has to shrink it to the 200x150 image.
                   AppState.BigView.ClientSize = New Size(300, 300)
                   main.AdjustFormSizeH.PerformClick()
                   Assert.Equal(New Size(200, 150), AppState.BigView.ClientSize)
                   ' The item is unchecked again so later tests start with fitting off.
                   main.AdjustFormSizeH.Checked = False
               End Sub)
    End Sub

    <Fact>
    Public Sub ScreenListKeepsTheBigViewOnTheChosenScreen()
        Ui.Run(Sub()
                   Dim main As MainForm = Ui.Main()
                   Dim area As Rectangle = Screen.AllScreens(0).WorkingArea
                   ' Zeroing the width first means the check below passes only if the handler
                   ' rewrites the bounds from screen 0.
                   AppState.MonitorWidth = 0
                   main.ScreenList.SelectedIndex = 0
                   ' The private handler is called by reflection, so the test does not rely on the
                   ' change event firing.
                   Ui.Handle(main, "ScreenList_SelectedIndexChanged")
                   Assert.Equal(0, AppState.MonitorIndex)
                   Assert.Equal({area.X, area.Width, area.Y, area.Height}, {AppState.MonitorLeft, AppState.MonitorWidth, AppState.MonitorTop, AppState.MonitorHeight})
                   main.BigViewMenuItem.Checked = True
                   AppState.BigView.Location = New Point(area.Right + 500, area.Bottom + 500)
                   ' The view is pulled back so its right and bottom edges meet the working area's
                   ' edges. For example, a 1920x1040 area at the origin and a 400x300 view give
                   ' (1520, 740).
                   Assert.Equal(New Point(area.Right - AppState.BigView.Width, area.Bottom - AppState.BigView.Height), AppState.BigView.Location)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveItemWritesTheListToTheChosenFile()
        Ui.Run(Sub()
                   Ui.ClearList()
                   Dim folder As String = Ui.NewFolder()
                   Ui.Png(folder, "a.png", 4, 3)
                   Ui.Png(folder, "b.png", 4, 3)
                   Ui.Drop(folder)
                   Dim listFile As String = Path.Combine(folder, "saved.dat")
                   ' The handler must be registered before the click, because the save dialog runs
                   ' a modal loop and only this timer can act inside it.
                   Ui.WhenShown(Of Form)(Sub(dialog)
                                             Dim fileName As Control = dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = AppState.ItemListFile)
                                             fileName.Text = listFile
                                             CType(dialog.AcceptButton, Button).PerformClick()
                                         End Sub)
                   Ui.Main().SaveListItem.PerformClick()
                   Dim lines As String() = File.ReadAllLines(listFile, Text.Encoding.Unicode)
                   ' The file is read as UTF-16. After its first four lines, it must hold each
                   ' list entry in order, followed by an END line.
                   Assert.Equal(Ui.Entries().Concat({"END"}), lines.Skip(4))
               End Sub)
    End Sub

End Class
