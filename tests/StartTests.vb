''' <summary>
''' Checks that starting the program shows the main form, the tray and the dot together.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartOpensMainFormTrayAndDot()
        Ui.Run(Sub()
                   Assert.True(Ui.Main().Visible)
                   Assert.True(AppState.Tray.Visible)
                   Assert.True(AppState.Dot.Visible)
               End Sub)
    End Sub

End Class
