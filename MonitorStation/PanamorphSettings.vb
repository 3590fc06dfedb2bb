' Serializable settings for up to four views, holding a lens mode in p1 and per-view values in
' four parallel arrays. The PTZ setter stores pan, tilt and zoom in p2–p4 and sets the mode to 1.
' The fisheye setter stores yaw, pitch and roll in p2–p4, stores zoom in p5 and sets the mode to
' 2. Both modes share p2–p4, so the meaning of those arrays depends on p1.
Imports Elvivex.LIB.VITypes
Imports Elvivex.UI

<Serializable()> _
Public Class PanamorphSettings
    ''' <summary>
    ''' This fixes p2–p5 at indices 0 to 3.
    ''' </summary>
    Public Const NumViews As Integer = 4


    Public p1 As Integer = 0

    Public p2(NumViews - 1) As Double
    Public p3(NumViews - 1) As Double
    Public p4(NumViews - 1) As Double
    Public p5(NumViews - 1) As Double

    ''' <summary>
    ''' Maps p1 to a lens model (0 None, 1 Ptz, 2 W360); any other value falls through and yields
    ''' the type's default value.
    ''' </summary>
    ReadOnly Property lenModel() As LenModelType
        Get
            Select Case p1
                Case 0
                    Return LenModelType.None
                Case 1
                    Return LenModelType.Ptz
                Case 2
                    Return LenModelType.W360
            End Select
        End Get
    End Property

    Public Sub SetCurViewPTZSet(ByVal iViewIndex As Integer, ByVal pan As Double, ByVal tilt As Double, ByVal zoom As Double)
        ' The mode switches even when the index is out of range and nothing is stored.
        p1 = 1

        If iViewIndex >= 0 AndAlso iViewIndex < NumViews Then
            p2(iViewIndex) = pan
            p3(iViewIndex) = tilt
            p4(iViewIndex) = zoom
        End If
    End Sub

    Public Sub SetCurViewFisheyeSet(ByVal iViewIndex As Integer, ByVal yaw As Integer, ByVal pitch As Integer, ByVal roll As Integer, ByVal zoom As Double)
        p1 = 2
        If iViewIndex >= 0 AndAlso iViewIndex < NumViews Then
            ' The Integer angles are widened into the Double arrays shared with the PTZ values.
            p2(iViewIndex) = yaw
            p3(iViewIndex) = pitch
            p4(iViewIndex) = roll
            p5(iViewIndex) = zoom
        End If
    End Sub

    Public Sub GetCurViewPTZSet(ByVal iViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double)
        ' An out-of-range index leaves the caller's ByRef arguments unchanged.
        If iViewIndex >= 0 AndAlso iViewIndex < NumViews Then
            pan = p2(iViewIndex)
            tilt = p3(iViewIndex)
            zoom = p4(iViewIndex)
        End If
    End Sub

    Public Sub GetCurViewFisheyeSet(ByVal iViewIndex As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Double)
        If iViewIndex >= 0 AndAlso iViewIndex < NumViews Then
            ' The Doubles are narrowed back to Integer with banker's rounding, so a stored 2.5
            ' becomes 2 and 3.5 becomes 4.
            yaw = p2(iViewIndex)
            pitch = p3(iViewIndex)
            roll = p4(iViewIndex)
            zoom = p5(iViewIndex)
        End If
    End Sub


End Class
