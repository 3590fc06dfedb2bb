''' <summary>
''' A camera model the recording server supports: what it can do and how the client sets it up.
''' </summary>
<Serializable()> _
Public Class IPCType

    Public Enum PanoramaCameraType
        [NON_PAN] = 0
        [None] = 0
        [NoPanoramaCamera] = 0
        [Normal] = 0
        [NullCamera] = 0
        ' The panomorph lens (unwarped by lens model and orientation).
        [IMMERVISION] = 1
        [ImmerVisionCamera] = 1
        [PTZ] = 1
        [Panorama360] = 2
        ' The standard panorama lens (unwarped by centre and radius).
        [SENTRY_360] = 3
        [SentryScape] = 3
        [SentryVision] = 3
        [Standard] = 3
        [StandardPanoCamera] = 3
        [Multi] = 3
        [Center] = 3
        [Quad] = 4
        [ElviVexAngles] = 6
        [KT_Optics] = 7
        [FisheyeBased] = 8
        [Internet] = 9
        [GigaView] = 10
        [Panorama180] = 11
        [Panorama2001H2] = 13
        [Panorama8001H] = 14
        [PointGrey] = 15
        [VivoTek360] = 18
        [VIVOTEK_360] = 18
        [Panogenic360] = 19
        [Panogenics360] = 19
        [PANOGENICS_360] = 19
        [OnCam360] = 20
        [ONCAM_360] = 20
        [VIActi360] = 21
        [VIACTI_360] = 21
        [Vind360] = 22
    End Enum

    Public Property TypeKey As String = String.Empty
    Public Property Brand As String = String.Empty
    Public Property Description As String = String.Empty
    Public Property maxCameraNumber As Integer = 1
    Public Property MaxMotionWindow As Integer
    ' Streams the model can send at once besides the first.
    Public Property StreamCount As Integer
    ' The video formats (MediaShare.FourCCValue) the model can stream.
    Public Property AvailableVideoFormat As Integer() = New Integer() {}
    ' The auxiliary functions (VICameraAux.CameraAux) the model has.
    Public Property CameraAuxCol As New List(Of Integer)

    ' Capabilities
    Public Property isAnalog As Boolean
    Public Property isAudio As Boolean
    Public Property isAutoGain As Boolean
    ' The model can write a log of its own.
    Public Property IsCameraLog As Boolean
    Public Property IsAxisCamera As Boolean
    Public Property IsDrawZoom As Boolean
    Public Property IsFilepathUI As Boolean
    Public Property isFocus As Boolean
    Public Property isGainStyle As Boolean
    Public Property isLightBehavior As Boolean
    Public Property isLightGrabber As Boolean
    Public Property isMD As Boolean
    Public Property IsMotionWindow As Boolean
    Public Property IsMulticastUI As Boolean
    Public Property IsPreAllocatedPreset As Boolean
    Public Property isPreset As Boolean
    Public Property isPresetAdd As Boolean
    Public Property isPresetDelete As Boolean
    Public Property IsPTZ As Boolean
    Public Property IsPTZContinuousMove As Boolean
    Public Property isPTZHome As Boolean
    Public Property isSetAutoGain As Boolean
    Public Property IsSetBrightness As Boolean
    Public Property IsSetCompression As Boolean
    Public Property IsSetContrast As Boolean
    Public Property isSetGainStyle As Boolean
    Public Property IsSetHue As Boolean
    Public Property isSetLightBehavior As Boolean
    Public Property isSetLightGrabber As Boolean
    Public Property IsSetResolution As Boolean
    Public Property IsSetRGBBlue As Boolean
    Public Property IsSetRGBGreen As Boolean
    Public Property IsSetRGBRed As Boolean
    Public Property IsSetSaturation As Boolean
    Public Property IsSetSharpness As Boolean
    Public Property isShowClock As Boolean
    Public Property isShowText As Boolean
    Public Property isShutter As Boolean
    Public Property IsTransformImageMirror As Boolean
    Public Property IsTransformImageRotate180 As Boolean
    Public Property IsTransformImageRotate270 As Boolean
    Public Property IsTransformImageRotate90 As Boolean
    Public Property isTwoWayAudio As Boolean
    Public Property isVCA As Boolean
    Public Property isZoom As Boolean

    Public Overrides Function ToString() As String
        Return Description
    End Function

End Class
