Imports Elvivex.LIB
Imports Elvivex.UI

Namespace UI

''' <summary>
''' The player of recorded video: the window opened from the Tools menu first builds an empty
''' streaming player and sizes it to its panel.
''' </summary>
Public Class StreamingPlayerTests

    <Fact>
    Public Sub TheEmptyStreamingPlayerIsBuiltAndSizedToAPresetThatFitsItsPanel()
        Using player As New VIMediaPlayerStreamingControl_OldSkin(Nothing, New VITypes.MediaFileFolder, 0, False, False)
            player.SetParentWindow(0, 0, 700, 500)
            player.SetiPlayerControlSize(700, 500, 1.0)
            Dim picture As Control = player.Controls.Find("lblPlayback", True)(0)
            Assert.InRange(picture.Width, 1, 700)
            Assert.InRange(picture.Height, 1, 500)
        End Using
    End Sub

End Class

End Namespace
