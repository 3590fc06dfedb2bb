Imports Elvivex.RES

Public Class ImageManagementTests

    <Fact>
    Public Sub HandsBackButtonImagesAndCursorsForTheIndexesCallersAskFor()
        ' PTZOperations asks for aux buttons, the players for tree and control images and cursors.
        Assert.NotNull(ImageManagement.GetAuxImage(2, ImageManagement.ButtonState.Normal))
        Assert.NotNull(ImageManagement.GetAuxImage(3, ImageManagement.ButtonState.Small))
        Assert.NotNull(ImageManagement.GetImage(ImageManagement.ButtonImageIndex.TiltDown_Over))
        Assert.NotNull(ImageManagement.GetActionImg(ImageManagement.imgIndex.Layout19))
        Dim hand As Cursor = ImageManagement.GetCursor(ImageManagement.CursorName.HandMove)
        Dim zoom As Cursor = ImageManagement.GetCursor(ImageManagement.CursorName.D3)
        Assert.NotSame(Cursors.Default, hand)
        Assert.NotSame(hand, zoom)
    End Sub

    <Fact>
    Public Sub AnIndexWithNoImageGivesNothingAndAnUnknownCursorTheDefault()
        Assert.Null(ImageManagement.GetImage(-1))
        Assert.Null(ImageManagement.GetActionImg(99))
        Assert.Null(ImageManagement.GetAuxImage(2, CType(7, ImageManagement.ButtonState)))
        Assert.Same(Cursors.Default, ImageManagement.GetCursor(CType(-1, ImageManagement.CursorName)))
    End Sub

End Class
