Imports Elvivex.LIB

Public Class DataRulesTests

    <Fact>
    Public Sub RightsFollowTheUsersPasswordAndCameras()
        Dim us As New UserSetup With {.CurrentUserName = "guard"}
        us.Users.Add(New Setup_User With {.UserName = "Admin", .Password = "pw", .IsAdministrator = True})
        Dim guard As New Setup_User With {.UserName = "guard", .Password = "g"}
        guard.ClipCameras.Add(4)
        guard.RecordCameras.Add(5)
        us.Users.Add(guard)

        Assert.True(us.ClientSide_IsAdministrator("admin", "pw"))
        Assert.False(us.ClientSide_IsAdministrator("admin", "PW"))
        Assert.False(us.ClientSide_IsAdministrator("guard", "g"))
        Assert.True(us.ClientSide_HasClipPermission("guard", "g", 4))
        Assert.False(us.ClientSide_HasClipPermission("guard", "g", 5))
        Assert.True(us.ClientSide_HasClipPermission("admin", "pw", 5))
        Assert.True(us.ClientSide_CurrentUserRecordPermission(5))
        Assert.False(us.ClientSide_CurrentUserRecordPermission(4))
    End Sub

    <Fact>
    Public Sub HeaderButtonTagsGiveBackTheirFunctionAndPlace()
        ' MainLayoutControl tags the buttons; CameraLayoutItem places them by the tag.
        Dim strAux As String = VICameraAux.GetTagString(VICameraAux.CameraAux.vI_CAT_W, 3)
        Assert.True(VICameraAux.IsAuxFunction(strAux))
        Assert.Equal(CInt(VICameraAux.CameraAux.vI_CAT_W), VICameraAux.GetTypeIndex(strAux))
        Assert.Equal(60, VICameraAux.GetRightIndex(strAux))
        Dim strLock As String = VICameraAux.GetGenericTag("Disable PTZ", 40)
        Assert.False(VICameraAux.IsAuxFunction(strLock))
        Assert.True(VICameraAux.IsPtzDisableFunction(strLock))
        Assert.Equal(40, VICameraAux.GetGenericIndex(strLock))
        Assert.Equal(0, VICameraAux.GetTypeIndex(strLock))
    End Sub

    <Fact>
    Public Sub GridsFitTheCamerasOfEachPage()
        Assert.Equal(VITypes.LAYOUT_GRID.Single, DispLayout.GetLayoutCode(1, 0))
        Assert.Equal(VITypes.LAYOUT_GRID.Nine, DispLayout.GetLayoutCode(5, 0))
        Assert.Equal(VITypes.LAYOUT_GRID.GRID_36, DispLayout.GetLayoutCode(40, 0))
        Assert.Equal(VITypes.LAYOUT_GRID.Quad, DispLayout.GetLayoutCode(40, 1))
        ' Layout indexes as MS uses them: 0 one camera, 1 four, 7 sixteen, 10 thirty-six.
        Assert.Equal(1, LayoutClass.GetLayoutIndex(3))
        Assert.Equal(7, LayoutClass.GetLayoutIndex(14))
        Assert.Equal(10, LayoutClass.GetLayoutIndex(99))
    End Sub

End Class
