' Loads, appends and saves a text list of image file paths for the shared ImageStore array, and
' shows progress on this form. The list file is UTF-16 and has four header lines (title, notice,
' total, entry count), then one path per line and an END line. SaveList writes it, and LoadList
' and AppendList read it back. A path whose file is missing is retried with a drive-letter swap,
' then with a OneDrive folder added or removed, then in sibling profile folders collected by
' FindProfileFolders. Long loops pump messages with Application.DoEvents so ForceQuitButton can
' set _cancelRequested, which the loops check before each line.
Imports System.IO
Imports System.Text

Public Class ImageListForm
    Inherits Form
    ''' <summary>
    ''' When True, SaveList writes each path with its first character (the drive letter) replaced by
    ''' PathPrefix.
    ''' </summary>
    Public ReplacePathPrefix As Boolean = False  '区切り文字
    ''' <summary>
    ''' Must be exactly three characters, because the readers compare the first three characters of
    ''' each line with it and keep the text from the fourth character on.
    ''' </summary>
    Public PathPrefix As String = "XYZ" '先頭
    ''' <summary>
    ''' Rebuilt by FindProfileFolders with subfolders of the profile folder; OnedriveSwap2 tries
    ''' each one in order as another home for a missing file.
    ''' </summary>
    Public SearchFolders(1) As String   '他の格納デポジトリーパス

    ''' <summary>
    ''' Parent folder of the Desktop folder, set by FindProfileFolders; OnedriveSwap2 only reroutes
    ''' paths that start with it.
    ''' </summary>
    Private sDriveStringDESKTOP As String
    Private sArchiveDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    Private sLstTitle As String = "Viewer用画像一覧リスト"
    Private sLstInfomation As String = "注意 : (テキストを開いて変更した場合の動作は保証しません)"
    ''' <summary>
    ''' Holds the last Now.Second at which a loop pumped messages. LoadList and AppendList share it,
    ''' so DoEvents runs there only when the second has changed.
    ''' </summary>
    Private OldAccess As Integer

    Public _listWriter As StreamWriter
    Public _listReader As StreamReader
    Public _listFilePath As String
    Public _cancelRequested As Boolean = False
    ''' <summary>
    ''' True only while ScaleLayout runs, so a nested call during that time returns at once.
    ''' </summary>
    Private bFirstAction As Boolean = False

    ''' <summary>
    ''' Lays the form out, shows it and pumps pending messages, so the form is drawn before a caller
    ''' starts a long load or save on the same thread.
    ''' </summary>
    Private Sub ImageListForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ScaleLayout()

        Me.Show()                'フォームを表示
        'ボタンUpdate
        ForceQuitButton.Refresh()
        'ボタンEnable
        ForceQuitButton.Enabled = True
        'イベント解放
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Replaces the store's contents with the entries of the list at _listFilePath. Entries are
    ''' stored from index 1, and ImageStore.iListFilesVolume is set to the number stored.
    ''' </summary>
    Public Sub LoadList()
        Dim iDaysecondBufor As Integer
        Dim bHeaderRead As Boolean = False
        StatusLabel.Text = "一覧読み込み"  '表示
        Dim wToday As DateTime = Now
        ' Opened as UTF-16 (Encoding.Unicode) to match SaveList; it is closed after the loop.
        _listReader = My.Computer.FileSystem.OpenTextFileReader(Me._listFilePath, Encoding.Unicode)
        ' First character of the list file's own path, used as the drive letter for prefixed
        ' lines.
        Dim sDriveString As String = Mid(_listFilePath, 1, 1)
        Dim index As Integer
        Dim sReadDelimitation As String = ""
        index = 0
        Try
            sReadDelimitation = _listReader.ReadLine()
            ' The header is accepted only when the first line equals sLstTitle. The next three
            ' reads skip the notice and the total, and leave sReadDelimitation on the fourth
            ' header line, which is the number of entries SaveList wrote. A read error leaves
            ' bHeaderRead False, and nothing is loaded.
            If sReadDelimitation = sLstTitle Then   '最初の行を読む(タイトル)
                sReadDelimitation = _listReader.ReadLine()        'Info1
                sReadDelimitation = _listReader.ReadLine()        'Info2
                sReadDelimitation = _listReader.ReadLine()        '数
                bHeaderRead = True
            End If
        Catch ex As System.Exception
        End Try
        If bHeaderRead = True Then
            ' Val reads the leading number, so a non-numeric line gives 0.
            Dim i As Integer = Val(sReadDelimitation)

            ' A list with fewer than two entries loads nothing; the trim at the end then leaves
            ' the store with a volume of 0.
            If i > 1 Then
                ' Discards anything already in the store; slot 0 stays unused.
                ReDim ImageStore.rListFiles(i)
                For n As Integer = 1 To i    'ファイル数
                    ' Spins until the clock's millisecond value changes, so each line costs at
                    ' least one clock tick. AppendList has no such wait.
                    iDaysecondBufor = Now.Millisecond
                    Do While iDaysecondBufor = Now.Millisecond
                    Loop
                    ' Checked before each line; a cancel keeps the entries stored so far.
                    If _cancelRequested = True Then
                        Exit For
                    End If
                    Try
                        sReadDelimitation = _listReader.ReadLine() '1行読み込み 
                        ' END ends the loop early when SaveList skipped missing files and so wrote
                        ' fewer lines than the header count.
                        If sReadDelimitation = "END" Then
                            Exit For
                        End If
                        If Len(sReadDelimitation) >= 3 Then
                            If Mid(sReadDelimitation, 1, 3) = Me.PathPrefix Then
                                Dim sReadDelimitationBase = sReadDelimitation
                                ' Example: with the list file on drive D, "XYZ:\Pics\a.jpg"
                                ' becomes "D" followed by ":\Pics\a.jpg", which is
                                ' "D:\Pics\a.jpg".
                                sReadDelimitation = sDriveString & Mid(sReadDelimitation, 4, Len(sReadDelimitation) - 3)
                                If System.IO.File.Exists(sReadDelimitation) = False Then
                                    '該当ファイルがない場合は、取得したパスで置換
                                    Static chosenDrive As String = ""
                                    ' chosenDrive is Static, so it keeps its value across calls on
                                    ' this form. ImageStore.AskDrive is asked only while it is
                                    ' empty, and the prefix is then replaced by chosenDrive instead
                                    ' of the drive letter.
                                    If chosenDrive = "" Then
                                        ImageStore.AskDrive(chosenDrive)
                                    End If
                                    sReadDelimitation = chosenDrive & Mid(sReadDelimitationBase, 4, Len(sReadDelimitationBase) - 3)
                                End If
                            End If
                        End If
                        ' The body runs once or twice. When a rewrite below finds an existing
                        ' file, Continue Do returns to the top, where the existence test now
                        ' passes and the entry is stored. Otherwise Exit Do leaves after one pass.
                        Do
                            If System.IO.File.Exists(sReadDelimitation) = True Then
                                '重複チェック,オーバフロー対策
                                If ImageStore.IsReadable(sReadDelimitation) = True Then   'アクセス権なしチェック
                                    '一覧に追加
                                    index = index + 1     'カウントアップ
                                    ' index is counted up before StoreEntry. If StoreEntry refuses
                                    ' the entry the count is rolled back, and the slot is reused by
                                    ' the next line or cut off by the final ReDim Preserve.
                                    ImageStore.rListFiles(index).sAddress = sReadDelimitation
                                    ' LoadList passes "ソートなし" here, while AppendList passes "ソート".
                                    If ImageStore.StoreEntry(index, sReadDelimitation, "ソートなし") = False Then '格納
                                        index = index - 1     '重複確認により登録しなかった場合巻き戻し
                                    Else
                                        'ファイル見つかったらラベル表示

                                        ProgressLabel.Text = "+" & index & "/" & i & vbNewLine & sReadDelimitation
                                        ProgressLabel.Refresh()
                                        '経過時間を加算
                                        Static OldAccess2 As Int64 = -1
                                        Dim wT As DateTime = Now
                                        Dim iDayseconds2 As Int64
                                        iDayseconds2 = DateDiff(DateInterval.Second, wToday, wT)
                                        ' 125 s shows 02：05. Right keeps two digits, so 100 minutes
                                        ' shows as 00.
                                        Dim minutes As Integer = Int(iDayseconds2 / 60)
                                        Dim seconds As Integer = iDayseconds2 - (minutes * 60)
                                        Dim sTimeNow As String
                                        sTimeNow = Microsoft.VisualBasic.Right("00" & minutes, 2) & "：" & Microsoft.VisualBasic.Right("00" & seconds, 2)
                                        ' The label is redrawn only when the whole-second count
                                        ' changes, not for every file.
                                        If OldAccess2 <> iDayseconds2 Then
                                            OldAccess2 = iDayseconds2
                                            Me.TimeLabel.Text = sTimeNow
                                            Me.TimeLabel.Refresh()
                                        End If
                                        '更新
                                        If index Mod 10 = 1 Then
                                            ForceQuitButton.Refresh()
                                            Application.DoEvents()
                                        End If
                                    End If
                                End If
                            Else
                                ' Keeps the unchanged path so the second attempt starts from it,
                                ' not from OnedriveSwap0's output.
                                Dim sSwap As String = sReadDelimitation
                                ' First try: add or remove a OneDrive folder directly under the
                                ' profile folder.
                                OnedriveSwap0(sReadDelimitation)
                                If System.IO.File.Exists(sReadDelimitation) = True Then
                                    Continue Do 'もう一度ファイル存在確認
                                End If
                                sReadDelimitation = sSwap
                                ' Second try: remove the OneDrive folder only, then let
                                ' OnedriveSwap2 search the sibling profile folders.
                                OnedriveSwap1(sReadDelimitation)
                                OnedriveSwap2(sReadDelimitation)
                                If System.IO.File.Exists(sReadDelimitation) = True Then
                                    Continue Do 'もう一度ファイル存在確認
                                End If
                            End If
                            Exit Do 'ファイル存在確認終了
                        Loop
                        ' Pumps messages whenever the clock's second has changed since the last
                        ' pump, so the cancel button stays responsive even when few files are
                        ' being stored.
                        If OldAccess <> Now.Second Then      'OldAccess更新
                            OldAccess = Now.Second
                            ForceQuitButton.Refresh()
                            Application.DoEvents()
                        End If

                    Catch ex As System.Exception
                        ' Any error while handling a line ends the whole load, and entries stored
                        ' before it are kept.
                        Exit For
                    End Try

                Next n    'for End
            End If  ''>1
        End If
        _listReader.Close()
        ' Trims the array to the stored count. With a missing header this cuts it to slot 0, and
        ' the volume becomes 0.
        ReDim Preserve ImageStore.rListFiles(index)
        ImageStore.iListFilesVolume = index    'ファイル数保存
    End Sub
    ''' <summary>
    ''' Adds the entries of the list file after those already in the store. With an empty store it
    ''' hands the work to LoadList instead.
    ''' </summary>
    Public Sub AppendList()
        ' Existing count; new entries go from iwork + 1 onward. Example: with 30 already stored
        ' and 5 new ones stored, they fill slots 31 to 35 and the volume becomes 35.
        Dim iwork As Integer = ImageStore.iListFilesVolume
        Dim bHeaderRead As Boolean = False
        ' FindProfileFolders fills sDriveStringDESKTOP and SearchFolders for OnedriveSwap2.
        ' LoadList does not call it, so a direct LoadList uses whatever an earlier AppendList left.
        Call FindProfileFolders()
        If ImageStore.iListFilesVolume = 0 Then
            LoadList()
            Exit Sub
        End If

        StatusLabel.Text = "一覧読み込み"  '表示
        Dim wToday As DateTime = Now
        _listReader = My.Computer.FileSystem.OpenTextFileReader(Me._listFilePath, Encoding.Unicode)
        Dim sDriveString As String = Mid(_listFilePath, 1, 1)
        Dim index As Integer
        Dim sReadDelimitation As String = ""
        index = 0
        Try
            sReadDelimitation = _listReader.ReadLine()
            If sReadDelimitation = sLstTitle Then   '最初の行を読む(タイトル)
                sReadDelimitation = _listReader.ReadLine()        'Info1
                sReadDelimitation = _listReader.ReadLine()        'Info2
                sReadDelimitation = _listReader.ReadLine()        'Info3
                bHeaderRead = True
            End If
        Catch ex As System.Exception
        End Try
        If bHeaderRead = True Then
            Dim i As Integer = Val(sReadDelimitation)
            If i > 1 Then
                iwork = ImageStore.iListFilesVolume
                ' ReDim Preserve keeps the current entries and adds room for i more.
                ReDim Preserve ImageStore.rListFiles(i + iwork)
                For n As Integer = 1 To i    'ファイル数
                    ' No clock-tick wait here, unlike LoadList.
                    If _cancelRequested = True Then
                        Exit For
                    End If
                    Try
                        sReadDelimitation = _listReader.ReadLine() '1行読み込み 
                        If sReadDelimitation = "END" Then
                            Exit For
                        End If
                        If Len(sReadDelimitation) >= 3 Then
                            If Mid(sReadDelimitation, 1, 3) = Me.PathPrefix Then
                                Dim sReadDelimitationBase = sReadDelimitation
                                sReadDelimitation = sDriveString & Mid(sReadDelimitation, 4, Len(sReadDelimitation) - 3)
                                If System.IO.File.Exists(sReadDelimitation) = False Then
                                    '該当ファイルがない場合は、取得したパスで置換
                                    Static chosenDrive As String = ""
                                    If chosenDrive = "" Then
                                        ImageStore.AskDrive(chosenDrive)
                                    End If
                                    sReadDelimitation = chosenDrive & Mid(sReadDelimitationBase, 4, Len(sReadDelimitationBase) - 3)
                                End If
                            End If
                        End If
                        Do
                            If System.IO.File.Exists(sReadDelimitation) = True Then
                                '重複チェック,オーバフロー対策
                                If ImageStore.IsReadable(sReadDelimitation) = True Then   'アクセス権なしチェック
                                    '一覧に追加
                                    index = index + 1     'カウントアップ
                                    ' Offset by iwork so new entries never overwrite entries
                                    ' already loaded.
                                    ImageStore.rListFiles(index + iwork).sAddress = sReadDelimitation
                                    If ImageStore.StoreEntry(index + iwork, sReadDelimitation, "ソート") = False Then '格納
                                        index = index - 1     '重複確認により登録しなかった場合巻き戻し
                                    Else
                                        'ファイル見つかったらラベル表示
                                        ProgressLabel.Text = "+" & index & "/" & i & vbNewLine & sReadDelimitation
                                        ProgressLabel.Refresh()
                                        '経過時間を加算
                                        Static OldAccess3 As Int64 = -1
                                        Dim wT As DateTime = Now
                                        Dim iDayseconds2 As Int64
                                        iDayseconds2 = DateDiff(DateInterval.Second, wToday, wT)
                                        Dim minutes As Integer = Int(iDayseconds2 / 60)
                                        Dim seconds As Integer = iDayseconds2 - (minutes * 60)
                                        Dim sTimeNow As String
                                        sTimeNow = Microsoft.VisualBasic.Right("00" & minutes, 2) & "：" & Microsoft.VisualBasic.Right("00" & seconds, 2)
                                        If OldAccess3 <> iDayseconds2 Then
                                            OldAccess3 = iDayseconds2
                                            Me.TimeLabel.Text = sTimeNow
                                            Me.TimeLabel.Refresh()
                                        End If
                                        ' Same cadence as in LoadList: messages are pumped on the
                                        ' 1st, 11th, 21st and later stored files.
                                        If index Mod 10 = 1 Then
                                            ForceQuitButton.Refresh()
                                            Application.DoEvents()
                                        End If
                                    End If
                                End If
                            Else
                                Dim sSwap As String = sReadDelimitation
                                OnedriveSwap0(sReadDelimitation)
                                If System.IO.File.Exists(sReadDelimitation) = True Then
                                    Continue Do 'もう一度ファイル存在確認
                                End If
                                sReadDelimitation = sSwap
                                OnedriveSwap1(sReadDelimitation)
                                OnedriveSwap2(sReadDelimitation)
                                If System.IO.File.Exists(sReadDelimitation) = True Then
                                    Continue Do 'もう一度ファイル存在確認
                                End If
                            End If
                            Exit Do 'ファイル存在確認終了
                        Loop
                        If OldAccess <> Now.Second Then      'OldAccess更新
                            OldAccess = Now.Second
                            ForceQuitButton.Refresh()
                            Application.DoEvents()
                        End If

                    Catch ex As System.Exception
                        Exit For
                    End Try

                Next n    'for End
            End If  ''>1
        End If
        _listReader.Close()
        ' Trims away slots reserved for lines that were skipped, not found or refused.
        ReDim Preserve ImageStore.rListFiles(index + iwork)

        ImageStore.iListFilesVolume = index + iwork    'ファイル数保存
    End Sub

    ''' <summary>
    ''' Writes the store to _listFilePath in the format LoadList reads, keeping only entries whose
    ''' bLABELdelete is True.
    ''' </summary>
    Public Sub SaveList()
        ' A store with one entry or none is never saved.
        If ImageStore.iListFilesVolume <= 1 Then
            Exit Sub
        End If
        Dim count As Int32 = 0
        '書き込み個数数える
        For index As Int32 = 1 To ImageStore.iListFilesVolume
            If ImageStore.rListFiles(index).bLABELdelete = True Then
                count += 1
            End If
        Next index
        ' With fewer than two marked entries it shows a message and leaves any existing list file
        ' untouched.
        If count <= 1 Then
            MsgBox("該当ファイルが少なすぎて保存できません")
            Exit Sub

        End If

        '同じ名前のファイルがあるならファイルを削除する  
        If File.Exists(_listFilePath) Then
            ' Deleted first because the writer below opens in append mode; without this step the
            ' new list would follow the old one in the same file.
            System.IO.File.Delete(_listFilePath)
        End If
        Dim wToday As DateTime = Now
        StatusLabel.Text = "一覧保存"
        Dim iVolume As Int32 = ImageStore.iListFilesVolume
        _listWriter = My.Computer.FileSystem.OpenTextFileWriter(_listFilePath, True, Encoding.Unicode)
        _listWriter.WriteLine(sLstTitle)           'ヘッダー
        _listWriter.WriteLine(sLstInfomation)
        ' The third header line is the whole store size; readers skip it and use the next line.
        _listWriter.WriteLine(iVolume)

        ' count includes marked entries whose file later turns out to be missing, so it can exceed
        ' the number of lines actually written.
        _listWriter.WriteLine(count)  '書き込み個数
        Dim written As Int32 = 0
        For i1 = 1 To iVolume    'ファイル数
            Dim sReadDelimitation As String = ImageStore.rListFiles(i1).sAddress   '一覧から一個
            ' Existence is checked on the real path before the prefix swap. A marked entry whose
            ' file is gone is skipped and makes written fall short of count.
            If System.IO.File.Exists(sReadDelimitation) = True Then
                'ファイル名置き換え判断
                If Me.ReplacePathPrefix = True Then
                    ' Example: with PathPrefix "XYZ", "C:\Pics\a.jpg" is written as
                    ' "XYZ:\Pics\a.jpg", and LoadList maps it back to the drive the list file sits
                    ' on.
                    sReadDelimitation = PathPrefix & Mid(sReadDelimitation, 2, Len(sReadDelimitation) - 1)
                End If
                If ImageStore.rListFiles(i1).bLABELdelete = True Then        '削除マーク付き削除済み判断
                    'ファイル書き込み
                    Try
                        _listWriter.WriteLine(sReadDelimitation)
                        written += 1  '書き込み個数
                    Catch ex As System.Exception
                        Exit For
                    End Try
                End If
                ' Updated for every existing entry, marked or not, so the shown written count can
                ' lag behind the position in the store.
                ProgressLabel.Text = "+" & written & "/" & iVolume & vbNewLine & sReadDelimitation
                ProgressLabel.Refresh()
                '経過時間を加算
                Static OldAccess4 As Int64 = -1
                Dim wT As DateTime = Now
                Dim iDayseconds2 As Int64
                iDayseconds2 = DateDiff(DateInterval.Second, wToday, wT)
                Dim minutes As Integer = Int(iDayseconds2 / 60)
                Dim seconds As Integer = iDayseconds2 - (minutes * 60)
                Dim sTimeNow As String
                sTimeNow = Microsoft.VisualBasic.Right("00" & minutes, 2) & "：" & Microsoft.VisualBasic.Right("00" & seconds, 2)
                If OldAccess4 <> iDayseconds2 Then
                    OldAccess4 = iDayseconds2
                    Me.TimeLabel.Text = sTimeNow
                    Me.TimeLabel.Refresh()
                End If
                ' Pumps messages on every twentieth store index, but only when that entry's file
                ' exists.
                If i1 Mod 20 = 0 Then
                    Application.DoEvents()
                End If
            End If
        Next i1    'for End

        ' END lets readers stop before the header count when fewer lines were written.
        _listWriter.WriteLine("END")
        _listWriter.Close()
        ' Reports when the written lines fall short of the header count, whether from missing
        ' files or from a write error.
        If count <> written Then
            MsgBox("保存が正常にできませんでした")
        End If
    End Sub

    ''' <summary>
    ''' Only sets the flag; the running loop sees it at its next line, once DoEvents has let this
    ''' handler run. The button is kept enabled.
    ''' </summary>
    Private Sub ForceQuitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForceQuitButton.Click
        _cancelRequested = True
        ForceQuitButton.Enabled = True
    End Sub

    Private Sub OnedriveSwap0(ByRef path As String)
        Dim sOnedrive As String = "OneDrive"
        Dim str3 As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        str3 = System.IO.Path.GetDirectoryName(str3)
        If Len(path) >= Len(str3) Then
            If Mid(path, 1, Len(str3)) = str3 Then
                ' Remainder of the path after the base and its backslash.
                Dim sWorking As String = Mid(path, Len(str3) + 2, Len(path) - Len(str3) - 1)
                'パスにOneDriveが含まれている場合
                If path.Contains(sOnedrive) = True Then
                    ' Start = Len(base) + 1 + 8 + 2, the first character after "base\OneDrive\";
                    ' the length is Len(sWorking) - 9.
                    path = str3 & "\" & Mid(path, Len(path) - Len(sWorking) + Len(sOnedrive) + 2, Len(sWorking) - Len(sOnedrive) - 1)
                Else
                    path = str3 & "\" & sOnedrive & "\" & sWorking
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Does the same removal as OnedriveSwap0 but never inserts OneDrive. It runs before
    ''' OnedriveSwap2 so the sibling search starts from the path without the OneDrive folder.
    ''' </summary>
    Private Sub OnedriveSwap1(ByRef path As String)
        Dim sOnedrive As String = "OneDrive"
        Dim str3 As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        str3 = System.IO.Path.GetDirectoryName(str3)
        If Len(path) >= Len(str3) Then
            If Mid(path, 1, Len(str3)) = str3 Then
                Dim sWorking As String = Mid(path, Len(str3) + 2, Len(path) - Len(str3) - 1)
                'パスにOneDriveが含まれている場合
                If path.Contains(sOnedrive) = True Then
                    path = str3 & "\" & Mid(path, Len(path) - Len(sWorking) + Len(sOnedrive) + 2, Len(sWorking) - Len(sOnedrive) - 1)
                End If
            End If
        End If
    End Sub
    Private Sub OnedriveSwap2(ByRef path As String)
        ' Only paths on drive C under the profile folder recorded by FindProfileFolders
        ' are rerouted.
        If Mid(path, 1, 1) = "C" Then
        Else
            Exit Sub
        End If
        If Len(path) <= Len(sDriveStringDESKTOP) Then
            Exit Sub
        End If
        If Mid(path, 1, Len(sDriveStringDESKTOP)) <> sDriveStringDESKTOP Then
            Exit Sub
        End If
        Dim str3 As String = Mid(path, 1, Len(sDriveStringDESKTOP))
        ' Starts as everything after the prefix, including its leading backslash; it is replaced
        ' below when another backslash follows.
        Dim str4 As String = Mid(path, Len(sDriveStringDESKTOP) + 1, Len(path) - Len(sDriveStringDESKTOP) + 1 - 1)
        ' Skips the backslash after the prefix, so the scan finds the end of the first folder
        ' name.
        Dim i As Integer = Len(str3) + 2
        For j As Integer = i To Len(path)
            Dim str5 As String = Mid(path, j, 1)
            If str5 = "\" Then
                str4 = Mid(path, j + 1, Len(path) - j)
                ' Moving j past Len(path) ends the For after the first backslash.
                j = 100000
            End If
        Next j
        For k As Integer = 0 To Me.SearchFolders.Length - 1
            Dim str7 As String = Me.SearchFolders(k) & "\" & str4
            If System.IO.File.Exists(str7) Then
                Dim flag As Boolean = False
                ' The duplicate check covers every slot, including slot 0 and slots reserved but
                ' not yet filled.
                Dim mLast As Integer = ImageStore.rListFiles.Length - 1
                For m As Integer = 0 To mLast
                    Dim str8 As String = ImageStore.rListFiles(m).sAddress
                    If str7 = str8 Then
                        flag = True
                        ' Setting m to mLast ends the loop on the next step.
                        m = mLast
                    End If
                Next m

                If flag = False Then
                    path = str7
                    Exit Sub
                End If
            End If
        Next k
    End Sub
    ''' <summary>
    ''' Records the parent of the Desktop folder, and collects its subfolders into SearchFolders
    ''' from index 0, minus a fixed list of names.
    ''' </summary>
    Private Sub FindProfileFolders()
        Dim n As Int32
        Dim strFiles() As String
        'デスクトップ上にあるすべてのディレクトリを取得する
        Dim str As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        str = System.IO.Path.GetDirectoryName(str)    '問題点;アクセス権のないフォルダによる異常終了対策
        sDriveStringDESKTOP = str
        strFiles = System.IO.Directory.GetDirectories(str)
        ' n is the last filled index, and each kept folder grows the array by one with ReDim
        ' Preserve. If no folder qualifies, SearchFolders keeps its previous contents.
        n = -1
        For i As Int32 = 0 To strFiles.Length - 1
            '各ディレクトリ名を表示
            Dim strFileName As String
            strFileName = System.IO.Path.GetFileName(strFiles(i))

            If strFileName = "" Then
                Continue For
            End If
            If strFileName = "AppData" Then
                Continue For
            End If
            If strFileName = "Application Data" Then
                Continue For
            End If
            If strFileName = "Cookies" Then
                Continue For
            End If
            If strFileName = "Favorites" Then
                Continue For
            End If
            If strFileName = "Links" Then
                Continue For
            End If
            If strFileName = "Contacts" Then
                Continue For
            End If
            If strFileName = "Favorites" Then
                Continue For
            End If
            If strFileName = "Searches" Then
                Continue For
            End If
            If strFileName = "Saved Games" Then
                Continue For
            End If
            n += 1
            ReDim Preserve SearchFolders(n)
            SearchFolders(n) = strFiles(i)

        Next i

    End Sub

    ''' <summary>
    ''' Starts QuitTimer, disposes QuitResource and ignores any error, closes the form, then ends
    ''' the process with End, so nothing after a call to this method runs.
    ''' </summary>
    Private Sub QuitApplication()
        ImageStore.QuitTimer.Interval = 10
        ImageStore.QuitTimer.Enabled = True
        Try
            ImageStore.QuitResource.Dispose()
        Catch ex As System.Exception
        End Try
        Close()
        End
    End Sub

    ''' <summary>
    ''' Places and sizes every control from a 398 by 131 base layout. Positions and sizes scale by
    ''' AppState.ZoomY only, and fonts scale by ZoomX times ZoomY. Example: ZoomY 1.5 gives a 597 by
    ''' 196 client area, because CInt rounds 196.5 to the even 196.
    ''' </summary>
    Private Sub ScaleLayout()
        If bFirstAction = True Then
            Exit Sub
        End If
        bFirstAction = True
        Dim fnt As Font
        Me.ClientSize = New Size(CInt(398 * AppState.ZoomY), CInt(131 * AppState.ZoomY))
        ' With ZoomX and ZoomY both 1.25, the size is 9 × 1.5625 = 14.0625 points.
        fnt = New Font(Control.DefaultFont.Name, 9 * AppState.ZoomX * AppState.ZoomY)
        TimeLabel.Location = New Point(CInt(8 * AppState.ZoomY), CInt(104 * AppState.ZoomY))
        TimeLabel.Size = New Size(CInt(38 * AppState.ZoomY), CInt(12 * AppState.ZoomY))
        TimeLabel.Font = fnt
        ProgressLabel.Location = New Point(CInt(8 * AppState.ZoomY), CInt(32 * AppState.ZoomY))
        ProgressLabel.Size = New Size(CInt(376 * AppState.ZoomY), CInt(56 * AppState.ZoomY))
        ProgressLabel.Font = fnt
        StatusLabel.Location = New Point(CInt(8 * AppState.ZoomY), CInt(8 * AppState.ZoomY))
        StatusLabel.Size = New Size(CInt(376 * AppState.ZoomY), CInt(16 * AppState.ZoomY))
        StatusLabel.Font = fnt
        ForceQuitButton.Font = New Font("MS UI Gothic", 11 * AppState.ZoomX * AppState.ZoomY, FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
        ForceQuitButton.Location = New Point(CInt(296 * AppState.ZoomY), CInt(96 * AppState.ZoomY))
        ForceQuitButton.Size = New Size(CInt(96 * AppState.ZoomY), CInt(32 * AppState.ZoomY))
        bFirstAction = False
    End Sub

End Class
