''' <summary>
''' The auxiliary functions of cameras (day/night, focus, wiper ...) and the tags of the header
''' buttons that start them. A tag is "AUX_type_right" for an aux button and "name_right" for
''' another button, right being the button's distance from the header's right edge.
''' </summary>
Public Module VICameraAux

    Public Enum CameraAux
        vI_CAT_DN = 1
        vI_CAT_AF = 2
        vI_CAT_AI = 3
        vI_CAT_WB = 4
        vI_CAT_W = 5
        vI_CAT_H = 6
        vI_CAT_L = 7
    End Enum

    Private Const AUX_PREFIX As String = "AUX"
    ' The name the live view gives its PTZ lock button.
    Private Const PTZ_DISABLE_NAME As String = "Disable PTZ"
    Private Const BUTTON_WIDTH As Integer = 20

    ''' <summary>
    ''' The title and tooltip of an aux function's button.
    ''' </summary>
    Public Sub GetAuxParameters(ByVal ca As CameraAux, ByRef strTitle As String, ByRef strTooltip As String)
        Select Case ca
            Case CameraAux.vI_CAT_DN
                strTitle = "Day/Night"
                strTooltip = "Switch between day and night mode"
            Case CameraAux.vI_CAT_AF
                strTitle = "Auto Focus"
                strTooltip = "Focus the camera automatically"
            Case CameraAux.vI_CAT_AI
                strTitle = "Auto Iris"
                strTooltip = "Set the iris automatically"
            Case CameraAux.vI_CAT_WB
                strTitle = "White Balance"
                strTooltip = "Set the white balance"
            Case CameraAux.vI_CAT_W
                strTitle = "Wiper"
                strTooltip = "Run the wiper"
            Case CameraAux.vI_CAT_H
                strTitle = "Heater"
                strTooltip = "Switch the heater on or off"
            Case CameraAux.vI_CAT_L
                strTitle = "Light"
                strTooltip = "Switch the light on or off"
            Case Else
                strTitle = "Aux " & CInt(ca)
                strTooltip = "Auxiliary output " & CInt(ca)
        End Select
    End Sub

    ''' <summary>
    ''' The tag of the aux button that is the iPosition-th header button.
    ''' </summary>
    Public Function GetTagString(ByVal ca As CameraAux, ByVal iPosition As Integer) As String
        Return AUX_PREFIX & "_" & CInt(ca) & "_" & (iPosition * BUTTON_WIDTH)
    End Function

    Public Function GetGenericTag(ByVal strName As String, ByVal iRight As Integer) As String
        Return strName & "_" & iRight
    End Function

    Public Function IsAuxFunction(ByVal strTag As String) As Boolean
        Return strTag IsNot Nothing AndAlso strTag.StartsWith(AUX_PREFIX & "_") AndAlso strTag.Split("_"c).Length = 3
    End Function

    Public Function IsPtzDisableFunction(ByVal strTag As String) As Boolean
        Return strTag IsNot Nothing AndAlso strTag.StartsWith(PTZ_DISABLE_NAME & "_")
    End Function

    ''' <summary>
    ''' The aux function of an aux button's tag; 0 for another tag.
    ''' </summary>
    Public Function GetTypeIndex(ByVal strTag As String) As Integer
        If Not IsAuxFunction(strTag) Then Return 0
        Return CInt(Val(strTag.Split("_"c)(1)))
    End Function

    Public Function GetRightIndex(ByVal strTag As String) As Integer
        If Not IsAuxFunction(strTag) Then Return 0
        Return CInt(Val(strTag.Split("_"c)(2)))
    End Function

    Public Function GetGenericIndex(ByVal strTag As String) As Integer
        If String.IsNullOrEmpty(strTag) Then Return 0
        Return CInt(Val(strTag.Substring(strTag.LastIndexOf("_"c) + 1)))
    End Function

End Module
