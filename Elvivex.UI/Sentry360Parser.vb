' Wraps a native dewarping library behind a handle-based class. SetParameters opens the native
' handle once and sends it the input geometry. The three image methods then set or reuse a view
' position, ask the native side for a transformed frame, and rotate that frame right through a
' shared RotateImage helper. The pan/tilt methods query or set the view on the same handle. Most
' methods return early until SetParameters has obtained a non-zero handle, and native exceptions
' are swallowed, so callers see only Boolean results or ByRef values. Close releases both the
' handle and the rotator, after which SetParameters can open a new handle.
Imports Elvivex.LIB
Imports System.Runtime.InteropServices


Public Class Sentry360Parser
    ''' <summary>
    ''' Native status value for success. Some methods compare results with this constant and others
    ''' with a literal 0.
    ''' </summary>
    Private Const ICERR_OK = 0
    Private Const SENTRY360DLLNAME32 As String = "VI32\Sentry360Parser.dll"

    ''' <summary>
    ''' Every entry point binds to the same native DLL path through a Declare statement, which loads
    ''' the library on the first call. Each returns an Integer status.
    ''' </summary>
    Private Declare Function ParserInit Lib "VI32\Sentry360Parser.dll" Alias "ParserInit" () As IntPtr
    Private Declare Function ParserClose Lib "VI32\Sentry360Parser.dll" Alias "ParserClose" (ByVal handle As IntPtr) As Integer
    Private Declare Function ParserSetParameters Lib "VI32\Sentry360Parser.dll" Alias "ParserSetParameters" (ByVal handle As IntPtr, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Int16, ByVal centerX As Integer, ByVal centerY As Integer, ByVal radius As Integer, ByVal scale As Integer, ByVal zoomfactor As Double, ByVal bGetPanorama As Integer) As Integer
    Private Declare Function ParserSetNewPosition Lib "VI32\Sentry360Parser.dll" Alias "ParserSetNewPosition" (ByVal handle As IntPtr, ByVal CurPosX As Integer, ByVal CurPosY As Integer) As Integer
    Private Declare Function ParserSetNewPanoramaPosition Lib "VI32\Sentry360Parser.dll" Alias "ParserSetNewPanoramaPosition" (ByVal handle As IntPtr, ByVal CurPosX As Integer, ByVal CurPosY As Integer) As Integer
    Private Declare Function ParserSetDewarpImagePanTilt Lib "VI32\Sentry360Parser.dll" Alias "ParserSetDewarpImagePanTilt" (ByVal handle As IntPtr, ByVal diffX As Integer, ByVal diffY As Integer, ByVal dewarpWidth As Integer, ByVal dewarpHeight As Integer, ByVal coeff As Double) As Integer
    Private Declare Function ParserUpdatePanTilt Lib "VI32\Sentry360Parser.dll" Alias "ParserUpdatePanTilt" (ByVal handle As IntPtr, ByRef selectedViewPan As Double, ByRef selectedViewTilt As Double) As Integer
    ''' <summary>
    ''' Two overloads of one native entry point. This one takes an unmanaged frame address, and the
    ''' next takes a managed Byte array, which is marshalled as a pointer to its data for the
    ''' duration of the call. Both return the output frame address, size, dimensions and bits per
    ''' pixel through ByRef arguments.
    ''' </summary>
    Private Declare Function ParserGetTransformedImage Lib "VI32\Sentry360Parser.dll" Alias "ParserGetTransformedImage" (ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Int16, ByVal bMirror As Integer, ByVal bGetPanorama As Integer) As Integer
    Private Declare Function ParserGetTransformedImage Lib "VI32\Sentry360Parser.dll" Alias "ParserGetTransformedImage" (ByVal handle As IntPtr, ByVal InImage As Byte(), ByVal InImageSize As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Int16, ByVal bMirror As Integer, ByVal bGetPanorama As Integer) As Integer
    Private Declare Function ParserSetPanTilt Lib "VI32\Sentry360Parser.dll" Alias "ParserSetPanTilt" (ByVal handle As IntPtr, ByVal pan As Double, ByVal tilt As Double) As Integer
    Private Declare Function ParserGetPanTiltFromPos Lib "VI32\Sentry360Parser.dll" Alias "ParserGetPanTiltFromPos" (ByVal handle As IntPtr, ByVal CurPosX As Integer, ByVal CurPosY As Integer, ByVal bIsPanorama As Integer, ByRef pan As Double, ByRef tilt As Double) As Integer
    Private Declare Function ParserSetZoomFactor Lib "VI32\Sentry360Parser.dll" Alias "ParserSetZoomFactor" (ByVal handle As IntPtr, ByVal zoomfactor As Double) As Integer

    Private m_InWidth As Integer
    Private m_InHeight As Integer
    Private m_InBpp As Int16
    Private m_OutBpp As Int16
    Private m_InFrameSize As Integer
    Private m_OutFrameSize As Integer
    Private m_OutWidth As Integer
    Private m_OutHeight As Integer
    ''' <summary>
    ''' Native parser handle from ParserInit. Zero means no parser is open, and m_bInit is set only
    ''' when this is non-zero.
    ''' </summary>
    Private m_pHandle As IntPtr
    Private m_bInit As Boolean
    Private m_centerX As Integer
    Private m_centerY As Integer
    Private m_radius As Integer
    Private m_scale As Integer
    Private m_zoomfactor As Double
    Private m_bGetPanorama As Boolean
    ''' <summary>
    ''' Created on the first successful transform, shared by all three image methods, and released
    ''' in Close.
    ''' </summary>
    Private m_Rotate As RotateImage
    ''' <summary>
    ''' Stays False until SetParameters runs; there its optional argument defaults to True.
    ''' </summary>
    Private m_bMirror As Boolean = False

    Public Property CurZoomFactor() As Double
        Get
            Return m_zoomfactor
        End Get
		Set(ByVal Value As Double)
			' Non-positive values and values equal to the current factor are ignored, and nothing
			' happens before a handle exists. The stored factor is updated after the native call
			' whatever status it returns, but not if the call throws.
			Dim result As Integer = 0
			If Value > 0 And Value <> m_zoomfactor Then
				If IntPtr.Zero <> m_pHandle Then
					Try
						result = ParserSetZoomFactor(m_pHandle, Value)
						m_zoomfactor = Value
					Catch ex As Exception
					End Try
				End If
			End If
		End Set
    End Property

    ''' <summary>
    ''' Only resets state; no native parser exists until SetParameters is called.
    ''' </summary>
    Public Sub New()
        m_bInit = False
        m_pHandle = IntPtr.Zero
        m_InWidth = 0
        m_InHeight = 0
        m_InFrameSize = 0
        m_OutFrameSize = 0
    End Sub

    ''' <summary>
    ''' Runs once per open parser. While m_bInit is True, further calls are ignored until Close
    ''' resets it. bGetPanorama is passed to the native side unchanged as an Integer.
    ''' </summary>
    Public Sub SetParameters(ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Int16, ByVal centerX As Integer, ByVal centerY As Integer, ByVal radius As Integer, ByVal scale As Integer, ByVal zoomfactor As Double, ByVal bGetPanorama As Integer, Optional ByVal bMirror As Boolean = True)
        If InWidth <= 0 OrElse InHeight <= 0 OrElse m_bInit = True Then Exit Sub
        m_InWidth = InWidth
        m_InHeight = InHeight
        m_InBpp = InBpp
        ' Input frame size in bytes. "/" is floating-point division, so widths that are not
        ' multiples of 8 keep their fraction until CInt rounds the result. For example, 640x480 at
        ' 24 bpp gives 640/8 = 80, 80*480 = 38400, 38400*24 = 921600, which equals 640*480*3.
        m_InFrameSize = CInt(m_InWidth / 8 * m_InHeight * m_InBpp)

        m_pHandle = ParserInit()
        If m_pHandle <> IntPtr.Zero Then
            m_bInit = True
        End If
        m_bMirror = bMirror
        m_centerX = centerX
        m_centerY = centerY
        m_zoomfactor = zoomfactor
        m_scale = scale

        ' Radius is forwarded only to the native side and is not kept. Center and scale are stored
        ' so later calls can reuse them.
        ParserSetParameters(m_pHandle, InWidth, InHeight, InBpp, centerX, centerY, radius, scale, zoomfactor, bGetPanorama)
    End Sub

    ''' <summary>
    ''' InImage may be a Byte array or an IntPtr. Any other type leaves both locals empty, so the
    ''' native transform call is skipped.
    ''' </summary>
    Public Function GetTransformedImage(ByVal InImage As Object, ByVal InImageSize As Integer, ByVal CurPosX As Integer, ByVal CurPosY As Integer, ByVal bGetPanorama As Boolean, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Int16) As Boolean
        If InImage Is Nothing OrElse InImageSize <= 0 Then Return False

        Dim IsSuccess As Boolean
        Dim InImageAddr As IntPtr = IntPtr.Zero
        Dim InByteArray As Byte() = Nothing
        If TypeOf (InImage) Is Byte() Then
            InByteArray = CType(InImage, Byte())
        ElseIf TypeOf (InImage) Is IntPtr Then
            InImageAddr = CType(InImage, IntPtr)
        End If
        ' The argument checks run first, so a null or empty input returns False whether or not the
        ' parser is open.
        If False = m_bInit Then Return False

        Dim result As Integer = 0
        Dim pSavedAddr As New IntPtr
        Try
            ' A panorama request positions the view on the stored lens center and ignores the
            ' caller's coordinates.
            If False = bGetPanorama Then
                result = ParserSetNewPosition(m_pHandle, CurPosX, CurPosY)
            Else
                result = ParserSetNewPosition(m_pHandle, m_centerX, m_centerY)
            End If

            If InByteArray IsNot Nothing Then
                ' The mirror and panorama flags are converted to 0/1 Integers for the native call.
                result = ParserGetTransformedImage(m_pHandle, InByteArray, InImageSize, pSavedAddr, OutImageSize, OutWidth, OutHeight, OutBpp, IIf(m_bMirror, 1, 0), IIf(bGetPanorama, 1, 0))
            ElseIf InImageAddr <> IntPtr.Zero Then
                result = ParserGetTransformedImage(m_pHandle, InImageAddr, InImageSize, pSavedAddr, OutImageSize, OutWidth, OutHeight, OutBpp, IIf(m_bMirror, 1, 0), IIf(bGetPanorama, 1, 0))
            End If
            ' Only the status of the last native call made is checked here.
            If ICERR_OK = result Then
                OutImageAddr = pSavedAddr

                IsSuccess = True

                If m_Rotate Is Nothing Then
                    m_Rotate = New RotateImage
                End If
                ' IsSuccess is replaced by the rotation result. A failed rotation therefore
                ' returns False even though OutImageAddr has already been set.
                IsSuccess = m_Rotate.RotateImage(OutImageAddr, OutWidth, OutHeight, OutBpp, MediaShare.FourCCValue.RGB, VITypes.eImageTransformMethod.timRotateRight, 0)
            End If
        Catch ex As Exception
        End Try

        ' If a native call throws, IsSuccess keeps its default of False.
        Return IsSuccess
    End Function

    ''' <summary>
    ''' Positions the view through the panorama-specific native call, then requests a non-panorama
    ''' output. It always passes mirror as 1 instead of using m_bMirror.
    ''' </summary>
    Public Function GetTransformedImageFromPanorama(ByVal InImage As Object, ByVal InImageSize As Integer, ByVal CurPosX As Integer, ByVal CurPosY As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Int16) As Boolean
        If InImage Is Nothing OrElse InImageSize <= 0 Then Return False

        Dim IsSuccess As Boolean
        Dim InImageAddr As IntPtr = IntPtr.Zero
        Dim InByteArray As Byte() = Nothing
        If TypeOf (InImage) Is Byte() Then
            InByteArray = CType(InImage, Byte())
        ElseIf TypeOf (InImage) Is IntPtr Then
            InImageAddr = CType(InImage, IntPtr)
        End If
        If False = m_bInit Then Return False

        Dim result As Integer = 0
        Dim pSavedAddr As New IntPtr
        Try
            result = ParserSetNewPanoramaPosition(m_pHandle, CurPosX, CurPosY)
            If InByteArray IsNot Nothing Then
                result = ParserGetTransformedImage(m_pHandle, InByteArray, InImageSize, pSavedAddr, OutImageSize, OutWidth, OutHeight, OutBpp, 1, 0)
            ElseIf InImageAddr <> IntPtr.Zero Then
                result = ParserGetTransformedImage(m_pHandle, InImageAddr, InImageSize, pSavedAddr, OutImageSize, OutWidth, OutHeight, OutBpp, 1, 0)
            End If
            If ICERR_OK = result Then
                OutImageAddr = pSavedAddr

                IsSuccess = True

                If m_Rotate Is Nothing Then
                    m_Rotate = New RotateImage
                End If
                IsSuccess = m_Rotate.RotateImage(OutImageAddr, OutWidth, OutHeight, OutBpp, MediaShare.FourCCValue.RGB, VITypes.eImageTransformMethod.timRotateRight, 0)
            End If
        Catch ex As Exception
        End Try

        Return IsSuccess
    End Function
    ''' <summary>
    ''' The native call takes the window size before coeff, so the argument order differs from this
    ''' method's signature. The status is discarded.
    ''' </summary>
    Public Sub SetDewarpPanTiltParam(ByVal diffX As Integer, ByVal diffY As Integer, ByVal coeff As Double, ByVal deWarpWindowWidth As Integer, ByVal deWarpWindowHeight As Integer)
        If False = m_bInit Then Exit Sub
        Dim result As Integer = 0
        Try
            result = ParserSetDewarpImagePanTilt(m_pHandle, diffX, diffY, deWarpWindowWidth, deWarpWindowHeight, coeff)
        Catch ex As Exception
        End Try
    End Sub

	''' <summary>
	''' The native side writes the current pan and tilt into the ByRef arguments. When no parser is
	''' open, they are left as the caller passed them.
	''' </summary>
	Public Sub UpdatePanTiltParm(ByRef cpan As Double, ByRef ctilt As Double)
		If False = m_bInit Then Exit Sub
		Dim result As Integer = 0
		Try
			result = ParserUpdatePanTilt(m_pHandle, cpan, ctilt)
		Catch ex As Exception
		End Try
	End Sub

    ''' <summary>
    ''' No position call is made, so the output uses whatever view the handle already holds from
    ''' earlier pan/tilt or position calls. The panorama flag is always 0.
    ''' </summary>
    Public Function GetPanTiltImage(ByVal InImage As Object, ByVal InImageSize As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Int16) As Boolean
        If InImage Is Nothing OrElse InImageSize <= 0 Then Return False

        Dim IsSuccess As Boolean
        Dim InImageAddr As IntPtr = IntPtr.Zero
        Dim InByteArray As Byte() = Nothing
        If TypeOf (InImage) Is Byte() Then
            InByteArray = CType(InImage, Byte())
        ElseIf TypeOf (InImage) Is IntPtr Then
            InImageAddr = CType(InImage, IntPtr)
        End If
        If False = m_bInit Then Return False

        Dim result As Integer = 0
        Dim pSavedAddr As New IntPtr
        Try
            If InByteArray IsNot Nothing Then
                result = ParserGetTransformedImage(m_pHandle, InByteArray, InImageSize, pSavedAddr, OutImageSize, OutWidth, OutHeight, OutBpp, IIf(m_bMirror, 1, 0), 0)
            ElseIf InImageAddr <> IntPtr.Zero Then
                result = ParserGetTransformedImage(m_pHandle, InImageAddr, InImageSize, pSavedAddr, OutImageSize, OutWidth, OutHeight, OutBpp, IIf(m_bMirror, 1, 0), 0)
            End If
            If ICERR_OK = result Then
                OutImageAddr = pSavedAddr

                IsSuccess = True

                If m_Rotate Is Nothing Then
                    m_Rotate = New RotateImage
                End If
                IsSuccess = m_Rotate.RotateImage(OutImageAddr, OutWidth, OutHeight, OutBpp, MediaShare.FourCCValue.RGB, VITypes.eImageTransformMethod.timRotateRight, 0)
            End If
        Catch ex As Exception
        End Try

        Return IsSuccess
    End Function

    ''' <summary>
    ''' result starts at 1, so when bNeedPosition is False no native call is made and the method
    ''' returns False.
    ''' </summary>
    Public Function SetSelectedViewPanTilt(ByVal bNeedPosition As Boolean, ByVal bPanorama As Boolean, ByVal posX As Integer, ByVal posY As Integer, ByRef pan As Double, ByRef tilt As Double) As Boolean
        If False = m_bInit Then Return False
        Dim result As Integer = 1
        Try
            If bNeedPosition Then
                result = ParserGetPanTiltFromPos(m_pHandle, posX, posY, IIf(bPanorama, 1, 0), pan, tilt)
            End If
        Catch ex As Exception
        End Try
        ' When the lookup succeeds, the computed pan and tilt are applied, and True is returned
        ' whatever status ParserSetPanTilt gives. That call is outside the Try, so an exception
        ' from it reaches the caller.
        If 0 = result Then
            result = ParserSetPanTilt(m_pHandle, pan, tilt)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' result starts at 1, so an exception from the native lookup is reported as False. The ByRef
    ''' pan and tilt hold whatever the native side wrote before returning.
    ''' </summary>
    Public Function GetPanTiltFromPos(ByVal posX As Integer, ByVal posY As Integer, ByVal bPanorama As Boolean, ByRef pan As Double, ByRef tilt As Double) As Boolean
        Dim bSucceeded As Boolean = False
        If False = m_bInit Then Return False
        Dim result As Integer = 1
        Dim bInt As Integer = 0
        If bPanorama Then bInt = 1
        Try
            result = ParserGetPanTiltFromPos(m_pHandle, posX, posY, bInt, pan, tilt)
        Catch ex As Exception
        End Try
        If 0 = result Then
            bSucceeded = True
        End If
        Return bSucceeded
    End Function

    ''' <summary>
    ''' As in GetPanTiltFromPos, the initial result of 1 turns a thrown exception into a False
    ''' return.
    ''' </summary>
    Public Function SetPanTilt(ByVal pan As Double, ByVal tilt As Double) As Boolean
        If False = m_bInit Then Return False
        Dim result As Integer = 1
        Dim IsSuccess As Boolean = False
        Try
            result = ParserSetPanTilt(m_pHandle, pan, tilt)
        Catch ex As Exception
        End Try
        If 0 = result Then
            IsSuccess = True
        End If
        Return IsSuccess
    End Function

    ''' <summary>
    ''' Acts only when a parser was opened. The handle is zeroed whether ParserClose succeeds or
    ''' throws.
    ''' </summary>
    Public Sub Close()
        If True = m_bInit Then
            If m_pHandle <> IntPtr.Zero Then
                Try
                    ParserClose(m_pHandle)
                Catch ex As Exception
                    m_pHandle = IntPtr.Zero
                End Try
                m_pHandle = IntPtr.Zero
            End If
            m_bInit = False
            Try
                ' m_Rotate is Nothing if no transform ever succeeded. The resulting exception is
                ' swallowed here, so Close still finishes and clears the field.
                m_Rotate.Close()
            Catch ex As Exception
            End Try
            m_Rotate = Nothing
        End If
    End Sub
End Class
