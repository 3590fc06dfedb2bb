Imports Elvivex.LIB

' Stands in for the Vivotek 360-degree lens library (its dewarping DLL), which can't be had
' here: it keeps the view positions it is given and produces no dewarped picture.

''' <summary>The dewarping of a Vivotek fisheye camera: four views set by yaw, pitch, roll and zoom.</summary>
Public Class VIVivotek360Ctrl
    Private ReadOnly m_Views(3, 3) As Integer

    Public Sub New(ByVal lCamPosition As Integer, Optional ByVal OutputQuality As Integer = 1)
    End Sub

    ''' <summary>Keeps the position of view iIndex (0 to 3); False for another index.</summary>
    Public Function SetYPRZ(ByVal iIndex As Integer, ByVal yaw As Integer, ByVal pitch As Integer, ByVal roll As Integer, ByVal zoom As Integer) As Boolean
        If iIndex < 0 OrElse iIndex > 3 Then Return False
        m_Views(iIndex, 0) = yaw : m_Views(iIndex, 1) = pitch : m_Views(iIndex, 2) = roll : m_Views(iIndex, 3) = zoom
        Return True
    End Function

    Public Function GetTransformedImageFromYPRZ(ByVal iIndex As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Integer,
                                                ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Short, ByVal InVideoFcc As MediaShare.FourCCValue,
                                                ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef OutVideoFcc As MediaShare.FourCCValue) As Boolean
        Return False
    End Function

    Public Function GetTransformedImageFromSphereXY(ByVal iIndex As Integer, ByVal cx As Integer, ByVal cy As Integer,
                                                    ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Short, ByVal InVideoFcc As MediaShare.FourCCValue,
                                                    ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef OutVideoFcc As MediaShare.FourCCValue,
                                                    ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Integer) As Boolean
        Return False
    End Function

    Public Function GetPanoramaImage(ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Short, ByVal InVideoFcc As MediaShare.FourCCValue, ByVal dpan As Double,
                                     ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef OutVideoFcc As MediaShare.FourCCValue) As Boolean
        Return False
    End Function

    Public Sub Close()
    End Sub
End Class
