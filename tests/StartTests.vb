Public Class StartTests

    <Fact>
    Public Sub StartOpensMainFormTrayAndDot()
        Ui.Run(Sub()
                   Assert.True(Ui.Main().Visible)
                   Assert.True(AppState.MainWindow.Visible)
                   Assert.True(AppState.Renderer.Visible)
               End Sub)
    End Sub

End Class
