' Stand-in for the video stream of a capture board channel. No capture board exists here; the
' stream keeps the picture settings it is given, within the board's 0 to 255 range.

''' <summary>Picture settings of one capture channel.</summary>
Public Class VIStream
    Private m_Settings As New Dictionary(Of String, Integer)

    Public Sub SetBrightness(ByVal v As Integer)
        Store("Brightness", v)
    End Sub
    Public Sub SetContrast(ByVal v As Integer)
        Store("Contrast", v)
    End Sub
    Public Sub setHue(ByVal v As Integer)
        Store("Hue", v)
    End Sub
    Public Sub SetSaturation(ByVal v As Integer)
        Store("Saturation", v)
    End Sub
    Public Sub SetSharpness(ByVal v As Integer)
        Store("Sharpness", v)
    End Sub
    Public Sub setRGBRed(ByVal v As Integer)
        Store("Red", v)
    End Sub
    Public Sub setRGBGreen(ByVal v As Integer)
        Store("Green", v)
    End Sub
    Public Sub setRGBBlue(ByVal v As Integer)
        Store("Blue", v)
    End Sub

    Private Sub Store(ByVal name As String, ByVal v As Integer)
        m_Settings(name) = Math.Max(0, Math.Min(255, v))
    End Sub
End Class
