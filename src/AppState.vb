' Holds application-wide shared state as public module fields: one instance each of four forms,
' created when the module is first used, plus busy, loading, dirty and sort flags, monitor and
' loading geometry, zoom factors and the picture-quality choice. The two enums and QualityNames
' describe the same quality settings, with QualityIndex selecting among them.
Option Explicit On

Module AppState


#Region ""
    Public Tray As TrayForm = New TrayForm()
    Public ListForm As ImageListForm = New ImageListForm()
    Public BigView As BigViewForm = New BigViewForm()
    Public Dot As DotForm = New DotForm()

    Public ShowTray As Boolean = True

    Public IsBusy As Boolean = False

    Public SavedIndex As Integer

    Public StatusText As String = "まだ"

    Public ItemListFile As String = "Meltara項目一覧.dat"

    Public PlaybackSpeed As Single = 1

    Public IsDirty As Boolean = False

    Public CurrentFrame As New Bitmap(100, 75)     ' 縮小後のサイズで作成

    Enum QualityPreset
        Auto = 0
        Standard = 1
        Mosaic = 2
        Low = 3
        High = 4
    End Enum

    ''' <summary>
    ''' QualityLevel keeps the five QualityPreset values 0 to 4 and adds four more, 5 to 8; the two
    ''' enums differ at value 2, Mosaic versus WeakMosaic.
    ''' </summary>
    Enum QualityLevel
        Auto = 0
        Standard = 1
        WeakMosaic = 2
        Low = 3
        High = 4
        BilinearQuality = 5
        BicubicQuality = 6
        HighQualityBilinear = 7
        HighQualityBicubic = 8
    End Enum

    Public IsLoading As Boolean = False

    Public MonitorIndex As Integer = 0
    ''' <summary>
    ''' Starts at 1, which is Standard in both enums.
    ''' </summary>
    Public QualityIndex As Integer = 1

    Public FittedWidth As Integer
    Public FittedHeight As Integer

    Public IsSorted As Boolean = False

    Public LoadingWidth As Integer
    Public LoadingHeight As Integer
    Public LoadingLeft As Integer
    Public LoadingTop As Integer
    Public MonitorWidth As Integer
    Public MonitorHeight As Integer
    Public MonitorLeft As Integer
    Public MonitorTop As Integer

    Public IsFullscreen As Boolean = False

    Public ZoomX As Single = 1
    Public ZoomY As Single = 1

    ''' <summary>
    ''' Nine labels, one for each QualityLevel value in the same order, so index 0 is Auto and index
    ''' 8 is HighQualityBicubic.
    ''' </summary>
    Public QualityNames As String() = New String() {"おまかせ画像品質", "通常(Default)", _
                                               "弱モザイク状N", "低品質L", "高品質H", _
                                               "品質BL", "品質BC", _
                                               "高品質HQBL", "高品質HQBC"}


#End Region

End Module
