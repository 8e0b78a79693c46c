Option Explicit On

''' <summary>
''' The image list: entries 1 to iListFilesVolume of rListFiles; element 0 is not used.
''' </summary>
Module ImageStore

    Structure ListFile
        Public sAddress As String
        ''' <summary>
        ''' Set on every stored entry; SaveList writes only those.
        ''' </summary>
        Public bLABELdelete As Boolean
    End Structure

    Public rListFiles(0) As ListFile
    Public iListFilesVolume As Integer = 0
    Public QuitTimer As New Timer
    Public QuitResource As IDisposable

    Public ReadOnly Property CloseButtonImage As Bitmap
        Get
            Return Resources.DefaultImage
        End Get
    End Property

    ''' <summary>
    ''' True when the file can be opened for reading.
    ''' </summary>
    Public Function IsReadable(ByVal path As String) As Boolean
        Try
            IO.File.OpenRead(path).Close()
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores path in slot index, or refuses it (False, nothing stored) when slots 1 to index-1
    ''' hold it already. With ソート, slots 1 to index stay in path order; ソートなし keeps the order
    ''' as read.
    ''' </summary>
    Public Function StoreEntry(ByVal index As Integer, ByVal path As String, ByVal mode As String) As Boolean
        For i As Integer = 1 To index - 1
            If rListFiles(i).sAddress = path Then Return False
        Next
        Dim slot As Integer = index
        If mode = "ソート" Then
            Do While slot > 1 AndAlso rListFiles(slot - 1).sAddress > path
                rListFiles(slot) = rListFiles(slot - 1)
                slot -= 1
            Loop
        End If
        rListFiles(slot).sAddress = path
        rListFiles(slot).bLABELdelete = True
        Return True
    End Function

    ''' <summary>
    ''' Asks for the drive of a list entry whose prefixed path is missing. When a drive is chosen,
    ''' s becomes its first character, the part LoadList takes from the list's own path; on cancel
    ''' s stays as it was.
    ''' </summary>
    Public Sub AskDrive(ByRef s As String)
        Using chooser As New DriveSelectionForm()
            chooser.DriveList.Items.Clear()
            For Each drive As IO.DriveInfo In IO.DriveInfo.GetDrives()
                chooser.DriveList.Items.Add(drive.Name)
            Next
            chooser.ShowDialog()
            If chooser.Confirmed = False Then s = Mid(chooser.SelectedDrive, 1, 1)
        End Using
    End Sub

End Module
