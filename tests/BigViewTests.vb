Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Drives the big view through its handlers, called by name, and reads what it shows;
''' AppState.BigView is shared by all of these checks, so some put shared settings back at their
''' end.
''' </summary>
Public Class BigViewTests

    Private ReadOnly Property View As BigViewForm
        Get
            Return AppState.BigView
        End Get
    End Property

    ''' <summary>
    ''' Opens the three-frame GIF (red 0.3 s, lime 0.5 s, blue 0.7 s) at normal quality, in a view
    ''' already faded in, so that the fade does not eat into the first frame.
    ''' </summary>
    Private Sub OpenGif()
        ' Index 1 picks InterpolationMode.Default in MainForm.QualityModes, the normal setting.
        AppState.QualityIndex = 1
        ' Checking the item now shows and fades in the view; the drop then finds the item checked,
        ' so it only restores the view and restarts its timer.
        Ui.Main().BigViewMenuItem.Checked = True
        Ui.Drop(Ui.CopyData("anim.gif", Ui.NewFolder()))
    End Sub

    ''' <summary>
    ''' Waits ms, then lets the big view's timer tick once; gives the frame it then shows.
    ''' </summary>
    Private Function TickAfter(ByVal ms As Integer) As Color
        Thread.Sleep(ms)
        ' The tick handler is run by name, so the time counted is about ms plus whatever passed
        ' since the previous tick.
        Ui.Handle(View, "RefreshTimer_Tick")
        ' Colours are compared by ARGB value, so a named colour and a pixel read back can match.
        Return Color.FromArgb(CType(View.ImageView.Image, Bitmap).GetPixel(0, 0).ToArgb())
    End Function

    Private Function InfoLevel() As Integer
        ' _infoLevel is private, so it is read by reflection.
        Return CInt(GetType(BigViewForm).GetField("_infoLevel", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(View))
    End Function

    <Fact>
    Public Sub FramesFollowTheirDelaysAndWrap()
        Ui.Run(Sub()
                   OpenGif()
                   ' The delays are 300, 500 and 700 ms; after about 150 ms red's 300 ms has not
                   ' passed, so red stays.
                   Assert.Equal(Color.Red.ToArgb(), TickAfter(150).ToArgb())
                   ' The images shown now are kept so they can be checked after ShowFrame replaces
                   ' and disposes them; a disposed GDI+ image throws ArgumentException when its
                   ' size is read.
                   Dim shown As Image = View.ImageView.Image
                   Dim current As Image = AppState.CurrentFrame
                   ' About 350 ms in all passes red's 300 ms; 50 ms is carried over and lime
                   ' shows.
                   Assert.Equal(Color.Lime.ToArgb(), TickAfter(200).ToArgb())
                   ' The frames replaced are released.
                   Assert.Throws(Of ArgumentException)(Function() shown.Width)
                   Assert.Throws(Of ArgumentException)(Function() current.Width)
                   ' 50 + 500 reaches lime's 500 ms delay with 50 ms left, so blue shows.
                   Assert.Equal(Color.Blue.ToArgb(), TickAfter(500).ToArgb())
                   ' 50 + 700 passes blue's 700 ms, and the frame index wraps from 2 to 0, back to
                   ' red.
                   Assert.Equal(Color.Red.ToArgb(), TickAfter(700).ToArgb())
               End Sub)
    End Sub

    <Fact>
    Public Sub PauseButtonStopsAndRestartsTheFrames()
        Ui.Run(Sub()
                   OpenGif()
                   View.RefreshTimer.Enabled = True
                   View.PauseButton.Visible = True
                   ' Pausing relabels the button 再開, and the frame must stay red while paused.
                   View.PauseButton.PerformClick()
                   Assert.Equal("再開", View.PauseButton.Text)
                   ' The condition never holds, so this only lets time pass with the timer
                   ' enabled.
                   Ui.WaitFor(Function() False)
                   Assert.Equal(Color.Red.ToArgb(), AppState.CurrentFrame.GetPixel(0, 0).ToArgb())
                   View.PauseButton.PerformClick()
                   Assert.Equal("停止", View.PauseButton.Text)
                   ' Without SkipFrames, ImageAnimetion moves at most one frame per tick, so
                   ' however much time is counted on resuming, the next frame seen is lime, not
                   ' blue.
                   Ui.WaitFor(Function() AppState.CurrentFrame.GetPixel(0, 0).ToArgb() <> Color.Red.ToArgb())
                   Assert.Equal(Color.Lime.ToArgb(), AppState.CurrentFrame.GetPixel(0, 0).ToArgb())
               End Sub)
    End Sub

    <Fact>
    Public Sub SliderSpeedsThePlaybackUp()
        Ui.Run(Sub()
                   View.SpeedTrackBar.Value = 50
                   ' Setting Value in code does not raise Scroll, so the handler is run by name.
                   Ui.Handle(View, "SpeedTrackBar_Scroll")
                   Assert.Equal(2.0F, AppState.PlaybackSpeed)
                   OpenGif()
                   ' At double speed 170 ms counts as 340, past red's 300 ms, so lime shows.
                   Assert.Equal(Color.Lime.ToArgb(), TickAfter(170).ToArgb())
                   View.SpeedTrackBar.Value = 0
                   ' AppState.PlaybackSpeed is shared, so the slider is put back and its handler
                   ' run again.
                   Ui.Handle(View, "SpeedTrackBar_Scroll")
               End Sub)
    End Sub

    <Fact>
    Public Sub SkipFramesJumpsPastLateFrames()
        Ui.Run(Sub()
                   View.SkipFramesCheck.Checked = True
                   OpenGif()
                   ' With skipping, 850 ms passes red (300) and lime (500) with 50 ms left, under
                   ' blue's 700, so blue shows.
                   Assert.Equal(Color.Blue.ToArgb(), TickAfter(850).ToArgb())
                   View.SkipFramesCheck.Checked = False
                   ' Opening the GIF again sets the frame and its counted time back to zero.
                   OpenGif()
                   ' Without skipping, one frame is taken and the remaining 550 ms is clamped to
                   ' lime's 500 ms, so lime shows.
                   Assert.Equal(Color.Lime.ToArgb(), TickAfter(850).ToArgb())
               End Sub)
    End Sub

    <Fact>
    Public Sub QualityItemsCheckOneAndSetTheInterpolation()
        Ui.Run(Sub()
                   Dim items As ToolStripMenuItem() = View.QualityMenu.DropDownItems.Cast(Of ToolStripMenuItem)().ToArray()
                   Dim expected As New Dictionary(Of ToolStripMenuItem, InterpolationMode) From {
                       {View.QualityNormalItem, InterpolationMode.Default}, {View.QualityMosaicItem, InterpolationMode.NearestNeighbor},
                       {View.QualityLowItem, InterpolationMode.Low}, {View.QualityHighItem, InterpolationMode.High},
                       {View.QualityZoomUpItem, InterpolationMode.Bilinear}, {View.QualityZoomUp2Item, InterpolationMode.Bicubic},
                       {View.QualityZoomDownItem, InterpolationMode.HighQualityBilinear}, {View.QualityZoomDown2Item, InterpolationMode.HighQualityBicubic}}
                   Using bmp As New Bitmap(4, 4), g As Graphics = Graphics.FromImage(bmp), wanted As Graphics = Graphics.FromImage(bmp)
                       For Each pair In expected
                           ' g starts on a mode other than the expected one, so the comparison
                           ' shows that ApplyQuality set it.
                           g.InterpolationMode = If(pair.Value = InterpolationMode.NearestNeighbor, InterpolationMode.High, InterpolationMode.NearestNeighbor)
                           ' The expected value is read back from a second Graphics set to the
                           ' same mode, so a mode GDI+ stores as another value still compares
                           ' equal.
                           wanted.InterpolationMode = pair.Value
                           pair.Key.PerformClick()
                           Assert.Equal({pair.Key}, items.Where(Function(i) i.Checked))
                           Ui.Main().ApplyQuality(g, AppState.QualityIndex)
                           Assert.Equal(wanted.InterpolationMode, g.InterpolationMode)
                       Next
                   End Using
                   ' Normal quality is restored for later checks.
                   View.QualityNormalItem.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub OriginalSizeFitsAndLargeViewOrAResizeClearsIt()
        Ui.Run(Sub()
                   Dim main As MainForm = Ui.Main()
                   main.AdjustFormSizeH.Checked = False
                   ' A 200 by 150 image gives a known client size for original size.
                   Ui.Drop(Ui.Png(Ui.NewFolder(), "a.png", 200, 150))
                   View.OriginalSizeItem.PerformClick()
                   Assert.True(main.AdjustFormSizeH.Checked And main.MonSizeF)
                   Assert.Equal(New Size(200, 150), View.ClientSize)

                   ' Large view turns off the original-size state and leaves both windows in the
                   ' normal state.
                   View.LargeViewItem.PerformClick()
                   Assert.False(main.AdjustFormSizeH.Checked Or main.MonSizeF Or View.OriginalSizeItem.Checked)
                   Assert.Equal(FormWindowState.Normal, main.WindowState)
                   Assert.Equal(FormWindowState.Normal, View.WindowState)

                   View.OriginalSizeItem.PerformClick()
                   View.ClientSize = New Size(300, 300)
                   ' Setting ClientSize in code does not raise ResizeEnd, so the handler is run by
                   ' name, as a user resize would run it.
                   Ui.Handle(View, "BigViewForm_ResizeEnd")
                   Assert.False(main.AdjustFormSizeH.Checked Or View.OriginalSizeItem.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub ClickStepsTheInfoOverlayAndInfoItemShowsAll()
        Ui.Run(Sub()
                   View.InfoItem.PerformClick()
                   Assert.Equal(6, InfoLevel())
                   For Each level As Integer In {0, 1}
                       ' MouseDown and MouseUp at the same point make a click, not a drag; each
                       ' click steps the level, from 6 round to 0 and then to 1.
                       Ui.Handle(View, "ImageView_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0))
                       Ui.Handle(View, "ImageView_MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0))
                       Ui.Handle(View, "ImageView_Click")
                       Assert.Equal(level, InfoLevel())
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub CloseSquareHidesTheViewAndAltDeleteAsksFirst()
        Ui.Run(Sub()
                   Dim main As MainForm = Ui.Main()
                   main.BigViewMenuItem.Checked = True
                   ' A point 20 pixels in from the top right corner lies on the close square; the
                   ' move comes before the press, as it would with a real pointer.
                   Dim corner As New MouseEventArgs(MouseButtons.None, 0, View.ImageView.Width - 20, 20, 0)
                   Ui.Handle(View, "ImageView_MouseMove", corner)
                   Ui.Handle(View, "ImageView_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, corner.X, corner.Y, 0))
                   Ui.Handle(View, "ImageView_MouseUp", New MouseEventArgs(MouseButtons.Left, 1, corner.X, corner.Y, 0))
                   Assert.False(View.Visible)
                   Assert.False(main.BigViewMenuItem.Checked)

                   main.BigViewMenuItem.Checked = True
                   Dim asked As String = ""
                   ' Answers the confirmation box with No as soon as it is shown.
                   Ui.WhenShown(Of Form)(Sub(box)
                                             asked = box.GetType().Name
                                             box.Controls.OfType(Of Button)().First(Function(b) b.Text = "No").PerformClick()
                                         End Sub)
                   ' Alt+Delete must ask first; after No, the main window is still shown.
                   Ui.Handle(View, "BigViewForm_KeyDown", New KeyEventArgs(Keys.Delete Or Keys.Alt))
                   Assert.Equal("MessageBoxForm", asked)
                   Assert.False(View.Visible)
                   Assert.True(main.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub DragMovesTheViewKeptOnItsMonitor()
        Ui.Run(Sub()
                   Ui.Main().BigViewMenuItem.Checked = True
                   View.OriginalSizeItem.PerformClick()
                   Ui.Handle(View, "ImageView_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                   ' A drag far past the left edge is held at the monitor's left side, 0 here.
                   Ui.Handle(View, "ImageView_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, -5000, 10, 0))
                   Assert.Equal(0, View.Left)
                   ' Far past the right edge, the view's right side stops at the screen width.
                   Ui.Handle(View, "ImageView_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 5000, 10, 0))
                   Assert.Equal(View._screenWidth - View.Width, View.Left)
                   Ui.Handle(View, "ImageView_MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5000, 10, 0))
               End Sub)
    End Sub

End Class
