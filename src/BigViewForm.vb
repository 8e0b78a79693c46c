''' <summary>
''' Shows the current animation frame in a borderless, draggable window that works alongside
''' MainForm and the shared AppState. RefreshTimer drives playback by calling
''' MainForm.ImageAnimetion. After each step it either gives the PictureBox a copy of
''' AppState.CurrentFrame or repaints ImageView, whose Paint handler places the frame through
''' MapPoint and overlays a close button and layered information text. The mouse handlers share the
''' drag fields to tell clicks from drags, move the window inside the loading or monitor box, and
''' show the pause button and InfoPanel by pointer position. Closing only fades and hides the form,
''' so the same instance can be shown again, while FadeIn and FadeOut change its opacity in blocking
''' steps.
''' </summary>
Public Class BigViewForm

    Public _originalWidth As Integer          '読み込んだ元型サイズ(Gifアニメの1コマのサイズ)
    Public _originalHeight As Integer         '読み込んだ元型サイズ(Gifアニメの1コマのサイズ)
    ''' <summary>
    ''' These public text and size fields are not set in this class; Paint only reads them when
    ''' building the information overlay.
    ''' </summary>
    Public _createdTime As String
    Public _modifiedTime As String
    Public _extraInfo As String
    Public _fileSize As Integer
    Public _folderName As String
    Public _infoText As String
    Public _fileSizeText As String
    ''' <summary>
    ''' Press point in ImageView coordinates; MouseMove measures each drag offset from it.
    ''' </summary>
    Private _mouseDownX As Integer
    Private _mouseDownY As Integer
    Private _downWidth As Integer
    Private _downHeight As Integer
    Private _formWidth As Integer
    Private _formHeight As Integer
    ''' <summary>
    ''' Working-area size of the primary screen, read in Load; MouseMove clamps dragging against it
    ''' when not loading.
    ''' </summary>
    Public _screenWidth As Integer
    Public _screenHeight As Integer
    Private _sizingLeft As Boolean
    Private _sizingTop As Boolean
    Private _sizingWidth As Boolean
    Private _sizingHeight As Boolean
    Private _mouseMoved As Boolean = False
    ''' <summary>
    ''' Window position kept during a drag, so each move adds to the stored value rather than
    ''' rereading Left and Top.
    ''' </summary>
    Public _formLeft As Integer
    Public _formTop As Integer
    Public _isShown As Boolean = False
    Private _borderWidth As Integer
    Private _borderHeight As Integer
    Private _mouseDown As Boolean = False
    ''' <summary>
    ''' 0 hides the text overlay; 1 to 6 show that many layers of information in Paint. Load and
    ''' FitWindowToImage reset it to 0.
    ''' </summary>
    Private _infoLevel As Integer = 5
    Private _prevInfoLevel As Integer = 5
    Private _prevInfoLevel2 As Integer = 5
    ''' <summary>
    ''' -1000 means no drag start is recorded, and MouseMove re-seeds the start when both are
    ''' negative. Stored values are ImageView coordinates plus the window's Left/Top.
    ''' </summary>
    Private _dragX1 As Integer = -1000
    Private _dragY1 As Integer = -1000
    Private _dragX2 As Integer = -1000
    Private _dragY2 As Integer = -1000
    Private _mouseOverClose As Boolean = False  '閉じるボタンの上にマウスがある場合
    Private _mouseX As Integer = 0
    Private _mouseY As Integer = 0
    ''' <summary>
    ''' True when the pointer moved less than 10 px (x distance plus y distance) between press and
    ''' release; ImageView_Click ignores clicks otherwise, so a drag does not change the info level.
    ''' </summary>
    Private _isClick As Boolean = False
    ''' <summary>
    ''' Last time the user touched the speed or skip-frames controls; RefreshTimer hides InfoPanel 5
    ''' seconds after it.
    ''' </summary>
    Private _lastInteraction As DateTime = Now
    Private _qualityText As String = ""
    ''' <summary>
    ''' Blank bitmap that UpdateQualityChecks clones into ImageView, so the PictureBox shows no
    ''' frame of its own in the custom-drawn modes.
    ''' </summary>
    Private _blankImage As Bitmap = New Bitmap(10, 10)

    ''' <summary>
    ''' Cancelling the close keeps this instance alive for reuse: the window is faded, hidden, its
    ''' timer stopped and MainForm's menu check cleared instead.
    ''' </summary>
    Private Sub BigViewForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call FadeOut()
        Me.Hide()
        _isShown = False
        RefreshTimer.Enabled = False
        My.Forms.MainForm.BigViewMenuItem.Checked = False
        ' Without this, WinForms would dispose the modeless form on close and it could not be
        ' shown again.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Only Alt+Delete or Ctrl+Delete reach the end of this handler. It hides the view and stops it
    ''' as closing does, then asks whether to close the main form.
    ''' </summary>
    Private Sub BigViewForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, ImageView.KeyDown
        Dim keyCode As Integer = CInt(e.KeyCode)
        Dim keyData As Integer = CInt(e.KeyData)
        If e.Alt = False And e.Control = False Then Return
        If keyCode = Keys.Delete Then
            Me.Hide()
        ElseIf keyData = Keys.Delete Then
            Me.Hide()
        Else
            Return
        End If
        ' Close runs FormClosing, which fades, hides and cancels, so the form stays alive while
        ' the question box is open.
        Me.Close()
        If MsgBox("終了しますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            My.Forms.MainForm.Close()
        End If
    End Sub

    Private Sub BigViewForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    Private Sub BigViewForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    End Sub

    Private Sub BigViewForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AppState.IsSorted = True
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None  'ボーダーなし
        ' Nearly transparent until FadeIn; FadeIn only animates when Opacity is 0.1 or less, so
        ' starting here makes the first show fade in.
        Me.Opacity = 0.001
        ' Measured right after the border style is set to None, so these offsets describe the
        ' borderless frame.
        _borderWidth = Me.Width - Me.ClientSize.Width 'フォームの横幅　枠の長さ取得
        _borderHeight = Me.Height - Me.ClientSize.Height 'フォームの縦　幅の長さ取得
        _infoLevel = 0
        ImageView.Width = Me.ClientSize.Width
        ImageView.Height = Me.ClientSize.Height
        ContextMenu.Font = My.Forms.MainForm.MainContextMenu.Font
        _formWidth = Me.Width
        _formHeight = Me.Height

        ' My.Computer.Screen is the primary screen, so _screenWidth/_screenHeight come from it
        ' even if another monitor is chosen later.
        Dim workingArea As Rectangle = My.Computer.Screen.WorkingArea
        _screenWidth = workingArea.Width
        _screenHeight = workingArea.Height
        _formLeft = Me.Left
        _formTop = Me.Top
        ' FormClosing clears _isShown again.
        AppState.BigView._isShown = True

        My.Forms.MainForm.SyncMonitorSettings()

        ' QualityNames is indexed by the same numbers that the quality handlers store in
        ' QualityIndex (1 to 8), so this list and those handlers must change together.
        QualityNormalItem.Text = AppState.QualityNames(AppState.QualityLevel.Standard)
        QualityMosaicItem.Text = AppState.QualityNames(AppState.QualityLevel.WeakMosaic)
        QualityLowItem.Text = AppState.QualityNames(AppState.QualityLevel.Low)
        QualityHighItem.Text = AppState.QualityNames(AppState.QualityLevel.High)
        QualityZoomDownItem.Text = AppState.QualityNames(AppState.QualityLevel.HighQualityBilinear)
        QualityZoomDown2Item.Text = AppState.QualityNames(AppState.QualityLevel.HighQualityBicubic)
        QualityZoomUpItem.Text = AppState.QualityNames(AppState.QualityLevel.BilinearQuality)
        QualityZoomUp2Item.Text = AppState.QualityNames(AppState.QualityLevel.BicubicQuality)

    End Sub

    ''' <summary>
    ''' Skipped while a mouse button is held on ImageView, since MouseMove clamps the window itself
    ''' during a drag.
    ''' </summary>
    Private Sub BigViewForm_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        'もし位置がずれていたら修正する
        If _mouseDown Then Return

        Dim adjusted As Boolean
        Dim h As Integer, w As Integer, newLeft As Integer, newTop As Integer
        ' Setting Location below raises LocationChanged again; this static flag makes that nested
        ' call return at once.
        Static busy As Boolean = False
        If busy = True Then Exit Sub '自身が再び場所を変更する時

        busy = True
        adjusted = False
        newLeft = Me.Left
        newTop = Me.Top
        w = Me.Width
        h = Me.Height
        ' Keeps the whole window inside one of two boxes:
        ' LoadingLeft..LoadingLeft+LoadingWidth by
        ' LoadingTop..LoadingTop+LoadingHeight while IsLoading is set, else
        ' MonitorLeft..MonitorLeft+MonitorWidth by MonitorTop..MonitorTop+MonitorHeight.
        If AppState.IsLoading = True Then
            ' Example: LoadingLeft 0, LoadingWidth 1000, width 300, Left 800: 800+300 exceeds
            ' 1000, so newLeft becomes 700. A window wider than the box, say 1200 at Left 0, ends
            ' at -200, aligned to the right edge by the second test.
            If newLeft < AppState.LoadingLeft Then newLeft = AppState.LoadingLeft : adjusted = True
            If newLeft + w > AppState.LoadingLeft + AppState.LoadingWidth Then newLeft = AppState.LoadingLeft + AppState.LoadingWidth - w : adjusted = True
            If newTop < AppState.LoadingTop Then newTop = AppState.LoadingTop : adjusted = True
            If newTop + h > AppState.LoadingTop + AppState.LoadingHeight Then newTop = AppState.LoadingTop + AppState.LoadingHeight - h : adjusted = True
            If adjusted = True Then Me.Location = New Point(newLeft, newTop)
        Else
            If newLeft < AppState.MonitorLeft Then newLeft = AppState.MonitorLeft : adjusted = True
            If newLeft + w > AppState.MonitorLeft + AppState.MonitorWidth Then newLeft = AppState.MonitorLeft + AppState.MonitorWidth - w : adjusted = True
            If newTop < AppState.MonitorTop Then newTop = AppState.MonitorTop : adjusted = True
            If newTop + h > AppState.MonitorTop + AppState.MonitorHeight Then newTop = AppState.MonitorTop + AppState.MonitorHeight - h : adjusted = True
            If adjusted = True Then Me.Location = New Point(newLeft, newTop)
        End If

        ' After a move, Refresh and a second Location set handle the case where the first set did
        ' not land on the target; DoEvents lets the move be processed while busy still blocks the
        ' nested call.
        If adjusted = True Then
            Me.Refresh()
            If Me.Left = newLeft And Me.Top = newTop Then
            Else
                Me.Location = New Point(newLeft, newTop)
                Application.DoEvents()
            End If
        End If
        busy = False
    End Sub

    Private Sub BigViewForm_MaximumSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MaximumSizeChanged
    End Sub

    Private Sub BigViewForm_MinimumSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MinimumSizeChanged
    End Sub

    ''' <summary>
    ''' Brings the pause button back when the pointer enters while ImageView is disabled.
    ''' </summary>
    Private Sub BigViewForm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        If ImageView.Enabled = False Then
            PauseButton.Visible = True : PauseButton.Enabled = True
        End If
    End Sub

    Private Sub BigViewForm_StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.StyleChanged


    End Sub

    Private Sub BigViewForm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave


    End Sub

    ''' <summary>
    ''' Keeps ImageView filling the client area, the pause button centred and InfoPanel in the
    ''' bottom-right corner. Example: a client area of 800x600 and a 100x40 button put the button at
    ''' (350, 280).
    ''' </summary>
    Private Sub BigViewForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        'ウィンドウサイズ
        ImageView.Width = Me.ClientSize.Width
        ImageView.Height = Me.ClientSize.Height

        ' These sizes feed the drag clamping in MouseMove.
        _formWidth = Me.Width
        _formHeight = Me.Height

        Dim x As Integer, y As Integer, w As Integer, h As Integer
        x = CInt((Me.ClientSize.Width - PauseButton.Width) / 2)
        y = CInt((Me.ClientSize.Height - PauseButton.Height) / 2)

        PauseButton.Location = New Point(x, y)

        w = Me.ClientSize.Width - InfoPanel.Width
        h = Me.ClientSize.Height - InfoPanel.Height
        InfoPanel.Location = New Point(w, h)
    End Sub

    ''' <summary>
    ''' A size that matches neither FittedWidth/FittedHeight nor the current frame counts as a
    ''' manual resize, so the fit-to-image checks are cleared.
    ''' </summary>
    Private Sub BigViewForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If Me.ImageView.Width = AppState.FittedWidth And Me.ImageView.Height = AppState.FittedHeight Then
        Else
            ' Showing the frame at its own pixel size also counts as fitted, so the checks are
            ' left as they are.
            If Me.ImageView.Width = AppState.CurrentFrame.Width And Me.ImageView.Height = AppState.CurrentFrame.Height Then
                Exit Sub
            End If
            If My.Forms.MainForm.AdjustFormSizeH.Checked = True Then
                My.Forms.MainForm.AdjustFormSizeH.Checked = False
            End If
            Me.OriginalSizeItem.Checked = False
            Me.LargeViewItem.Checked = False

        End If

    End Sub

    ''' <summary>
    ''' Each real click (not a drag) steps the info level 0, 1, ..., 6 and back to 0. Focus sends
    ''' keyboard input back to ImageView, whose KeyDown this form handles.
    ''' </summary>
    Private Sub ImageView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageView.Click
        If _isClick = False Then Return
        _infoLevel = _infoLevel + 1
        If _infoLevel >= 7 Then
            _infoLevel = 0
        End If
        ImageView.Refresh()
        ImageView.Focus()
    End Sub

    Private Sub ImageView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageView.MouseDown
        ' Both drag points start equal, so the click distance stays 0 until MouseMove moves the
        ' end point.
        _dragX1 = e.X + Me.Left
        _dragY1 = e.Y + Me.Top
        _dragX2 = e.X + Me.Left
        _dragY2 = e.Y + Me.Top
        ImageView.Refresh()
        _mouseDown = True
        Dim distance As Integer, closeSize As Integer
        ' The static locals take their values from the first press only; later presses are
        ' compared with the previous press position.
        Static lastX As Integer = e.X
        Static lastY As Integer = e.Y
        distance = Math.Abs(lastX - e.X) + Math.Abs(lastY - e.Y)
        ' A press within 10 px of the previous one shifts the info level history into
        ' _prevInfoLevel and _prevInfoLevel2.
        If distance < 10 Then
            _prevInfoLevel2 = _prevInfoLevel
            _prevInfoLevel = _infoLevel
        End If
        lastX = e.X
        lastY = e.Y
        _mouseDownX = e.X
        _mouseDownY = e.Y
        ' Size, sizing flags and window position are captured at press time for the drag code in
        ' MouseMove.
        _downWidth = Me.Width
        _downHeight = Me.Height
        _sizingLeft = False
        _sizingTop = False
        _sizingWidth = False
        _sizingHeight = False
        _mouseMoved = False
        _formLeft = Me.Left
        _formTop = Me.Top
        ' The highlighted hover zone is 140 px square (see MouseMove), but only a press inside the
        ' 40 px orange square at the top right closes the form.
        If _mouseOverClose = True Then
            closeSize = 40
            If e.X > ImageView.Width - closeSize And e.Y < closeSize Then
                Me.Close()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Uses the last pointer position recorded by MouseMove. Leaving over the right 40 px, or with
    ''' a view under 100x100, hides the pause button. InfoPanel stays only when the pointer left
    ''' through its bottom band and the view is at least 180 px both ways.
    ''' </summary>
    Private Sub ImageView_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageView.MouseLeave
        _mouseOverClose = False
        If _mouseX > ImageView.Width - 40 Then
            PauseButton.Hide()
        End If
        If ImageView.Width < 100 And ImageView.Height < 100 Then
            PauseButton.Hide()
        End If
        If _mouseY > ImageView.Height - InfoPanel.Height - 20 Then
            If ImageView.Width < 180 Or ImageView.Height < 180 Then
                InfoPanel.Hide()
            End If
        Else
            InfoPanel.Hide()
        End If
        ImageView.Refresh()
    End Sub

    Private Sub ImageView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageView.MouseMove
        Dim mouseX As Integer, mouseY As Integer
        Dim visible As Boolean     '表示、非表示フラグ
        Dim viewWidth As Integer, viewHeight As Integer
        Dim tooSmall As Boolean
        Dim distance As Integer
        ' The hover part runs only with no button held; the drag part below runs only with a
        ' button held.
        If e.Button = Windows.Forms.MouseButtons.None Then
            'ボタンを押して無い場合のみ判定する
            mouseX = e.X
            mouseY = e.Y
            viewWidth = ImageView.Width
            viewHeight = ImageView.Height
            _mouseX = e.X
            _mouseY = e.Y
            tooSmall = False
            If ImageView.Width < 180 Or ImageView.Height < 180 Then
                tooSmall = True
            End If
            visible = False
            ' The pause button shows over the centre half of the view. Example: a 400x400 view
            ' shows it for x and y from 100 to 300.
            If viewWidth / 4 <= mouseX And mouseX <= viewWidth / 4 * 3 Then
                If viewHeight / 4 <= mouseY And mouseY <= viewHeight / 4 * 3 Then visible = True
            End If
            ' Views narrower or shorter than 180 px never show the pause button or InfoPanel.
            If tooSmall = True Then visible = False
            PauseButton.Visible = visible
            ' The caption is updated only when visibility flips, and it shows whether RefreshTimer
            ' is running at that moment.
            Static lastVisible As Boolean = False
            If lastVisible <> visible Then
                lastVisible = visible
                If RefreshTimer.Enabled = True Then
                    PauseButton.Text = "停止"
                Else
                    PauseButton.Text = "再開"
                End If
            End If
            visible = False
            ' InfoPanel shows over the bottom-right quarter (400x400: x 200 to 400, y 300 to 400)
            ' or whenever the pointer is within InfoPanel's height of the bottom.
            If viewWidth / 4 * 2 <= mouseX And mouseX <= viewWidth / 4 * 4 Then
                If viewHeight / 4 * 3 <= mouseY And mouseY <= viewHeight / 4 * 4 Then
                    visible = True
                End If
            End If
            If mouseY > viewHeight - InfoPanel.Height Then visible = True  '下にマウスがあればＯＮ
            If tooSmall = True Then visible = False
            InfoPanel.Visible = visible
            ' A 140 px square at the top right highlights the close button; Paint draws it only
            ' while this flag is set.
            If mouseX > ImageView.Width - 140 And mouseY < 140 Then
                _mouseOverClose = True
            Else
                _mouseOverClose = False
            End If
            ' Repaints only when the hover state changes, not on every move.
            Static lastOverClose As Boolean = _mouseOverClose
            If lastOverClose <> _mouseOverClose Then
                lastOverClose = _mouseOverClose
                ImageView.Refresh()
            End If
        End If
        If e.Button = Windows.Forms.MouseButtons.None Then Return
        Static deltaX As Integer = e.X
        Static deltaY As Integer = e.Y
        ' Offset from the press point in ImageView coordinates. As the window follows the pointer,
        ' the pointer's place inside ImageView moves back toward the press point, so each event
        ' adds only the newest movement to _formLeft/_formTop.
        deltaX = e.X - _mouseDownX  'マウスの移動量を得る
        deltaY = e.Y - _mouseDownY
        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Both coordinates negative means no start is recorded (the field default or the
            ' MouseUp value), so the current point becomes the start.
            If _dragX1 < 0 And _dragY1 < 0 Then
                _dragX1 = e.X + Me.Left
                _dragY1 = e.Y + Me.Top
            End If
            _dragX2 = e.X + Me.Left
            _dragY2 = e.Y + Me.Top
            ' Example: start (500,300), current (504,303): 4+3 = 7, under 10, so it still counts
            ' as a click.
            distance = Math.Abs(_dragX1 - _dragX2) + Math.Abs(_dragY1 - _dragY2)
            If distance < 10 Then
                _isClick = True
            Else
                _isClick = False
            End If
            If deltaX <> _mouseDownX Or deltaY <> _mouseDownY Then
                _mouseMoved = True
            End If

            ' While loading, each axis is clamped into the loading box and a move past an edge
            ' pins the window to that edge. Example: LoadingLeft 0, LoadingWidth 1000, _formWidth
            ' 300, _formLeft 650, deltaX 100: 650+100+300 reaches 1000, so _formLeft becomes 700.
            If AppState.IsLoading = True Then
                If deltaX <> 0 Or deltaY <> 0 Then
                    If _formLeft + deltaX <= AppState.LoadingLeft Then
                        _formLeft = AppState.LoadingLeft
                    ElseIf _formLeft + deltaX + _formWidth >= AppState.LoadingLeft + AppState.LoadingWidth Then
                        _formLeft = AppState.LoadingLeft + AppState.LoadingWidth - _formWidth
                    ElseIf _formLeft + deltaX > AppState.LoadingLeft And _formLeft + deltaX + _formWidth < AppState.LoadingLeft + AppState.LoadingWidth Then
                        _formLeft = _formLeft + deltaX
                    End If

                    If _formTop + deltaY <= AppState.LoadingTop Then
                        _formTop = AppState.LoadingTop
                    ElseIf _formTop + deltaY + _formHeight >= AppState.LoadingTop + AppState.LoadingHeight Then
                        _formTop = AppState.LoadingTop + AppState.LoadingHeight - _formHeight
                    ElseIf _formTop + deltaY > AppState.LoadingTop And _formTop + deltaY + _formHeight < AppState.LoadingTop + AppState.LoadingHeight Then
                        _formTop = _formTop + deltaY
                    End If


                    Me.Location = New Point(_formLeft, _formTop)
                    Me.Location = New Point(_formLeft, _formTop)
                End If
            Else
                ' Outside loading mode, dragging works only while MonSizeF is set;
                ' OriginalSizeItem sets it and LargeViewItem clears it.
                If My.Forms.MainForm.MonSizeF Then Else Return

                If deltaX <> 0 Or deltaY <> 0 Then

                    ' Here the right and bottom limits come from _screenWidth/_screenHeight read
                    ' in Load, and a move past MonitorLeft or MonitorTop pins the window at 0.
                    If _formLeft + deltaX <= AppState.MonitorLeft Then
                        _formLeft = 0
                    ElseIf _formLeft + deltaX + _formWidth >= _screenWidth Then
                        _formLeft = _screenWidth - _formWidth
                    ElseIf _formLeft + deltaX > AppState.MonitorLeft And _formLeft + deltaX + _formWidth < _screenWidth Then
                        _formLeft = _formLeft + deltaX
                    End If
                    If _formTop + deltaY <= AppState.MonitorTop Then
                        _formTop = 0
                    ElseIf _formTop + deltaY + _formHeight >= _screenHeight Then
                        _formTop = _screenHeight - _formHeight
                    ElseIf _formTop + deltaY > AppState.MonitorTop And _formTop + deltaY + _formHeight < _screenHeight Then
                        _formTop = _formTop + deltaY
                    End If
                    Me.Location = New Point(_formLeft, _formTop)

                End If
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
        End If


    End Sub

    Private Sub ImageView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageView.MouseUp
        ' The final click test uses the last end point stored by MouseMove; WinForms raises Click
        ' after MouseUp, so ImageView_Click reads this result.
        Dim distance As Integer = Math.Abs(_dragX1 - _dragX2) + Math.Abs(_dragY1 - _dragY2)
        If distance < 10 Then
            _isClick = True
        Else
            _isClick = False
        End If

        _dragX1 = -10000   '表示を中止するためにマウス座標を無効にする
        _dragY1 = -10000
        _mouseDown = False
    End Sub

    ''' <summary>
    ''' In Normal mode (QualityIndex 1) the PictureBox itself shows the frame and only its outline
    ''' is drawn here. Other modes draw the current frame with the chosen quality.
    ''' </summary>
    Private Sub ImageView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ImageView.Paint
        If AppState.QualityIndex = AppState.QualityLevel.Standard Then
            DrawImageFrame(e.Graphics)
        Else
            DrawImageFitted(e.Graphics)
        End If

        e.Graphics.DrawRectangle(Pens.Gray, 0, 0, ImageView.Width, ImageView.Height)

        If _mouseOverClose = True Then
            '終了ボタン
            Dim x As Integer
            Dim y As Integer
            x = ImageView.Width - 40
            y = 0
            ' The orange square and close image fill the 40 px top-right corner that MouseDown
            ' tests.
            e.Graphics.FillRectangle(Brushes.Orange, x, y, 40, 40)
            e.Graphics.DrawImage(ImageStore.CloseButtonImage, x, y, 40, 40)

        End If

        ' Any exception while building or drawing the text is swallowed, so the frame and close
        ' button drawn above stay in place.
        Try
            If _infoLevel = 0 Then Exit Sub
            ' Percent of the original size with one decimal. Example: view 640 wide, original 480:
            ' 640/480*1000 = 1333.3, Int gives 1333, and /10 gives 133.3%.
            Dim widthRatio As Single = Int(ImageView.Width / _originalWidth * 10 * 100) / 10  '元型との倍数率
            Dim heightRatio As Single = Int(ImageView.Height / _originalHeight * 10 * 100) / 10
            Dim ratio As Single = 100
            ' The side that limits the letterbox decides: a view relatively taller than the image
            ' uses the width ratio, otherwise the height ratio.
            If ImageView.Width / ImageView.Height <= _originalWidth / _originalHeight Then
                ratio = widthRatio
            Else
                ratio = heightRatio
            End If
            ' Multiple rounded down to one decimal: 133.3 gives Int(13.33) = 13, then 1.3.
            Dim times As Single = Int(ratio / 10) / 10
            Dim message As String
            ' Each level adds lines to those of the lower levels, so level 6 shows everything
            ' including the quality text from UpdateQualityChecks.
            If _infoLevel >= 1 Then
                message = _infoText
            End If
            If _infoLevel >= 2 Then
                message = message & vbNewLine & vbCrLf
                message = message & "元型サイズ " & " ( " & _originalWidth & " × " & _originalHeight & " )" & "  " & ratio & " %  " & "約" & " " & times & "倍"
            End If
            If _infoLevel >= 3 Then
                message = message & vbNewLine & vbCrLf
                message = message & "ファイルサイズ  " & " " & Format(_fileSize, "#,#") & " " & "Bytes" & "  " & "約" & " " & _fileSizeText
            End If
            If _infoLevel >= 4 Then
                message = message & vbNewLine & vbCrLf
                message = message & "作成日時 " & " " & _createdTime

                message = message & vbNewLine & vbCrLf
                message = message & "更新日時 " & " " & _modifiedTime
            End If
            If _infoLevel >= 5 Then
                message = message & vbNewLine & vbCrLf
                message = message & "フォルダ名 : " & _folderName
            End If
            If _infoLevel >= 6 Then
                message = message & vbNewLine & vbCrLf
                message = message & "フレーム数　" & My.Forms.MainForm.コマ数 & " " & "枚"
                message = message & vbNewLine & vbCrLf
                message = message & "再生秒数　" & My.Forms.MainForm.GifAnimeTime & " " & "秒"
                message = message & vbNewLine & vbCrLf
                message = message & _qualityText
            End If

            ' The font scales with AppState.ZoomX.
            Dim textFont As New Font(DefaultFont.Name, 15 * AppState.ZoomX, FontStyle.Bold)
            Dim brush As New SolidBrush(Color.White)
            Dim x1 As Integer = 2
            Dim y1 As Integer = 2
            ' White copies at every offset within 1 px, plus four at 2 px, form a halo, and the
            ' black text drawn last on top keeps the text readable over any image.
            For dx As Integer = -1 To 1
                For dy As Integer = -1 To 1
                    e.Graphics.DrawString(message, textFont, brush, (x1 - dx), (y1 - dy))
                Next
            Next
            e.Graphics.DrawString(message, textFont, brush, (x1 - 2), (y1 - 0))
            e.Graphics.DrawString(message, textFont, brush, (x1 + 2), (y1 - 0))
            e.Graphics.DrawString(message, textFont, brush, (x1 - 0), (y1 - 2))
            e.Graphics.DrawString(message, textFont, brush, (x1 - 0), (y1 + 2))
            brush.Dispose()
            brush = New SolidBrush(Color.Black)
            e.Graphics.DrawString(message, textFont, brush, (x1 - 0), (y1 - 0))
            brush.Dispose()
            textFont.Dispose()
            If _infoLevel <= 4 Then Exit Sub
        Catch ex As Exception
        End Try
    End Sub

    Public Sub FadeIn()
        ' Runs only when the form is nearly invisible. Steps k = 1, 17, ..., 241 give 16 opacity
        ' steps with 10 ms sleeps, about 160 ms of blocking the UI thread. Opacity ends at 1 in
        ' every case.
        If Opacity > 0.1 Then
        Else
            ImageView.Refresh()
            For k As Integer = 1 To 256 Step 16
                Dim level As Single = k / 256
                Opacity = level
                Threading.Thread.Sleep(10)
            Next
        End If
        Opacity = 1
    End Sub

    Public Sub FadeOut()
        ' Steps from 256/256 down to 16/256 (0.0625) in 16 steps of 10 ms and never reaches 0, so
        ' the caller must hide the form afterwards, as FormClosing does.
        If Opacity <= 0.1 Then Exit Sub
        ImageView.Refresh()
        For k As Integer = 256 To 1 Step -16
            Dim level As Single = k / 256
            Opacity = level
            Threading.Thread.Sleep(10)
        Next
    End Sub

    Private Sub OriginalSizeItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OriginalSizeItem.Click
        ' Turns on fit-to-image mode; setting MonSizeF also allows window dragging in MouseMove
        ' outside loading mode.
        My.Forms.MainForm.AdjustFormSizeH.Checked = True
        Me.OriginalSizeItem.Checked = True
        Me.LargeViewItem.Checked = False
        My.Forms.MainForm.MonSizeF = True
    End Sub

    ''' <summary>
    ''' Sizes the client area to the original frame size, shrunk to the working area of the screen
    ''' at ScreenList index MonitorIndex, keeping aspect. The static flag blocks re-entry through
    ''' the resize events that ClientSize raises.
    ''' </summary>
    Public Sub FitWindowToImage()
        Dim clientWidth As Integer, clientHeight As Integer, formWidth As Integer, formHeight As Integer
        Dim targetScreen As Screen
        Dim borderWidth As Integer, borderHeight As Integer
        Dim area As Rectangle
        Dim newWidth As Integer, actualWidth As Integer, newHeight As Integer, actualHeight As Integer
        Static busy As Boolean = False
        If busy Then Return
        busy = True
        ' The target screen comes from MainForm.ScreenList at MonitorIndex, not from the primary
        ' screen used for _screenWidth.
        targetScreen = CType(My.Forms.MainForm.ScreenList.Items(AppState.MonitorIndex), Screen)
        area = targetScreen.WorkingArea
        formWidth = Me.Width
        formHeight = Me.Height
        clientWidth = Me.ClientSize.Width
        clientHeight = Me.ClientSize.Height
        borderWidth = formWidth - clientWidth
        borderHeight = formHeight - clientHeight
        newWidth = _originalWidth
        newHeight = _originalHeight
        ' Outside loading, room for MainForm is reserved along the width on a landscape working
        ' area and along the height on a portrait one.
        If AppState.IsLoading = False Then
            If area.Width >= area.Height Then
                ' Example: area 1920x1040, MainForm 400 wide, border 16x39, original 2000x1000:
                ' 2000 reaches 1920-400-16 = 1504, so the size becomes 1504x752. 752 is under
                ' 1001, so the height test leaves it unchanged.
                If newWidth >= area.Width - My.Forms.MainForm.Width - borderWidth Then
                    newWidth = area.Width - My.Forms.MainForm.Width - borderWidth
                    newHeight = CInt(newWidth / _originalWidth * _originalHeight)
                End If
                If newHeight >= area.Height - borderHeight Then
                    newHeight = CInt((area.Height - borderHeight) / _originalHeight * _originalHeight)
                    newWidth = CInt((area.Height - borderHeight) / _originalHeight * _originalWidth)
                End If
            Else
                If newHeight >= area.Height - My.Forms.MainForm.Height - borderHeight Then
                    newHeight = area.Height - My.Forms.MainForm.Height - borderHeight
                    newWidth = CInt(newHeight / _originalHeight * _originalWidth)
                End If
                If newWidth >= area.Width - borderWidth Then
                    newWidth = CInt((area.Width - borderWidth) / _originalWidth * _originalWidth)
                    newHeight = CInt((area.Width - borderWidth) / _originalWidth * _originalHeight)
                End If
            End If
        End If
        ' These final clamps apply in every mode and keep the window inside the whole working area
        ' with the original aspect ratio.
        If newWidth + borderWidth >= area.Width Then
            newWidth = CInt(_originalWidth / _originalWidth * (area.Width - borderWidth))
            newHeight = CInt(_originalHeight / _originalWidth * (area.Width - borderWidth))
        End If
        If newHeight + borderHeight >= area.Height Then
            newWidth = CInt(_originalWidth / _originalHeight * (area.Height - borderHeight))
            newHeight = CInt(_originalHeight / _originalHeight * (area.Height - borderHeight))
        End If
        ' Windows may adjust the requested client size, for example to size limits. If it differs,
        ' the size is recomputed from the actual width or height with the same aspect and applied
        ' again.
        Me.ClientSize = New Size(newWidth, newHeight)
        actualWidth = Me.ClientSize.Width
        actualHeight = Me.ClientSize.Height
        If newWidth <> actualWidth Or newHeight <> actualHeight Then
            If newWidth <> actualWidth Then
                newWidth = CInt(_originalWidth / _originalWidth * actualWidth)
                newHeight = CInt(_originalHeight / _originalWidth * actualWidth)
            Else
                newWidth = CInt(_originalWidth / _originalHeight * actualHeight)
                newHeight = CInt(_originalHeight / _originalHeight * actualHeight)
            End If
        End If
        Me.ClientSize = New Size(newWidth, newHeight)
        ' Resetting the info level hides the text overlay after each fit.
        _infoLevel = 0
        ImageView.Refresh()
        busy = False
    End Sub

    Private Sub InfoItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InfoItem.Click
        ' Shows every information layer at once.
        _infoLevel = 6
        ImageView.Refresh()
    End Sub

    Private Sub PauseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseButton.Click
        '停止ボタン
        RefreshTimer.Enabled = Not RefreshTimer.Enabled
        If RefreshTimer.Enabled = True Then
            PauseButton.Text = "停止"
        Else
            PauseButton.Text = "再開"
        End If

    End Sub

    ''' <summary>
    ''' Advances the animation on the main form. Normal mode shows the new frame by giving the
    ''' PictureBox a copy of the current frame. Other modes repaint through Paint.
    ''' </summary>
    Private Sub RefreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        My.Forms.MainForm.ThreadsStop = True
        Call My.Forms.MainForm.ImageAnimetion()
        If My.Forms.MainForm.ImageChanged = True Then
            If AppState.QualityIndex = AppState.QualityLevel.Standard Then
                ' The old image is disposed only after the PictureBox holds the new copy, so it
                ' never shows a disposed bitmap. Cloning keeps CurrentFrame itself from being
                ' disposed here.
                Dim oldImage As Image = ImageView.Image
                ImageView.Image = CType(AppState.CurrentFrame.Clone(), Image)
                If oldImage IsNot Nothing Then oldImage.Dispose()
            Else
                ImageView.Refresh()
            End If
            My.Forms.MainForm.ImageChanged = False
        End If
        If InfoPanel.Visible = True Then
            ' InfoPanel hides itself 5 seconds after the last speed or skip-frames interaction;
            ' Abs keeps the gap positive even if the clock moves back.
            Dim elapsed As Long = Math.Abs(DateDiff(DateInterval.Second, _lastInteraction, Now))   '経過秒数
            If elapsed >= 5 Then InfoPanel.Visible = False
        End If

    End Sub

    Private Sub SpeedTrackBar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpeedTrackBar.MouseEnter
        ' Focusing on hover lets keyboard input reach the track bar without a click.
        SpeedTrackBar.Focus()
    End Sub

    Private Sub SpeedTrackBar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpeedTrackBar.MouseLeave
        _lastInteraction = Now
    End Sub

    Private Sub SpeedTrackBar_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SpeedTrackBar.MouseUp
        ' On release the value snaps down to a multiple of 25: 137 gives Int(5.48)*25 = 125, and
        ' -30 gives Int(-1.2)*25 = -50.
        Dim value As Single = SpeedTrackBar.Value
        value = Int(value / 25) * 25
        SpeedTrackBar.Value = CInt(value)
        ApplySpeed(value)
    End Sub

    Private Sub SpeedTrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpeedTrackBar.Scroll
        Dim value As Single = SpeedTrackBar.Value
        ApplySpeed(value)
    End Sub

    ''' <summary>
    ''' Turns the track value into a speed factor of 2^(value/50), truncated to two decimals. 0
    ''' gives 1, 100 gives 4, -100 gives 0.25, and 25 gives 1.414, stored as 1.41.
    ''' </summary>
    Private Sub ApplySpeed(ByVal value As Object)
        Static maxValue As Integer = 0
        Static minValue As Integer = 0
        If value > maxValue Or value < minValue Then
            If value > maxValue Then maxValue = value
            If value < minValue Then minValue = value
        End If
        value = 2 ^ (value / 100 * 2)
        value = Int(value * 100) / 100
        AppState.PlaybackSpeed = CSng(value)
        _lastInteraction = Now
    End Sub

    Private Sub SkipFramesCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SkipFramesCheck.CheckedChanged
        '表示フレームを間引くか否か
        My.Forms.MainForm.SkipFrames = Me.SkipFramesCheck.Checked

        ' Changing the check also resets the timer interval to 80 ms, whatever it was before.
        RefreshTimer.Interval = 80

        _lastInteraction = Now

    End Sub

    Private Sub SkipFramesCheck_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SkipFramesCheck.MouseEnter
        SkipFramesCheck.Focus()
    End Sub

    ''' <summary>
    ''' In loading mode the big view is maximised. Otherwise the main form is restored first and
    ''' the big view returns to normal size.
    ''' </summary>
    Private Sub LargeViewItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LargeViewItem.Click
        My.Forms.MainForm.AdjustFormSizeH.Checked = False
        Me.OriginalSizeItem.Checked = False
        Me.LargeViewItem.Checked = True
        ' Clearing MonSizeF stops window dragging outside loading mode.
        My.Forms.MainForm.MonSizeF = False
        _infoLevel = 0
        If AppState.IsLoading Then
            AppState.BigView.WindowState = Windows.Forms.FormWindowState.Maximized
        Else
            RestoreMainWindow()
            AppState.BigView.WindowState = Windows.Forms.FormWindowState.Normal
        End If

    End Sub

    ''' <summary>
    ''' Draws the current frame letterboxed into the view with the main form's quality setting for
    ''' QualityIndex. The outline is 1 px smaller so it stays inside the drawn area.
    ''' </summary>
    Private Sub DrawImageFitted(ByRef g As System.Drawing.Graphics)
        Dim imageWidth As Integer, imageHeight As Integer
        Dim viewWidth As Integer = ImageView.Width
        Dim drawLeft As Integer, drawRight As Integer
        Dim viewHeight As Integer = ImageView.Height
        imageWidth = AppState.CurrentFrame.Width
        imageHeight = AppState.CurrentFrame.Height
        Dim drawTop As Integer, drawBottom As Integer
        ' MapPoint maps the image corners to view coordinates, and the differences give the drawn
        ' width and height.
        MapPoint(0, 0, drawLeft, drawTop, viewWidth, viewHeight, imageWidth, imageHeight)
        MapPoint(imageWidth, imageHeight, drawRight, drawBottom, viewWidth, viewHeight, imageWidth, imageHeight)
        ' ApplyQuality sets up g for QualityIndex before DrawImage uses it.
        My.Forms.MainForm.ApplyQuality(g, AppState.QualityIndex)
        g.DrawImage(AppState.CurrentFrame, drawLeft, drawTop, drawRight - drawLeft, drawBottom - drawTop)
        g.DrawRectangle(Pens.Gray, drawLeft, drawTop, drawRight - drawLeft - 1, drawBottom - drawTop - 1)
    End Sub

    ''' <summary>
    ''' Draws only the outline of where the letterboxed frame sits; it is used in Normal mode, where
    ''' the PictureBox shows the image itself.
    ''' </summary>
    Private Sub DrawImageFrame(ByRef g As System.Drawing.Graphics)
        Dim imageWidth As Integer, imageHeight As Integer
        Dim viewWidth As Integer = ImageView.Width
        Dim drawLeft As Integer, drawRight As Integer
        Dim viewHeight As Integer = ImageView.Height
        imageWidth = AppState.CurrentFrame.Width
        imageHeight = AppState.CurrentFrame.Height
        Dim drawTop As Integer, drawBottom As Integer
        MapPoint(0, 0, drawLeft, drawTop, viewWidth, viewHeight, imageWidth, imageHeight)
        MapPoint(imageWidth, imageHeight, drawRight, drawBottom, viewWidth, viewHeight, imageWidth, imageHeight)
        g.DrawRectangle(Pens.Gray, drawLeft, drawTop, drawRight - drawLeft - 1, drawBottom - drawTop - 1)
    End Sub

    ''' <summary>
    ''' Maps a point in image pixels to view pixels for an image scaled to fit and centred. When the
    ''' view is relatively taller (viewAspect &lt;= imageAspect), the image fills the width: the
    ''' vertical padding, in image pixels, is added to y before scaling by viewWidth/imageWidth.
    ''' Otherwise the same is done for x. Example: view 400x400, image 200x100: padding (200-100)/2
    ''' = 50, so (0,0) maps to (0,100) and (200,100) to (400,300).
    ''' </summary>
    Public Sub MapPoint(ByVal srcX As Single, ByVal srcY As Single, ByRef destX As Single, ByRef destY As Single, ByVal viewWidth As Single, ByVal viewHeight As Single, ByVal imageWidth As Single, ByVal imageHeight As Single)
        ' Any zero size returns with destX and destY unchanged, so the caller's variables keep
        ' their earlier values.
        If imageWidth = 0 Or imageHeight = 0 Or viewWidth = 0 Or viewHeight = 0 Then Return
        Dim imageAspect As Single, viewAspect As Single
        Dim x As Single = srcX
        Dim y As Single = srcY
        viewAspect = viewWidth / viewHeight
        imageAspect = imageWidth / imageHeight
        Dim mappedX As Single, mappedY As Single
        If viewAspect <= imageAspect Then
            y += (viewHeight / viewWidth * imageWidth - imageHeight) / 2
            mappedX = x / imageWidth * viewWidth
            mappedY = y / imageWidth * viewWidth
        Else
            x += (viewWidth / viewHeight * imageHeight - imageWidth) / 2
            mappedX = x / imageHeight * viewHeight
            mappedY = y / imageHeight * viewHeight
        End If
        ' Int floors the results; callers that pass Integer variables get them copied back after
        ' the call.
        destX = Int(mappedX)
        destY = Int(mappedY)
    End Sub

    Private Sub QualityNormalItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QualityNormalItem.Click
        ' Each quality item stores its level in QualityIndex, then refreshes the menu checks, the
        ' PictureBox image and the quality text.
        AppState.QualityIndex = AppState.QualityLevel.Standard
        UpdateQualityChecks()
    End Sub

    Private Sub QualityMosaicItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QualityMosaicItem.Click
        AppState.QualityIndex = AppState.QualityLevel.WeakMosaic
        UpdateQualityChecks()
    End Sub

    Private Sub QualityLowItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QualityLowItem.Click
        AppState.QualityIndex = AppState.QualityLevel.Low
        UpdateQualityChecks()
    End Sub

    Private Sub QualityHighItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QualityHighItem.Click
        AppState.QualityIndex = AppState.QualityLevel.High
        UpdateQualityChecks()
    End Sub

    Private Sub QualityZoomDownItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QualityZoomDownItem.Click
        AppState.QualityIndex = AppState.QualityLevel.HighQualityBilinear
        UpdateQualityChecks()
    End Sub

    Private Sub QualityZoomDown2Item_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QualityZoomDown2Item.Click
        AppState.QualityIndex = AppState.QualityLevel.HighQualityBicubic
        UpdateQualityChecks()
    End Sub

    Private Sub QualityZoomUpItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QualityZoomUpItem.Click
        AppState.QualityIndex = AppState.QualityLevel.BilinearQuality
        UpdateQualityChecks()
    End Sub

    Private Sub QualityZoomUp2Item_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QualityZoomUp2Item.Click
        AppState.QualityIndex = AppState.QualityLevel.BicubicQuality
        UpdateQualityChecks()
    End Sub

    ''' <summary>
    ''' Exactly one quality item ends up checked. An unknown QualityIndex checks Normal.
    ''' </summary>
    Private Sub UpdateQualityChecks()
        Me.QualityMosaicItem.Checked = False
        Me.QualityNormalItem.Checked = False
        Me.QualityLowItem.Checked = False
        Me.QualityHighItem.Checked = False
        Me.QualityZoomUpItem.Checked = False
        Me.QualityZoomUp2Item.Checked = False
        Me.QualityZoomDownItem.Checked = False
        Me.QualityZoomDown2Item.Checked = False
        Select Case AppState.QualityIndex
            Case AppState.QualityLevel.Standard
                Me.QualityNormalItem.Checked = True
            Case AppState.QualityLevel.WeakMosaic
                Me.QualityMosaicItem.Checked = True
            Case AppState.QualityLevel.High
                Me.QualityHighItem.Checked = True
            Case AppState.QualityLevel.Low
                Me.QualityLowItem.Checked = True
            Case AppState.QualityLevel.BilinearQuality
                Me.QualityZoomUpItem.Checked = True
            Case AppState.QualityLevel.BicubicQuality
                Me.QualityZoomUp2Item.Checked = True
            Case AppState.QualityLevel.HighQualityBilinear
                Me.QualityZoomDownItem.Checked = True
            Case AppState.QualityLevel.HighQualityBicubic
                Me.QualityZoomDown2Item.Checked = True
            Case Else
                Me.QualityNormalItem.Checked = True
        End Select

        ' Replaces the PictureBox image with a blank copy so a mode switch leaves no stale frame.
        ' In Normal mode a frame returns at the next RefreshTimer tick that sees ImageChanged.
        Dim oldImage As Image = ImageView.Image
        ImageView.Image = CType(_blankImage.Clone(), Image)
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' AppState.QualityIndex must be a valid index into QualityNames.
        _qualityText = "画像品質 : " & AppState.QualityNames(AppState.QualityIndex) '今現在の表示している画像品質
    End Sub

    Private Sub FrameLessItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrameLessItem.Click
    End Sub

    Private Sub RestoreMainWindow()
        ' LargeViewItem calls this before returning the view to normal size outside loading mode.
        My.Forms.MainForm.RestoreWindow()
    End Sub

    Private Sub PauseButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PauseButton.MouseMove
        ' Hides the pause button when the pointer's X inside the button is within 10 px of
        ' ImageView's width.
        If e.X > ImageView.Width - 10 Then
            PauseButton.Hide()
        End If
    End Sub

End Class
