''' <summary>
''' Lets the user pick one drive from a checked list that keeps exactly one item checked, and
''' returns the choice through SelectedDrive and Confirmed. Load scales every control, grows the
''' list by its item count and centres the form. Confirmed ends False when a drive is accepted and
''' True otherwise.
''' </summary>
Public Class DriveSelectionForm

    Private Sub DriveSelectionForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    Private idx As Integer = 0
    Public SelectedDrive As String = ""
    Public Confirmed As Boolean = True


    Public BaseWidth As Integer
    Public BaseHeight As Integer
    Private Sub DriveSelectionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This must be read before フォント関連 runs, because that method sizes the list from it.
        BaseListHeight = DriveList.Height

        Call 画面座標等を設定()

        Call フォント関連()

        ' This and Items(0) assume at least one entry, and item 0 starts as the choice.
        DriveList.SetItemChecked(idx, True)

        SelectedDrive = DriveList.Items(0)
        Dim itemCount As Integer = DriveList.Items.Count
        ' The scaled list height counts as one row, plus 2 pixels. With height 40 and 3 items,
        ' growth is 40*2+2 = 82, and the list, buttons and form all move by 82.
        Dim growth As Integer = DriveList.Height * (itemCount - 1) + 2
        DriveList.Height += growth
        DecideButton.Top += growth
        CancelButton.Top += growth
        Me.Height += growth

        Dim rect As Rectangle
        rect = My.Computer.Screen.WorkingArea
        ' The Double results are rounded into Integers: a 1920-wide area and a 793-wide form give
        ' 563.5, stored as 564.
        Dim x As Integer = (rect.Width / 2) - (Me.Width / 2)
        Dim y As Integer = (rect.Height / 2) - (Me.Height / 2)
        Me.Location = New Point(x, y)

    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Confirmed = True
        Me.Close()
    End Sub

    Private Sub DriveList_MouseLeave(sender As Object, e As EventArgs) Handles DriveList.MouseLeave
        ' Checks the remembered item again, so an item unchecked by a click is restored when the
        ' pointer leaves.
        DriveList.SetItemChecked(idx, True)
    End Sub
    Private Sub DriveList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DriveList.SelectedIndexChanged

        ' Makes nested calls return at once while the check states below change.
        Static 二重呼び出し防止 As Boolean = False
        If 二重呼び出し防止 = True Then Exit Sub
        二重呼び出し防止 = True

        DriveList.Refresh()

        Dim se As Integer
        se = DriveList.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, and then idx and SelectedDrive keep their
        ' values.
        If se >= 0 Then


            SelectedDrive = DriveList.SelectedItem
            idx = se

            ' Clears every check, then checks only the selected row.
            For i As Integer = 0 To DriveList.Items.Count - 1
                DriveList.SetItemChecked(i, False)
            Next
            DriveList.SetItemChecked(se, True)

            DriveList.Refresh()

        End If

        二重呼び出し防止 = False
    End Sub

    Private Sub DecideButton_Click(sender As Object, e As EventArgs) Handles DecideButton.Click
        Confirmed = False
        Me.Close()
    End Sub

    Private Sub DriveList_DoubleClick(sender As Object, e As EventArgs) Handles DriveList.DoubleClick
        Confirmed = False
        Me.Close()
    End Sub

    Private Sub 画面座標等を設定()

        BaseWidth = 793
        BaseHeight = 172

        ' With ZoomY reset to 1, フォント関連 lays out at base sizes, and only ZoomX scales the fonts.
        AppState.ZoomY = 1.0!
        Me.Left = My.Forms.fconfig.Left

    End Sub

    Private フォント関連実行中 As Boolean = False
    Public BaseListHeight As Single = 1.0!
    Private Sub フォント関連()

        If フォント関連実行中 Then Return
        フォント関連実行中 = True

        Me.ClientSize = New Size(793 * AppState.ZoomY, 172 * AppState.ZoomY)

        DriveList.Font = New Font("MS UI Gothic", 24 * AppState.ZoomX * AppState.ZoomY, _
                 FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        DriveList.Location = New Point(8 * AppState.ZoomY, 56 * AppState.ZoomY)
        DriveList.Size = New Size(776 * AppState.ZoomY, BaseListHeight * AppState.ZoomY)

        DecideButton.Font = New Font("MS UI Gothic", 20 * AppState.ZoomX * AppState.ZoomY, _
                 FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        DecideButton.Location = New Point(8 * AppState.ZoomY, 104 * AppState.ZoomY)
        DecideButton.Size = New Size(200 * AppState.ZoomY, 56 * AppState.ZoomY)

        HintLabel.Font = New Font("MS UI Gothic", 18 * AppState.ZoomX * AppState.ZoomY, _
                 FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        HintLabel.Location = New Point(8 * AppState.ZoomY, 16 * AppState.ZoomY)
        HintLabel.Size = New Size(421 * AppState.ZoomY, 24 * AppState.ZoomY)

        CancelButton.Font = New Font("MS UI Gothic", 20 * AppState.ZoomX * AppState.ZoomY, _
                 FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        CancelButton.Location = New Point(224 * AppState.ZoomY, 104 * AppState.ZoomY)
        CancelButton.Size = New Size(200 * AppState.ZoomY, 56 * AppState.ZoomY)

        フォント関連実行中 = False
    End Sub

End Class
