Public Class SmokeTests
    <Fact>
    Public Sub Loads()
        Ui.Run(Sub()
                   Ui.LoadShippedSettings()
                   Assert.Equal("6", options.ReadVar("Volume"))
                   Soundplayer.good()
               End Sub)
    End Sub
End Class
