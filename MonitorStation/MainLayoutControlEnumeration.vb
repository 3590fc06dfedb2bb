' Adds to MainLayoutControl the display and layout enumerations and four shared helpers that read
' numbers from a dot-separated string: parts 0, 1 and 2 as X, Y and radius, and an optional part 3
' as a flag. Each helper returns 0 or False when there are too few parts.
Partial Public Class MainLayoutControl

    Public Enum DisplayType
        ServerType
        CameraType
        LayoutButton1
        LayoutButton4
        LayoutButton8
        LayoutButton9
        LayoutButton10
        LayoutButton13a
        LayoutButton13b
        LayoutButton16
        LayoutButton19
        LayoutButton25
        LayoutButton36
        LayoutClass
        LayoutWide18
        LayoutWide24
        CameraDroppedIn
        EmptyPanel
        iPlayerControl
        DoubleClickCamera
        FacilityMap
    End Enum

    Private Enum LayoutClassType
        Standard
        Tour
    End Enum

   
#Region "Helpers"

    ''' <summary>
    ''' Reads part 2, so "120.80.40" gives 40; Val reads only a leading number, so a non-numeric
    ''' part gives 0.
    ''' </summary>
    Private Shared Function GetRadiusValue(ByVal strIn As String) As Integer
        Dim strValue As String = strIn
        Dim strParts() As String
        strParts = strValue.Split(".")
        If strParts.Length < 3 Then Return 0
        Return CInt(Val(strParts(2)))
    End Function

    ''' <summary>
    ''' All three parts are required even though only the first is read, so "120.80" gives 0.
    ''' </summary>
    Private Shared Function GetXValue(ByVal strIn As String) As Integer
        Dim strValue As String = strIn
        Dim strParts() As String
        strParts = strValue.Split(".")
        If strParts.Length < 3 Then Return 0
        Return CInt(Val(strParts(0)))
    End Function

    Private Shared Function GetYValue(ByVal strIn As String) As Integer
        Dim strValue As String = strIn
        Dim strParts() As String
        strParts = strValue.Split(".")
        If strParts.Length < 3 Then Return 0
        Return CInt(Val(strParts(1)))
    End Function

    Private Shared Function Is180Unwarp(ByVal strIn As String) As Boolean
        Dim strValue As String = strIn
        Dim strParts() As String
        strParts = strValue.Split(".")
        If strParts.Length < 4 Then Return False
        Return CBool(IIf(Val(strParts(3)) > 0, True, False))
    End Function

#End Region

End Class
