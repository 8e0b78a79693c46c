Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class MainForm

    ''' <summary>
    ''' The image-list files the tray accepts: the extension of AppState.ItemListFile, and text.
    ''' </summary>
    Public ListExtension As String = IO.Path.GetExtension(AppState.ItemListFile)
    Public ListExtension2 As String = ".txt"
    ''' <summary>
    ''' The image files a dropped folder gives to the list, the same that the tray accepts.
    ''' </summary>
    Private ImageExtensions As String() = {".jpg", ".jpeg", ".jpe", ".jfif", ".png", ".bmp", ".dib", _
                                           ".tiff", ".tif", ".gif", ".wmf", ".emf", ".exif"}
    ''' <summary>
    ''' Interpolation for each AppState.QualityLevel value; Auto (0) draws as Standard.
    ''' </summary>
    Private QualityModes As InterpolationMode() = {InterpolationMode.Default, InterpolationMode.Default, _
        InterpolationMode.NearestNeighbor, InterpolationMode.Low, InterpolationMode.High, _
        InterpolationMode.Bilinear, InterpolationMode.Bicubic, _
        InterpolationMode.HighQualityBilinear, InterpolationMode.HighQualityBicubic}

    ''' <summary>
    ''' A dropped list file waits in PendingListFile while ListPending is set, until ListTimer loads
    ''' it.
    ''' </summary>
    Public PendingListFile As String = ""
    Public ListPending As Boolean = False
    ''' <summary>
    ''' Path of the opened image; "" while none is open.
    ''' </summary>
    Public ImagePath As String = ""
    Public MonSizeF As Boolean = False
    Public ThreadsStop As Boolean = False
    Public ImageChanged As Boolean = False
    Public SkipFrames As Boolean = False
    Public コマ数 As Integer = 1
    Public GifAnimeTime As Double = 0

    Private _image As Image
    Private _frameDimension As FrameDimension
    ''' <summary>
    ''' Frame delays in ms, at least 10, so that a zero delay cannot stop the playback loop.
    ''' </summary>
    Private _delays As Integer() = {10}
    Private _frame As Integer = 0
    Private _frameTime As Double = 0
    Private _lastTick As DateTime = Now

    Public ReadOnly Property UiFont As Font
        Get
            Return Me.Font
        End Get
    End Property

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ScreenList.Items.AddRange(Screen.AllScreens)
        ScreenList.SelectedIndex = AppState.MonitorIndex
        If AppState.ShowTray Then AppState.Tray.Show()
        AppState.Dot.Show()
    End Sub

    Public Sub CloseTray()
        AppState.ShowTray = False
    End Sub

    Public Sub RestoreWindow()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub ScreenList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScreenList.SelectedIndexChanged
        AppState.MonitorIndex = ScreenList.SelectedIndex
        SyncMonitorSettings()
    End Sub

    ''' <summary>
    ''' The box that BigViewForm_LocationChanged keeps the big view in: the working area of the
    ''' chosen screen.
    ''' </summary>
    Public Sub SyncMonitorSettings()
        Dim area As Rectangle = CType(ScreenList.Items(AppState.MonitorIndex), Screen).WorkingArea
        AppState.MonitorLeft = area.X
        AppState.MonitorWidth = area.Width
        AppState.MonitorTop = area.Y
        AppState.MonitorHeight = area.Height
    End Sub

    Private Sub BigViewMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BigViewMenuItem.CheckedChanged
        If BigViewMenuItem.Checked Then
            ShowBigView()
        ElseIf AppState.BigView.Visible Then
            ' The view's FormClosing hides it before it clears this check, so it is not closed twice.
            AppState.BigView.Close()
        End If
    End Sub

    Private Sub ShowBigView()
        AppState.BigView.Show()
        AppState.BigView.WindowState = FormWindowState.Normal
        AppState.BigView.RefreshTimer.Enabled = True
        AppState.BigView.FadeIn()
    End Sub

    Private Sub AdjustFormSizeH_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdjustFormSizeH.CheckedChanged
        If AdjustFormSizeH.Checked And ImagePath <> "" Then AppState.BigView.FitWindowToImage()
    End Sub

    ''' <summary>
    ''' A dropped image joins the list and is opened; a dropped folder gives the list its image
    ''' files, and the first of them that joined is opened.
    ''' </summary>
    Public Sub InputSetup(ByVal path As String)
        If IO.Directory.Exists(path) Then
            Dim first As String = ""
            Dim files As String() = IO.Directory.GetFiles(path)
            Array.Sort(files, StringComparer.Ordinal)
            For Each file As String In files
                If ImageExtensions.Contains(IO.Path.GetExtension(file).ToLower) AndAlso AddToList(file) AndAlso first = "" Then first = file
            Next
            If first <> "" Then OpenImage(first)
        Else
            AddToList(path)
            OpenImage(path)
        End If
    End Sub

    ''' <summary>
    ''' Stores path in a slot after the last entry, as AppendList stores; False when refused.
    ''' </summary>
    Private Function AddToList(ByVal path As String) As Boolean
        Dim index As Integer = ImageStore.iListFilesVolume + 1
        ReDim Preserve ImageStore.rListFiles(index)
        If ImageStore.IsReadable(path) AndAlso ImageStore.StoreEntry(index, path, "ソート") Then
            ImageStore.iListFilesVolume = index
            Return True
        End If
        ReDim Preserve ImageStore.rListFiles(index - 1)
        Return False
    End Function

    ''' <summary>
    ''' Reads the image from memory, so the file stays unlocked, fills the big view's info and
    ''' shows the first frame there.
    ''' </summary>
    Private Sub OpenImage(ByVal path As String)
        Dim img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path)))
        _frameDimension = New FrameDimension(img.FrameDimensionsList(0))
        コマ数 = img.GetFrameCount(_frameDimension)
        GifAnimeTime = 0
        ReDim _delays(コマ数 - 1)
        Dim hasDelays As Boolean = コマ数 > 1 AndAlso img.PropertyIdList.Contains(&H5100)
        For i As Integer = 0 To コマ数 - 1
            Dim delay As Integer = 0
            If hasDelays Then
                ' libgdiplus gives only the selected frame's delay (4 bytes); Windows gives all.
                img.SelectActiveFrame(_frameDimension, i)
                Dim value As Byte() = img.GetPropertyItem(&H5100).Value
                delay = BitConverter.ToInt32(value, If(value.Length >= 4 * コマ数, 4 * i, 0)) * 10
            End If
            GifAnimeTime += delay / 1000
            _delays(i) = Math.Max(delay, 10)
        Next
        If hasDelays Then img.SelectActiveFrame(_frameDimension, 0)
        If _image IsNot Nothing Then _image.Dispose()
        _image = img
        _frame = 0
        _frameTime = 0
        _lastTick = Now
        ImagePath = path

        Dim info As New IO.FileInfo(path)
        AppState.BigView._originalWidth = img.Width
        AppState.BigView._originalHeight = img.Height
        AppState.BigView._infoText = info.Name
        AppState.BigView._fileSize = CInt(info.Length)
        AppState.BigView._fileSizeText = SizeText(info.Length)
        AppState.BigView._createdTime = info.CreationTime.ToString("yyyy/MM/dd HH:mm:ss")
        AppState.BigView._modifiedTime = info.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
        AppState.BigView._folderName = info.DirectoryName
        ShowFrame()

        ' With the item checked already, the view is restored and its timer restarted.
        If BigViewMenuItem.Checked Then ShowBigView() Else BigViewMenuItem.Checked = True
        If AdjustFormSizeH.Checked Then AppState.BigView.FitWindowToImage()
    End Sub

    Private Function SizeText(ByVal bytes As Long) As String
        If bytes < 1024 Then Return bytes & "B"
        If bytes < 1024 * 1024 Then Return Format(bytes / 1024, "0.0") & "KB"
        Return Format(bytes / 1024 / 1024, "0.0") & "MB"
    End Function

    Private Sub ShowFrame()
        Dim oldFrame As Image = AppState.CurrentFrame
        AppState.CurrentFrame = New Bitmap(_image)
        PictureBox1.Image = AppState.CurrentFrame
        oldFrame.Dispose()
        ImageChanged = True
    End Sub

    ''' <summary>
    ''' Called on each tick of the big view: moves to the next frame once the current frame's delay
    ''' has passed, the time between ticks scaled by AppState.PlaybackSpeed. With SkipFrames, frames
    ''' whose time has gone are skipped; without it, one frame a tick at most.
    ''' </summary>
    Public Sub ImageAnimetion()
        If _image Is Nothing OrElse コマ数 <= 1 Then Return
        Dim tick As DateTime = Now
        _frameTime += (tick - _lastTick).TotalMilliseconds * AppState.PlaybackSpeed
        _lastTick = tick
        Dim frame As Integer = _frame
        Do While _frameTime >= _delays(frame)
            _frameTime -= _delays(frame)
            frame = (frame + 1) Mod コマ数
            If SkipFrames = False Then
                ' Time owed beyond the next frame is dropped.
                _frameTime = Math.Min(_frameTime, _delays(frame))
                Exit Do
            End If
        Loop
        If frame = _frame Then Return
        _frame = frame
        _image.SelectActiveFrame(_frameDimension, frame)
        ShowFrame()
    End Sub

    Public Sub ApplyQuality(ByVal g As Graphics, ByVal level As Integer)
        g.InterpolationMode = QualityModes(level)
    End Sub

    ''' <summary>
    ''' Starts the one-shot ListTimer, so that the tray's drop returns before the list loads.
    ''' </summary>
    Public Sub StartListTimer()
        ListTimer.Start()
    End Sub

    Private Sub ListTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListTimer.Tick
        ListTimer.Stop()
        If ListPending = False Then Return
        ListPending = False
        AppState.ListForm._listFilePath = PendingListFile
        AppState.ListForm._cancelRequested = False
        AppState.ListForm.Show()
        AppState.ListForm.AppendList()
        AppState.ListForm.Hide()
        If ImageStore.iListFilesVolume >= 1 Then
            PictureBox1.ContextMenuStrip = ListContextMenu
            OpenImage(ImageStore.rListFiles(1).sAddress)
        End If
    End Sub

    Private Sub SaveListItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveListItem.Click
        Using dialog As New SaveFileDialog()
            dialog.FileName = AppState.ItemListFile
            dialog.Filter = "*" & ListExtension & "|*" & ListExtension
            If dialog.ShowDialog() <> DialogResult.OK Then Return
            AppState.ListForm._listFilePath = dialog.FileName
        End Using
        AppState.ListForm.Show()
        AppState.ListForm.SaveList()
        AppState.ListForm.Hide()
    End Sub

End Class
