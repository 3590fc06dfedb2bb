' Wraps a native image-transform library behind one class, choosing between a 32-bit and a 64-bit
' build of that library from a flag read at construction. The library is set up lazily: the first
' frame passed to GetTransformedImageFromSphere, GetTransformedImageFromPTZ or GetPanTiltFromPos
' calls SetParameters, which creates the native handle and sends the frame size, circle centre,
' radius, scale and zoom. Frames of the same size reuse that handle. A frame of a new size closes
' it and sets it up again. Successful output is passed to a RotateImage object, with the method
' chosen by camera orientation, and Close releases the handle and the rotator so the next frame
' starts over.
#Region "Imports"

Imports System.Runtime.InteropServices
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes

#End Region

Public Class VISentry360Ctrl

#Region "Declarations"

#Region "Constants"
    ''' <summary>
    ''' Both paths are relative, so they are found by the normal DLL search of the process. P/Invoke
    ''' loads a library only on its first call, so only the build picked by m_bIs64BitOS is ever
    ''' loaded.
    ''' </summary>
    Private Const SENTRY360DLLNAME32 As String = "VI32\Sentry360Ctrl.dll"
    Private Const SENTRY360DLLNAME64 As String = "VI64\Sentry360Ctrl64.dll"
    ''' <summary>
    ''' Every native entry point returns an Int32 status, and this class treats only this value as
    ''' success.
    ''' </summary>
    Private Const ICERR_OK As Integer = 0

#End Region

#Region "Private Variables"
    ''' <summary>
    ''' The input size of the last setup. Any image or position call with a different width or
    ''' height triggers SetParameters again, which rebuilds the native handle.
    ''' </summary>
    Private m_InWidth As Integer
    Private m_InHeight As Integer
    Private m_InBpp As Short
    Private m_OutBpp As Short
    Private m_InFrameSize As Integer
    Private m_OutFrameSize As Integer
    Private m_OutWidth As Integer
    Private m_OutHeight As Integer
    ''' <summary>
    ''' The handle is created by CtrlInit inside SetParameters and released only in Close.
    ''' IntPtr.Zero means no handle exists.
    ''' </summary>
    Private m_pHandle As IntPtr
    ''' <summary>
    ''' Becomes True only after CtrlSetParameters returns ICERR_OK, and Close clears it. Every
    ''' public method that calls the library either checks this flag first or runs setup itself.
    ''' </summary>
    Private m_bInit As Boolean = False
    Private m_centerX As Integer
    Private m_centerY As Integer
    Private m_radius As Integer
    Private m_scale As Integer
    ''' <summary>
    ''' m_pan and m_tilt cache the last pair GetTransformedImageFromPTZ sent successfully, so an
    ''' unchanged request skips the native call. Only that method, SetParameters (which resets them
    ''' to 0) and the CurPan and CurTilt setters change them.
    ''' </summary>
    Private m_pan As Double
    Private m_tilt As Double
    ''' <summary>
    ''' Holds the zoom last accepted by the library, or the value given to the constructor or
    ''' SetParameters. The setup calls send it back on each new frame size.
    ''' </summary>
    Private m_zoomfactor As Double
    Private m_bGetPanorama As Boolean
    ''' <summary>
    ''' Created on the first successful transform and set to Nothing by Close, so after a Close the
    ''' next transform creates a new one.
    ''' </summary>
    Private m_Rotate As RotateImage
    ''' <summary>
    ''' Set only by SetParameters from its bMirror argument. The calls here never pass that
    ''' argument, so it takes the default True at each setup.
    ''' </summary>
    Private m_bMirror As Boolean = False
    ''' <summary>
    ''' Set once in the constructor from VI.Is64BitOS(). Every private Ctrl* wrapper reads it to
    ''' choose the 64 or 32 import.
    ''' </summary>
    Private m_bIs64BitOS As Boolean
    ''' <summary>
    ''' The constructor clamps this to 0..2. Top selects IPP rotation, and any other value selects
    ''' GDI_PLUS.
    ''' </summary>
    Private m_CamPosition As CameraOrientation = CameraOrientation.Top
#End Region

#Region "P/Invoke DLL"

    ''' <summary>
    ''' Each native entry point is declared twice, once per library build, with identical
    ''' signatures, so the wrapper functions can forward their arguments unchanged.
    ''' </summary>
    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlInit")>
    Private Shared Function CtrlInit32() As IntPtr
    End Function

    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlClose")>
    Private Shared Function CtrlClose32(ByVal handle As IntPtr) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlSetParameters")>
    Private Shared Function CtrlSetParameters32(ByVal handle As IntPtr, ByVal InWidth As Int32, ByVal InHeight As Int32, ByVal InBpp As Int16, ByVal centerX As Int32, ByVal centerY As Int32, ByVal radius As Int32, ByVal scale As Int32, ByVal zoomfactor As Double, ByVal bGetPanorama As Int32) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlSetNewPosition")>
    Private Shared Function CtrlSetNewPosition32(ByVal handle As IntPtr, ByVal CurPosX As Int32, ByVal CurPosY As Int32) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlSetNewPanoramaPosition")>
    Private Shared Function CtrlSetNewPanoramaPosition32(ByVal handle As IntPtr, ByVal CurPosX As Int32, ByVal CurPosY As Int32) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlSetDewarpImagePanTilt")>
    Private Shared Function CtrlSetDewarpImagePanTilt32(ByVal handle As IntPtr, ByVal diffX As Int32, ByVal diffY As Int32, ByVal dewarpWidth As Int32, ByVal dewarpHeight As Int32, ByVal coeff As Double) As Int32
    End Function

    ''' <summary>
    ''' Both doubles are ByRef, so the library writes the current pan and tilt back into the
    ''' caller's variables.
    ''' </summary>
    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlUpdatePanTilt")>
    Private Shared Function CtrlUpdatePanTilt32(ByVal handle As IntPtr, ByRef selectedViewPan As Double, ByRef selectedViewTilt As Double) As Int32
    End Function

    ''' <summary>
    ''' Two overloads share the CtrlGetTransformedImage entry point. This one passes an unmanaged
    ''' address, and the next one marshals a managed Byte array. OutImageAddr comes back as a
    ''' pointer set by the library, and nothing in this class frees it.
    ''' </summary>
    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlGetTransformedImage")>
    Private Shared Function CtrlGetTransformedImage32(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Int32, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Int32, ByRef OutWidth As Int32, ByRef OutHeight As Int32, ByRef OutBpp As Int16, ByVal bMirror As Int32, ByVal bGetPanorama As Int32) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlGetTransformedImage")>
    Private Shared Function CtrlGetTransformedImage32(ByVal handle As IntPtr, ByVal InImage As Byte(), ByVal InImageSize As Int32, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Int32, ByRef OutWidth As Int32, ByRef OutHeight As Int32, ByRef OutBpp As Int16, ByVal bMirror As Int32, ByVal bGetPanorama As Int32) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlSetPanTilt")>
    Private Shared Function CtrlSetPanTilt32(ByVal handle As IntPtr, ByVal pan As Double, ByVal tilt As Double) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlGetPanTiltFromPos")>
    Private Shared Function CtrlGetPanTiltFromPos32(ByVal handle As IntPtr, ByVal CurPosX As Int32, ByVal CurPosY As Int32, ByVal bIsPanorama As Int32, ByRef pan As Double, ByRef tilt As Double) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME32, EntryPoint:="CtrlSetZoomFactor")>
    Private Shared Function CtrlSetZoomFactor32(ByVal handle As IntPtr, ByVal zoomfactor As Double) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlInit")>
    Private Shared Function CtrlInit64() As IntPtr
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlClose")>
    Private Shared Function CtrlClose64(ByVal handle As IntPtr) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlSetParameters")>
    Private Shared Function CtrlSetParameters64(ByVal handle As IntPtr, ByVal InWidth As Int32, ByVal InHeight As Int32, ByVal InBpp As Int16, ByVal centerX As Int32, ByVal centerY As Int32, ByVal radius As Int32, ByVal scale As Int32, ByVal zoomfactor As Double, ByVal bGetPanorama As Int32) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlSetNewPosition")>
    Private Shared Function CtrlSetNewPosition64(ByVal handle As IntPtr, ByVal CurPosX As Int32, ByVal CurPosY As Int32) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlSetNewPanoramaPosition")>
    Private Shared Function CtrlSetNewPanoramaPosition64(ByVal handle As IntPtr, ByVal CurPosX As Int32, ByVal CurPosY As Int32) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlSetDewarpImagePanTilt")>
    Private Shared Function CtrlSetDewarpImagePanTilt64(ByVal handle As IntPtr, ByVal diffX As Int32, ByVal diffY As Int32, ByVal dewarpWidth As Int32, ByVal dewarpHeight As Int32, ByVal coeff As Double) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlUpdatePanTilt")>
    Private Shared Function CtrlUpdatePanTilt64(ByVal handle As IntPtr, ByRef selectedViewPan As Double, ByRef selectedViewTilt As Double) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlGetTransformedImage")>
    Private Shared Function CtrlGetTransformedImage64(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Int32, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Int32, ByRef OutWidth As Int32, ByRef OutHeight As Int32, ByRef OutBpp As Int16, ByVal bMirror As Int32, ByVal bGetPanorama As Int32) As Int32
    End Function
    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlGetTransformedImage")>
    Private Shared Function CtrlGetTransformedImage64(ByVal handle As IntPtr, ByVal InImage As Byte(), ByVal InImageSize As Int32, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Int32, ByRef OutWidth As Int32, ByRef OutHeight As Int32, ByRef OutBpp As Int16, ByVal bMirror As Int32, ByVal bGetPanorama As Int32) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlSetPanTilt")>
    Private Shared Function CtrlSetPanTilt64(ByVal handle As IntPtr, ByVal pan As Double, ByVal tilt As Double) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlGetPanTiltFromPos")>
    Private Shared Function CtrlGetPanTiltFromPos64(ByVal handle As IntPtr, ByVal CurPosX As Int32, ByVal CurPosY As Int32, ByVal bIsPanorama As Int32, ByRef pan As Double, ByRef tilt As Double) As Int32
    End Function

    <DllImport(SENTRY360DLLNAME64, EntryPoint:="CtrlSetZoomFactor")>
    Private Shared Function CtrlSetZoomFactor64(ByVal handle As IntPtr, ByVal zoomfactor As Double) As Int32
    End Function

#End Region

#Region "Private Sub Function"

    ''' <summary>
    ''' Each private wrapper below has the same shape: it tests m_bIs64BitOS and calls the matching
    ''' import with the same arguments, returning its status unchanged.
    ''' </summary>
    Private Function CtrlInit() As IntPtr
        If m_bIs64BitOS Then
            Return CtrlInit64()
        Else
            Return CtrlInit32()
        End If
    End Function

    Private Function CtrlClose(ByVal handle As IntPtr) As Int32
        If m_bIs64BitOS Then
            Return CtrlClose64(handle)
        Else
            Return CtrlClose32(handle)
        End If
    End Function

    Private Function CtrlSetParameters(ByVal handle As IntPtr, ByVal InWidth As Int32, ByVal InHeight As Int32, ByVal InBpp As Int16, ByVal centerX As Int32, ByVal centerY As Int32, ByVal radius As Int32, ByVal scale As Int32, ByVal zoomfactor As Double, ByVal bGetPanorama As Int32) As Int32
        If m_bIs64BitOS Then
            Return CtrlSetParameters64(handle, InWidth, InHeight, InBpp, centerX, centerY, radius, scale, zoomfactor, bGetPanorama)
        Else
            Return CtrlSetParameters32(handle, InWidth, InHeight, InBpp, centerX, centerY, radius, scale, zoomfactor, bGetPanorama)
        End If
    End Function

    Private Function CtrlSetNewPosition(ByVal handle As IntPtr, ByVal CurPosX As Int32, ByVal CurPosY As Int32) As Int32
        If m_bIs64BitOS Then
            Return CtrlSetNewPosition64(handle, CurPosX, CurPosY)
        Else
            Return CtrlSetNewPosition32(handle, CurPosX, CurPosY)
        End If
    End Function

    Private Function CtrlSetNewPanoramaPosition(ByVal handle As IntPtr, ByVal CurPosX As Int32, ByVal CurPosY As Int32) As Int32
        If m_bIs64BitOS Then
            Return CtrlSetNewPanoramaPosition64(handle, CurPosX, CurPosY)
        Else
            Return CtrlSetNewPanoramaPosition32(handle, CurPosX, CurPosY)
        End If
    End Function

    Private Function CtrlSetDewarpImagePanTilt(ByVal handle As IntPtr, ByVal diffX As Int32, ByVal diffY As Int32, ByVal dewarpWidth As Int32, ByVal dewarpHeight As Int32, ByVal coeff As Double) As Int32
        If m_bIs64BitOS Then
            Return CtrlSetDewarpImagePanTilt64(handle, diffX, diffY, dewarpWidth, dewarpHeight, coeff)
        Else
            Return CtrlSetDewarpImagePanTilt32(handle, diffX, diffY, dewarpWidth, dewarpHeight, coeff)
        End If
    End Function

    Private Function CtrlUpdatePanTilt(ByVal handle As IntPtr, ByRef selectedViewPan As Double, ByRef selectedViewTilt As Double) As Int32
        If m_bIs64BitOS Then
            Return CtrlUpdatePanTilt64(handle, selectedViewPan, selectedViewTilt)
        Else
            Return CtrlUpdatePanTilt32(handle, selectedViewPan, selectedViewTilt)
        End If
    End Function

    Private Function CtrlGetTransformedImage(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Int32, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Int32, ByRef OutWidth As Int32, ByRef OutHeight As Int32, ByRef OutBpp As Int16, ByVal bMirror As Int32, ByVal bGetPanorama As Int32) As Int32
        If m_bIs64BitOS Then
            Return CtrlGetTransformedImage64(handle, InImageAddr, InImageSize, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutBpp, bMirror, bGetPanorama)
        Else
            Return CtrlGetTransformedImage32(handle, InImageAddr, InImageSize, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutBpp, bMirror, bGetPanorama)
        End If
    End Function

    ''' <summary>
    ''' Byte() overload of the wrapper. It lets callers hand over a managed frame without first
    ''' getting an unmanaged pointer to it.
    ''' </summary>
    Private Function CtrlGetTransformedImage(ByVal handle As IntPtr, ByVal InImage As Byte(), ByVal InImageSize As Int32, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Int32, ByRef OutWidth As Int32, ByRef OutHeight As Int32, ByRef OutBpp As Int16, ByVal bMirror As Int32, ByVal bGetPanorama As Int32) As Int32
        If m_bIs64BitOS Then
            Return CtrlGetTransformedImage64(handle, InImage, InImageSize, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutBpp, bMirror, bGetPanorama)
        Else
            Return CtrlGetTransformedImage32(handle, InImage, InImageSize, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutBpp, bMirror, bGetPanorama)
        End If
    End Function


    Private Function CtrlSetPanTilt(ByVal handle As IntPtr, ByVal pan As Double, ByVal tilt As Double) As Int32
        If m_bIs64BitOS Then
            Return CtrlSetPanTilt64(handle, pan, tilt)
        Else
            Return CtrlSetPanTilt32(handle, pan, tilt)
        End If
    End Function

    Private Function CtrlGetPanTiltFromPos(ByVal handle As IntPtr, ByVal CurPosX As Int32, ByVal CurPosY As Int32, ByVal bIsPanorama As Int32, ByRef pan As Double, ByRef tilt As Double) As Int32
        If m_bIs64BitOS Then
            Return CtrlGetPanTiltFromPos64(handle, CurPosX, CurPosY, bIsPanorama, pan, tilt)
        Else
            Return CtrlGetPanTiltFromPos32(handle, CurPosX, CurPosY, bIsPanorama, pan, tilt)
        End If
    End Function

    Private Function CtrlSetZoomFactor(ByVal handle As IntPtr, ByVal zoomfactor As Double) As Int32
        If m_bIs64BitOS Then
            Return CtrlSetZoomFactor64(handle, zoomfactor)
        Else
            Return CtrlSetZoomFactor32(handle, zoomfactor)
        End If
    End Function

#End Region

#Region "Properties"
    ''' <summary>
    ''' Setting CurPan or CurTilt only changes the cache, with no native call. A later
    ''' GetTransformedImageFromPTZ whose pan and tilt match the new cached values will then skip
    ''' CtrlSetPanTilt.
    ''' </summary>
    Public Property CurPan() As Double
        Get
            Return m_pan
        End Get
        Set(ByVal value As Double)
            m_pan = value
        End Set
    End Property

    Public Property CurTilt() As Double
        Get
            Return m_tilt
        End Get
        Set(ByVal value As Double)
            m_tilt = value
        End Set
    End Property

    Public Property CurZoomFactor() As Double
        Get
            Return m_zoomfactor
        End Get
        Set(ByVal value As Double)
            Dim iRet = 0
            ' The new zoom is sent only when it is positive, differs from the current value and a
            ' handle exists. The field changes only if the library returns ICERR_OK, and an
            ' exception leaves it unchanged.
            If 0 < value AndAlso value <> m_zoomfactor AndAlso IntPtr.Zero <> m_pHandle Then
                Try
                    iRet = CtrlSetZoomFactor(m_pHandle, value)
                    If iRet = ICERR_OK Then m_zoomfactor = value
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property

#End Region

#End Region

    ''' <summary>
    ''' These values only reach the native library through the next SetParameters call, which runs
    ''' while m_bInit is still False or when the frame size changes.
    ''' </summary>
    Public Sub UpdateParams(NewCenterX As Integer, NewCenterY As Integer, NewRadius As Integer)
        m_centerX = NewCenterX
        m_centerY = NewCenterY
        m_radius = NewRadius
    End Sub


    Public Sub New(centerX As Integer, centerY As Integer, radius As Integer, zoomfactor As Double, lCamPosition As Int32)
        ' Out-of-range positions are clamped rather than rejected. For example, 5 becomes 2 and -1
        ' becomes 0 before the cast to CameraOrientation.
        m_CamPosition = CType(Math.Max(0, Math.Min(2, lCamPosition)), CameraOrientation)
        m_bIs64BitOS = VI.Is64BitOS()
        m_pHandle = IntPtr.Zero
        m_InWidth = 0
        m_InHeight = 0
        m_InFrameSize = 0
        m_OutFrameSize = 0
        m_centerX = centerX
        m_centerY = centerY
        m_radius = radius
        m_zoomfactor = zoomfactor
        ' Scale starts at 1, and no public member changes it, so the setup calls always send 1
        ' unless SetParameters is called with another value.
        m_scale = 1
    End Sub

    Private Sub SetParameters(ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Short, ByVal centerX As Integer, ByVal centerY As Integer, ByVal radius As Integer, ByVal scale As Integer, ByVal zoomfactor As Double,
                                    ByVal bGetPanorama As Integer, Optional bMirror As Boolean = True)

        ' Non-positive sizes leave all state untouched, so m_bInit stays as it was and the
        ' caller's own m_bInit check decides the result.
        If (InWidth <= 0) Then Return
        If (InHeight <= 0) Then Return
        ' Once a SetParameters call has succeeded, later calls of the same frame size return here.
        ' A new frame size closes the handle, so the library is set up again for that size as a
        ' new control would be.
        If (m_bInit = True AndAlso InWidth = m_InWidth AndAlso InHeight = m_InHeight) Then Return
        ' Closing here also clears m_bInit and the handle, so the code below creates a fresh
        ' handle. Resetting pan and tilt to 0 makes the PTZ cache describe the new handle rather
        ' than the old one.
        If (m_bInit = True) Then Close() : m_pan = 0 : m_tilt = 0

        Dim iRet As Integer = 0
        m_InWidth = InWidth
        m_InHeight = InHeight
        m_InBpp = InBpp
        ' Bytes per frame from bits per pixel. For example, 640x480 at 24 bpp gives 640 / 8 * 480
        ' * 24 = 921600.
        m_InFrameSize = m_InWidth / 8 * m_InHeight * m_InBpp

        ' If CtrlInit fails, the method returns with the new size already recorded but m_bInit
        ' False. Every caller re-enters setup while m_bInit is False, so setup is retried on the
        ' next frame.
        If (IntPtr.Zero = m_pHandle) Then
            m_pHandle = CtrlInit()
            If (m_pHandle = IntPtr.Zero) Then Return
        End If
        m_bMirror = bMirror
        m_centerX = centerX
        m_centerY = centerY
        m_radius = radius
        m_zoomfactor = zoomfactor
        m_scale = scale
        Try
            ' m_bInit becomes True only on ICERR_OK. A failing status or an exception leaves it
            ' False, so the caller's following check returns False.
            iRet = CtrlSetParameters(m_pHandle, InWidth, InHeight, InBpp, centerX, centerY, radius, scale, zoomfactor, bGetPanorama)
            If (iRet = ICERR_OK) Then m_bInit = True
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' InImage may be a Byte array or an IntPtr. The output fields, pan, tilt and zoom are written
    ''' through the ByRef parameters.
    ''' </summary>
    Public Function GetTransformedImageFromSphere(ByVal InImage As Object, ByVal InImageSize As Int32, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal CurPosX As Integer, ByVal CurPosY As Integer,
                              ByVal bGetPanorama As Boolean, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Int32, ByRef OutWidth As Int32, ByRef OutHeight As Int32, ByRef OutBpp As Int16,
                             ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Boolean

        ' A Nothing image or a non-positive size returns False before any setup or native call.
        If InImage Is Nothing OrElse (InImageSize <= 0) Then Return False

        Dim iRet As Int32 = 0
        Dim bReturn As Boolean = 0
        Dim pInImageAddr As IntPtr = IntPtr.Zero
        Dim pbImage As Byte() = Nothing
        Dim ppAddr As IntPtr

        ' Only a Byte() or an IntPtr is recognised. Any other type leaves both pbImage and
        ' pInImageAddr empty, so neither transform overload runs.
        If TypeOf InImage Is Byte() Then
            pbImage = DirectCast(InImage, Byte())
        ElseIf TypeOf InImage Is IntPtr Then
            pInImageAddr = DirectCast(InImage, IntPtr)
        End If


        If Not m_bInit OrElse InWidth <> m_InWidth OrElse InHeight <> m_InHeight Then
            ' The first frame, and the first of a new size, triggers setup with 24 bpp and
            ' panorama flag 1, whatever mode was requested. It uses the current centre, radius,
            ' scale and zoom fields.
            SetParameters(InWidth, InHeight, 24, m_centerX, m_centerY, m_radius, m_scale, m_zoomfactor, 1)
        End If

        ' Covers a failed setup: an invalid size, a zero handle, or a non-OK status from
        ' CtrlSetParameters.
        If Not m_bInit Then Return False

        iRet = 0
        ppAddr = IntPtr.Zero
        Try

            ' In view mode the library is moved to the caller's cursor. In panorama mode it is
            ' moved to the stored circle centre, so CurPosX and CurPosY do not affect the position
            ' sent.
            If Not bGetPanorama Then
                iRet = CtrlSetNewPosition(m_pHandle, CurPosX, CurPosY)
            Else
                iRet = CtrlSetNewPosition(m_pHandle, m_centerX, m_centerY)

            End If

            ' The mirror and panorama flags are sent as Int32 1 or 0 through IIf. A Byte array
            ' takes precedence over an address.
            If pbImage IsNot Nothing Then

                iRet = CtrlGetTransformedImage(m_pHandle, pbImage, InImageSize, ppAddr, OutImageSize, OutWidth, OutHeight, OutBpp, IIf(m_bMirror, 1, 0), IIf(bGetPanorama, 1, 0))
            ElseIf pInImageAddr <> IntPtr.Zero Then

                iRet = CtrlGetTransformedImage(m_pHandle, pInImageAddr, InImageSize, ppAddr, OutImageSize, OutWidth, OutHeight, OutBpp, IIf(m_bMirror, 1, 0), IIf(bGetPanorama, 1, 0))
            End If


            ' Output is handed back only on ICERR_OK. Otherwise OutImageAddr keeps its incoming
            ' value and the method returns False.
            If iRet = ICERR_OK Then
                OutImageAddr = ppAddr
                bReturn = True
                ' The rotator is created on first use here. Both calls pass angle 0, and the
                ' camera orientation chooses IPP for Top and GDI_PLUS otherwise.
                If m_Rotate Is Nothing Then m_Rotate = New RotateImage
                If m_CamPosition = CameraOrientation.Top Then
                    bReturn = m_Rotate.RotateImage((OutImageAddr), OutWidth, OutHeight, OutBpp, 0, eImageTransformMethod.IPP)
                Else
                    bReturn = m_Rotate.RotateImage((OutImageAddr), OutWidth, OutHeight, OutBpp, 0, eImageTransformMethod.GDI_PLUS)
                End If

                zoom = m_zoomfactor
                ' Pan and tilt for the cursor are looked up in non-panorama mode even when a
                ' panorama was produced. If that lookup succeeds the method returns True;
                ' otherwise it returns the rotation result.
                If (GetPanTiltFromPos(CurPosX, CurPosY, InWidth, InHeight, False, pan, tilt)) Then
                    zoom = m_zoomfactor
                    bReturn = True
                End If
            End If

        Catch ex As Exception
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Does nothing before setup. The library's status is not examined, and exceptions are
    ''' swallowed, so the caller gets no indication of failure.
    ''' </summary>
    Public Sub SetDewarpPanTiltParam(ByVal diffX As Int32, ByVal diffY As Int32, ByVal coeff As Double, ByVal deWarpWindowWidth As Int32, ByVal deWarpWindowHeight As Int32)
        If Not m_bInit Then Return
        Dim iRet As Integer = 0
        Try
            iRet = CtrlSetDewarpImagePanTilt(m_pHandle, diffX, diffY, deWarpWindowWidth, deWarpWindowHeight, coeff)
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' The library writes its current pan and tilt into cpan and ctilt. Before setup the arguments
    ''' are left unchanged, and the m_pan and m_tilt cache is not updated.
    ''' </summary>
    Public Sub UpdatePanTiltParm(ByRef cpan As Double, ByRef ctilt As Double)

        If Not m_bInit Then Return
        Dim iRet = 0
        Try
            iRet = CtrlUpdatePanTilt(m_pHandle, cpan, ctilt)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Drives the view from absolute pan, tilt and zoom instead of a cursor position. It uses the
    ''' same lazy setup and rotation as GetTransformedImageFromSphere, and the panorama flag passed
    ''' to the library is always 0.
    ''' </summary>
    Public Function GetTransformedImageFromPTZ(ByVal InImage As Object, ByVal InImageSize As Int32, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal pan As Double, ByVal tilt As Double, ByVal zoom As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Int32, ByRef OutWidth As Int32, ByRef OutHeight As Int32, ByRef OutBpp As Int16) As Boolean

        If InImage Is Nothing OrElse (InImageSize <= 0) Then Return False

        Dim iRet As Int32 = 0
        Dim bReturn As Boolean = 0
        Dim pInImageAddr As IntPtr = IntPtr.Zero
        Dim pbImage As Byte() = Nothing
        Dim ppAddr As IntPtr
        If TypeOf InImage Is Byte() Then
            pbImage = DirectCast(InImage, Byte())
        ElseIf TypeOf InImage Is IntPtr Then
            pInImageAddr = DirectCast(InImage, IntPtr)
        End If

        If Not m_bInit OrElse InWidth <> m_InWidth OrElse InHeight <> m_InHeight Then
            SetParameters(InWidth, InHeight, 24, m_centerX, m_centerY, m_radius, m_scale, m_zoomfactor, 1)
        End If

        If Not m_bInit Then Return False

        iRet = 0
        ppAddr = IntPtr.Zero
        Try

            ' Pan, tilt and zoom are compared with the cache and sent only when they differ. For
            ' example, with cache (10, 5, zoom 1) and a call of (10, 5, 2), only CtrlSetZoomFactor
            ' runs.
            If m_pan <> pan OrElse m_tilt <> tilt Then
                iRet = CtrlSetPanTilt(m_pHandle, pan, tilt)
                ' A rejected pan/tilt returns False at once, before the zoom step and the
                ' transform. The cache is updated only after the library accepts the pair, so the
                ' next call sends it again.
                If iRet <> ICERR_OK Then Return False Else m_pan = pan : m_tilt = tilt
            End If
            If m_zoomfactor <> zoom Then
                iRet = CtrlSetZoomFactor(m_pHandle, zoom)
                If iRet <> ICERR_OK Then Return False Else m_zoomfactor = zoom
            End If
            ' As in the sphere path, a Byte array takes precedence over an address. If neither is
            ' set, iRet keeps the status of the last set call or its initial 0.
            If pbImage IsNot Nothing Then
                iRet = CtrlGetTransformedImage(m_pHandle, pbImage, InImageSize, ppAddr, OutImageSize, OutWidth, OutHeight, OutBpp, IIf(m_bMirror, 1, 0), 0)
            ElseIf pInImageAddr <> IntPtr.Zero Then
                iRet = CtrlGetTransformedImage(m_pHandle, pInImageAddr, InImageSize, ppAddr, OutImageSize, OutWidth, OutHeight, OutBpp, IIf(m_bMirror, 1, 0), 0)
            End If

            If iRet = ICERR_OK Then
                OutImageAddr = ppAddr
                bReturn = True
                If m_Rotate Is Nothing Then m_Rotate = New RotateImage
                If m_CamPosition = CameraOrientation.Top Then
                    bReturn = m_Rotate.RotateImage((OutImageAddr), OutWidth, OutHeight, OutBpp, 0, eImageTransformMethod.IPP)
                Else
                    bReturn = m_Rotate.RotateImage((OutImageAddr), OutWidth, OutHeight, OutBpp, 0, eImageTransformMethod.GDI_PLUS)
                End If
            End If


        Catch ex As Exception
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Either converts a position into pan and tilt and then applies them, or does nothing. The
    ''' converted values are also returned through pan and tilt, and the PTZ cache is not updated.
    ''' </summary>
    Public Function SetSelectedViewPanTilt(ByVal bNeedPosition As Boolean, ByVal bPanorama As Boolean, ByVal posX As Integer, ByVal posY As Integer, ByRef pan As Double, ByRef tilt As Double) As Boolean
        If Not m_bInit Then Return False

        ' iRet starts at 1, so a call with bNeedPosition False, or one whose conversion throws,
        ' returns False without sending any pan or tilt.
        Dim iRet As Integer = 1

        Try
            If bNeedPosition Then
                iRet = CtrlGetPanTiltFromPos(m_pHandle, posX, posY, IIf(bPanorama, 1, 0), pan, tilt)
            End If
        Catch ex As Exception
        End Try


        ' An exception from CtrlSetPanTilt is mapped to status 1, so the method returns False in
        ' that case too.
        If iRet = ICERR_OK Then
            Try
                iRet = CtrlSetPanTilt(m_pHandle, pan, tilt)
            Catch ex As Exception
                iRet = 1
            End Try
            Return iRet = ICERR_OK
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Unlike the other pan/tilt methods, this one runs the lazy setup itself from the given size,
    ''' so it can be called before any frame has been transformed.
    ''' </summary>
    Public Function GetPanTiltFromPos(ByVal posX As Integer, ByVal posY As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal bPanorama As Boolean, ByRef pan As Double, ByRef tilt As Double) As Boolean
        Dim bReturn As Boolean = False

        If Not m_bInit OrElse InWidth <> m_InWidth OrElse InHeight <> m_InHeight Then
            SetParameters(InWidth, InHeight, 24, m_centerX, m_centerY, m_radius, m_scale, m_zoomfactor, 1)
        End If

        If Not m_bInit Then Return False

        ' iRet starts at 1, so an exception from the native call returns False rather than True.
        Dim iRet As Integer = 1
        Dim nPanorama As Int32 = 0

        If bPanorama Then nPanorama = 1

        Try
            iRet = CtrlGetPanTiltFromPos(m_pHandle, posX, posY, nPanorama, pan, tilt)
        Catch ex As Exception
        End Try

        If iRet = ICERR_OK Then
            bReturn = True
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' Sends pan and tilt straight to the library without touching m_pan or m_tilt.
    ''' GetTransformedImageFromPTZ therefore still compares against the last pair it sent itself.
    ''' </summary>
    Public Function SetPanTilt(ByVal pan As Double, ByVal tilt As Double) As Boolean
        If Not m_bInit Then Return False
        Dim iRet As Integer = 0
        Dim bReturn As Boolean = False
        Try
            iRet = CtrlSetPanTilt(m_pHandle, pan, tilt)
        Catch ex As Exception
        End Try

        If iRet = ICERR_OK Then
            bReturn = True
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' Nothing is released unless the native handle was created. The rotator is closed in
    ''' its own Try, so a failure there does not affect the handle.
    ''' </summary>
    Public Sub Close()
        ' Runs when either the init flag or the handle is set, so it also resets state after a
        ' setup that created a handle but failed in CtrlSetParameters.
        If m_bInit OrElse m_pHandle <> IntPtr.Zero Then
            If (m_pHandle <> IntPtr.Zero) Then
                Try
                    CtrlClose(m_pHandle)
                Catch ex As Exception
                End Try
                ' The handle is cleared even if CtrlClose throws, so a later setup always calls
                ' CtrlInit again instead of reusing it.
                m_pHandle = IntPtr.Zero
            End If
            ' Clearing the flag makes the next image or position call run SetParameters again,
            ' even for a frame of the same size.
            m_bInit = False
            Try
                m_Rotate.Close()
            Catch ex As Exception
            End Try
            ' Dropping the reference makes the next successful transform create a new RotateImage.
            m_Rotate = Nothing
        End If

    End Sub


End Class
