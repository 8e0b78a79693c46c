''' <summary>
''' On load, becomes a nearly transparent one-pixel window near the top-left.
''' </summary>
Public Class DotForm

    Private Sub DotForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Location = New Point(1, 1)
        Me.Size = New Size(1, 1)
        Me.Opacity = 0.01
    End Sub
End Class
