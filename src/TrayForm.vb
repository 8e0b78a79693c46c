' Implements a small drop-target window that accepts a file, folder or shortcut dragged onto
' ImageBox. A shortcut is resolved through WScript.Shell, and the path is then sorted by its
' extension. List files go to MainForm's list timer. Images and folders go to MainForm.InputSetup,
' and an image also gets a preview copy. Dragging with the left button moves the window, kept
' inside the screen working area, using _formLeft and _formTop, which are set on load and on each
' mouse down. Paint draws a double border and either the placeholder text, while the form is
' disabled, or a centred drop hint.
Option Explicit On
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.runtime.Serialization.Formatters.Binary
Imports System.Media


Public Class TrayForm
    Dim MouseDnX As Integer
    Dim MouseDnY As Integer
    Dim DownWidth As Integer
    Dim DownHeight As Integer
    Dim ClientW As Integer
    Dim ClientH As Integer
    Public _screenWidth As Integer
    Public _screenHeight As Integer
    Dim ClientX As Integer
    Dim ClientY As Integer
    Dim TimeCntD As Boolean
    Dim TimeCntM As Boolean
    Dim TimeCntU As Boolean
    Dim Moved As Boolean
    Dim MouseLDn As Boolean = False
    Public _formLeft As Integer
    Public _formTop As Integer
    Dim IsReady As Boolean = True
    Dim OldFont As Font = DefaultFont
    Public _placeholderText As String = ""

    Private Sub TrayForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Without AllowDrop the DragEnter and DragDrop handlers below are never raised.
        ImageBox.AllowDrop = True
        OldFont = My.Forms.MainForm.UiFont
        ClientW = Me.Width '128
        ClientH = Me.Height '128

        ' Only the width and height are kept, so the drag clamp treats the working area as
        ' starting at 0,0.
        Dim wa As Rectangle = My.Computer.Screen.WorkingArea '作業領域の大きさ

        _screenWidth = wa.Width
        _screenHeight = wa.Height

        _formLeft = Me.Left
        _formTop = Me.Top

        Dim bm As New Bitmap(30, 30)
        Dim g As Graphics = Graphics.FromImage(bm)
        Dim size As SizeF
        Dim tmpFont As Font
        ' Tries bold sizes from 50 down to 1 and keeps the first whose caption is narrower than
        ' the button; setting i to 0 makes Next step to -1 and end the loop, and each rejected
        ' font is disposed.
        For i As Integer = 50 To 1 Step -1
            tmpFont = New Font(OldFont.Name, i, FontStyle.Bold)
            size = g.MeasureString(CloseButton.Text, tmpFont)
            If size.Width < CloseButton.Width Then
                CloseButton.Font = tmpFont
                i = 0
            Else
                tmpFont.Dispose()
            End If
        Next i
        g.Dispose()
        bm.Dispose()

        ImageBox.Refresh()

    End Sub

    Private Sub ImageBox_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles ImageBox.DragDrop


        LoadDroppedFile(sender, e)

    End Sub

    Private Sub ImageBox_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles ImageBox.DragEnter
        ' Every drag is accepted as a copy; LoadDroppedFile exits when the data holds no file
        ' list.
        e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub ImageBox_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ImageBox.MouseDown

        ' Stores the grab point in ImageBox coordinates and reloads the window position, so each
        ' drag starts from where the form actually is.
        MouseDnX = e.X
        MouseDnY = e.Y
        DownWidth = Me.Width
        DownHeight = Me.Height
        TimeCntD = False
        TimeCntM = False
        TimeCntU = False
        Moved = False
        MouseLDn = False

        _formLeft = Me.Left
        _formTop = Me.Top

    End Sub

    Private Sub ImageBox_MouseEnter(sender As System.Object, e As System.EventArgs) Handles ImageBox.MouseEnter
    End Sub

    Private Sub ImageBox_MouseLeave(sender As System.Object, e As System.EventArgs) Handles ImageBox.MouseLeave
    End Sub

    Private Sub ImageBox_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ImageBox.MouseMove
        If e.Button = Windows.Forms.MouseButtons.None Then Exit Sub

        Static MoveX As Integer = e.X
        Static MoveY As Integer = e.Y

        ' The window follows the pointer, so e.X stays near the grab point and the difference is
        ' the step to apply; grabbed at (10,10) with the pointer now at (15,8), the window moves 5
        ' right and 2 up. The Static initialisers are overwritten here on every event.
        MoveX = e.X - MouseDnX
        MoveY = e.Y - MouseDnY
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If MoveX <> MouseDnX Or MoveY <> MouseDnY Then MouseLDn = True
            If MoveX <> 0 Or MoveY <> 0 Then


                ' Clamps each axis to the working area. With a width of 1920, ClientW 128,
                ' _formLeft 1790 and MoveX 10, the sum 1928 passes the edge and left becomes 1792;
                ' a result at or below 0 becomes 0.
                If (_formLeft + MoveX > 0) And (_formLeft + MoveX + ClientW < _screenWidth) Then
                    _formLeft = _formLeft + MoveX
                ElseIf _formLeft + MoveX <= 0 Then
                    _formLeft = 0
                ElseIf _formLeft + MoveX + ClientW >= _screenWidth Then
                    _formLeft = _screenWidth - ClientW
                End If

                If (_formTop + MoveY > 0) And (_formTop + MoveY + ClientH < _screenHeight) Then
                    _formTop = _formTop + MoveY
                ElseIf _formTop + MoveY <= 0 Then
                    _formTop = 0
                ElseIf _formTop + MoveY + ClientH >= _screenHeight Then
                    _formTop = _screenHeight - ClientH
                End If

                Me.Location = New Point(_formLeft, _formTop)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
        End If
    End Sub

    Private Sub ImageBox_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ImageBox.MouseUp

    End Sub

    Public Sub ResolveShortcut(shortcutfullpath As String, ByRef shortcutfilename As String, ByRef shortcutIconpath As String, ByRef FileExist As Boolean)
        Dim fullpath As String
        Dim linkPath As String
        Dim Pstr As Integer
        '↓ショートカットのファイルパスを取得する
        Dim Shell = CreateObject("WScript.Shell")
        '渡されたパスにあるショートカットファイルを読み込む
        linkPath = shortcutfullpath
        ' Late-bound COM call; CreateShortcut on an existing .lnk path loads that shortcut's
        ' properties.
        Dim shortcut = Shell.createshortcut(linkPath)
        Dim fullpath2 = shortcut.targetpath()

        '↓取得したファイル名を確認
        shortcutfilename = CType(fullpath2, String)
        ' True when the target is either an existing file or an existing folder.
        FileExist = False
        If System.IO.File.Exists(shortcutfilename) = True Then
            FileExist = True
        ElseIf System.IO.Directory.Exists(shortcutfilename) = True Then
            FileExist = True
        End If

        shortcutIconpath = shortcut.Iconlocation.ToString

        ' IconLocation has the form "path,index"; the backward scan stops at the last comma and
        ' keeps the text before it, so "app.exe,0" gives "app.exe", and text with no comma is kept
        ' whole.
        fullpath = shortcut.Iconlocation.ToString
        Pstr = Len(fullpath)
        For N As Integer = Len(fullpath) To 1 Step -1
            If Mid(fullpath, N, 1) = "," Then
                Pstr = N - 1
                N = 1
            End If
        Next
        fullpath = Mid(fullpath, 1, Pstr)

        shortcutIconpath = fullpath
    End Sub

    Public Sub LoadDroppedFile(sender As System.Object, e As System.Windows.Forms.DragEventArgs)

        ' Clears the preview first and disposes the old image, so even a rejected drop leaves a
        ' blank 16 by 16 picture.
        Dim bmp As New Bitmap(16, 16)
        Dim oldImage As Image = ImageBox.Image
        ImageBox.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()
        Dim DropFPs() As String
        DropFPs = e.Data.GetData(DataFormats.FileDrop)
        If DropFPs Is Nothing OrElse DropFPs.Length = 0 Then Exit Sub
        Dim tmpExt As String
        ' Only the first dropped item is used.
        CurrentPath = DropFPs(0)
        Dim shortcutTarget As String
        Dim shortcutIcon As String
        Dim shortcutFileExist As Boolean
        ' A shortcut is replaced by its target, and everything below classifies the target
        ' instead.
        tmpExt = Path.GetExtension(CurrentPath).ToLower
        If tmpExt = ".lnk" Then
            ResolveShortcut(CurrentPath, shortcutTarget, shortcutIcon, shortcutFileExist)
            CurrentPath = shortcutTarget
        End If
        If System.IO.Directory.Exists(CurrentPath) = True Then
            IsFolder = True
        Else
            IsFolder = False
        End If
        Dim lower_ext As String
        lower_ext = Path.GetExtension(CurrentPath).ToLower
        ' Starts as true; the empty Case branches keep it true for the listed image extensions,
        ' and only Case Else clears it. A folder with no extension lands in Case Else and is
        ' handled by the IsFolder branch.
        IsImageFile = True
        Select Case lower_ext
            Case ".jpg"
            Case ".jpeg"
            Case ".jpe"
            Case ".jfif"
            Case ".png"
            Case ".bmp"
            Case ".dib"
            Case ".tiff"
            Case ".tif"
            Case ".gif"
            Case ".wmf"
            Case ".emf"
            Case ".exif"
            Case My.Forms.MainForm.ListExtension.ToLower, My.Forms.MainForm.ListExtension2.ToLower
                ' A list file is handed to MainForm, its timer is started and this form closes
                ' without going on to the image or folder handling.
                Me.Hide()
                My.Forms.MainForm.PendingListFile = CurrentPath
                My.Forms.MainForm.ListPending = True
                My.Forms.MainForm.StartListTimer()
                Close()
                Exit Sub
            Case Else
                IsImageFile = False
        End Select
        Me.Refresh()

        Dim ret2 As String = ""
        Dim ret01 As String = ""

        If IsImageFile = True Then
            ret01 = lower_ext & "画像"
            ret2 = IO.Path.GetFileName(CurrentPath)
            ret01 &= vbNewLine & vbNewLine & ret2
            ' Disabled while InputSetup runs, so Paint shows _placeholderText instead of the drop
            ' hint.
            Me.Enabled = False
            My.Forms.MainForm.InputSetup(CurrentPath)
            Me.Enabled = True
        ElseIf IsFolder = True Then
            ret2 = IO.Path.GetFileName(CurrentPath)
            ret01 = vbNewLine & ret2

            ret01 &= " フォルダ"
            Me.Enabled = False
            My.Forms.MainForm.InputSetup(CurrentPath)
            Me.Enabled = True

        Else
            ret2 = IO.Path.GetFileName(CurrentPath)
            ret01 &= vbNewLine & vbNewLine & ret2
            ' Any other file only beeps and stops here, with the blank preview left in place.
            My.Computer.Audio.PlaySystemSound(SystemSounds.Beep)
            Exit Sub
        End If
        ' An empty ImagePath ends here, so no preview or context menu is set.
        If My.Forms.MainForm.ImagePath = "" Then
            Exit Sub
        End If
        If IsImageFile = True Then
            ShowImage(CurrentPath)
        End If

        ' The list context menu is attached only when ImageStore reports at least one list file.
        If ImageStore.iListFilesVolume >= 1 Then
            My.Forms.MainForm.PictureBox1.ContextMenuStrip = My.Forms.MainForm.ListContextMenu
        End If

    End Sub
    Private Sub ShowImage(ByVal FPname)

        ' Drawing onto a new bitmap and disposing the loaded one releases the file, since a bitmap
        ' loaded from a file keeps it open until disposed; the preview then owns only the copy.
        Dim bmp As Bitmap = Bitmap.FromFile(FPname)


        Dim dst As New Bitmap(bmp.Width, bmp.Height)
        Dim g As Graphics = Graphics.FromImage(dst)

        g.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)
        g.Dispose()
        bmp.Dispose()
        Dim oldImage As Image = ImageBox.Image
        ImageBox.Image = dst
        If oldImage IsNot Nothing Then oldImage.Dispose()

    End Sub

    Private Sub CloseButton_Click(sender As System.Object, e As System.EventArgs) Handles CloseButton.Click
        ' MainForm is notified before this form closes.
        My.Forms.MainForm.CloseTray()
        Close()
    End Sub
    Private Sub ImageBox_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles ImageBox.Paint

        Dim w As Integer
        Dim h As Integer
        ' One less than the size so the outer rectangle's right and bottom edges stay inside the
        ' control; the black one is inset by a pixel.
        w = ImageBox.Width - 1
        h = ImageBox.Height - 1
        Dim pn As Pen
        Dim pa As Pen

        pa = New Pen(Color.Black)
        pn = New Pen(Color.White)
        e.Graphics.DrawRectangle(pn, 0, 0, w, h)
        e.Graphics.DrawRectangle(pa, 1, 1, w - 2, h - 2)
        pn.Dispose()
        pa.Dispose()
        ' While disabled, the placeholder is drawn in the measured UI font at the bottom-right
        ' corner, with a 4 pixel margin.
        If Me.Enabled = False Then
            Dim g As Graphics = e.Graphics
            Dim str As String = _placeholderText
            Dim fnt As Font = OldFont
            Dim strSize As SizeF = g.MeasureString(str, fnt)
            g.DrawString(str, fnt, Brushes.Black, ImageBox.Width - strSize.Width - 4, ImageBox.Height - strSize.Height - 4)
        Else

            Dim g As Graphics = e.Graphics
            Dim str As String = "ここに画像を" & vbCrLf & "ドラッグドロップ"
            Dim fnt As Font = New Font(DefaultFont.Name, 13, FontStyle.Bold)
            Dim strSize As SizeF = g.MeasureString(str, fnt)

            ' Centres the hint; a width of 127 and text 100 wide give 13.5, which converts to 14.
            Dim cntW As Integer = (w - strSize.Width) / 2
            Dim cntH As Integer = (h - strSize.Height) / 2

            ' Four white copies offset by one pixel, with black drawn on top, outline the text so
            ' it stays readable over any preview.
            g.DrawString(str, fnt, Brushes.White, cntW - 1, cntH - 0)
            g.DrawString(str, fnt, Brushes.White, cntW + 1, cntH - 0)
            g.DrawString(str, fnt, Brushes.White, cntW - 0, cntH - 1)
            g.DrawString(str, fnt, Brushes.White, cntW - 0, cntH + 1)

            g.DrawString(str, fnt, Brushes.Black, cntW, cntH)
            fnt.Dispose()
        End If

    End Sub

End Class
