''' <summary>
''' The settings form; DriveSelectionForm only reads its Left.
''' </summary>
Public Class fconfig
    Inherits Form
End Class
