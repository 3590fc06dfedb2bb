Imports Elvivex.LIB

Public Class FullScreenTests

    <Fact>
    Public Sub TogglesTheWindowToTheWholeScreenAndBack()
        Using frm As New Form With {.FormBorderStyle = FormBorderStyle.Sizable, .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(20, 30, 300, 200)}
            frm.Show()
            Dim before As Rectangle = frm.Bounds
            Dim fs As New FullScreenHandler(frm.Handle)
            fs.SetFullScreen()
            Assert.True(fs.bIsFullScreen)
            Assert.Equal(FormBorderStyle.None, frm.FormBorderStyle)
            Assert.Equal(Screen.FromControl(frm).Bounds, frm.Bounds)
            fs.SetFullScreen()
            Assert.False(fs.bIsFullScreen)
            Assert.Equal(FormBorderStyle.Sizable, frm.FormBorderStyle)
            Assert.Equal(before, frm.Bounds)
            fs.SetFullScreen()
            fs.Close()
            Assert.False(fs.bIsFullScreen)
            Assert.Equal(before, frm.Bounds)
        End Using
    End Sub

End Class
