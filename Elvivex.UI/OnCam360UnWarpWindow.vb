Imports Elvivex.LIB

''' <summary>
''' The unwarp window of an OnCam fisheye camera: views set by pan, tilt and zoom, dewarped by
''' VIOnCam360Ctrl.
''' </summary>
Public Class OnCam360UnWarpWindow
    Inherits GenUnWarpWindow

    Private m_VIOnCam360Ctrl As VIOnCam360Ctrl

    Sub New(ByVal CameraPosition As Integer, Optional ByVal Quality As Integer = 2)
        MyBase.New(AxisType.PTZ, CameraPosition, False)
        m_OutputQuality = Math.Max(0, Math.Min(2, Quality))
        m_VIOnCam360Ctrl = New VIOnCam360Ctrl(CameraPosition, Quality)
        m_InitZoomFactor = 60
        m_CamPosition = CType(Math.Max(0, Math.Min(2, CameraPosition)), VITypes.CameraOrientation)
        m_bDisableDownSample = False
    End Sub

    Public Overrides Sub UnwarpReleaseAll()
        MyBase.UnwarpReleaseAll()
        If m_VIOnCam360Ctrl Is Nothing Then Return
        Try
            m_VIOnCam360Ctrl.Close()
        Catch ex As Exception
        Finally
            m_VIOnCam360Ctrl = Nothing
        End Try
    End Sub

    Protected Overrides Function GetOneViewWithPanTilt(ByVal iIndex As Integer, ByVal p As Double, ByVal t As Double, ByVal z As Double, ByRef CurImageAddr As System.IntPtr, ByRef CurImageSize As Integer, ByRef Width As Integer, ByRef Height As Integer) As Boolean
        If m_VIOnCam360Ctrl Is Nothing Then Return False
        Dim outImageAddr As IntPtr = IntPtr.Zero
        Dim bRetVal As Boolean
        SyncLock m_CurFrameLock
            bRetVal = m_VIOnCam360Ctrl.GetTransformedImageFromPTZ(iIndex, p, t, z, m_CurImagePtr, m_CurImageSize, m_Width, m_Height, m_InBpp, m_InVideoFcc, outImageAddr, m_OutFrameSize, m_OutWidth, m_OutHeight, m_OutBpp, m_OutVideoFcc)
        End SyncLock
        If bRetVal Then
            CurImageAddr = outImageAddr
            CurImageSize = m_OutFrameSize
            Width = m_OutWidth
            Height = m_OutHeight
        End If
        Return bRetVal
    End Function
End Class
