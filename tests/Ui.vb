Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program started as its users start it (My.Application.Run), on a thread of its own; each
''' test body runs on that thread, where My.Forms holds the program's own forms.
''' </summary>
Module Ui

    Private Context As SynchronizationContext

    Private Sub Start()
        Dim started As New ManualResetEventSlim()
        Dim thread As New Thread(Sub()
                                     Dim timer As New Windows.Forms.Timer With {.Interval = 1}
                                     AddHandler timer.Tick, Sub()
                                                                timer.Stop()
                                                                Context = SynchronizationContext.Current
                                                                started.Set()
                                                            End Sub
                                     timer.Start()
                                     App.My.MyProject.Application.Run(New String() {})
                                 End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        started.Wait()
    End Sub

    Sub Run(ByVal body As Action)
        If Context Is Nothing Then Start()
        Dim failure As Exception = Nothing
        Context.Send(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         End Try
                     End Sub, Nothing)
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Function Main() As MainForm
        Return App.My.MyProject.Forms.MainForm
    End Function

    ''' <summary>
    ''' Drops path on the tray as a drag from the file manager does.
    ''' </summary>
    Sub Drop(ByVal path As String)
        Dim data As New DataObject(DataFormats.FileDrop, New String() {path})
        AppState.Tray.LoadDroppedFile(AppState.Tray.ImageBox, New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    ''' <summary>
    ''' A new tray, as at the start, after a test that closed it.
    ''' </summary>
    Sub ReopenTray()
        AppState.ShowTray = True
        AppState.Tray = New TrayForm()
        AppState.Tray.Show()
    End Sub

    Sub ClearList()
        ImageStore.iListFilesVolume = 0
        ReDim ImageStore.rListFiles(0)
    End Sub

    Function Entries() As String()
        Return ImageStore.rListFiles.Skip(1).Take(ImageStore.iListFilesVolume).Select(Function(f) f.sAddress).ToArray()
    End Function

    Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Function CopyData(ByVal name As String, ByVal folder As String) As String
        Dim target As String = Path.Combine(folder, name)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name), target)
        Return target
    End Function

    Function Png(ByVal folder As String, ByVal name As String, ByVal width As Integer, ByVal height As Integer) As String
        Dim target As String = Path.Combine(folder, name)
        Using bmp As New Bitmap(width, height)
            bmp.Save(target, Imaging.ImageFormat.Png)
        End Using
        Return target
    End Function

    ''' <summary>
    ''' Calls a form's own private event handler, as its control would.
    ''' </summary>
    Sub Handle(ByVal target As Object, ByVal name As String, Optional ByVal e As EventArgs = Nothing)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {target, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' Pumps messages until done() holds or five seconds pass.
    ''' </summary>
    Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim limit As DateTime = Now.AddSeconds(5)
        Do Until done() OrElse Now > limit
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Runs act on the last open form of type T once a modal loop shows it.
    ''' </summary>
    Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim shown As T = Application.OpenForms.OfType(Of T)().LastOrDefault()
                                   If shown Is Nothing OrElse Not shown.Visible Then Return
                                   timer.Stop()
                                   act(shown)
                               End Sub
        timer.Start()
    End Sub

End Module
