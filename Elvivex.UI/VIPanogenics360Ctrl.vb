' Passes camera frames to a native library and returns the image it produces, either as a panorama
' view or as a view steered by pan, tilt and zoom values. Each native entry point is declared
' twice, once against the 32-bit DLL and once against the 64-bit DLL, and private dispatchers
' choose between them using a flag set in the constructor. The first frame given to
' GetPanoramaImage or GetTransformedImageFromPTZ lazily creates one native handle, sized from that
' frame, which later calls reuse. SetPTZ and GetPTZ return False until that handle exists. Close
' releases the handle and clears the init flag, so the next frame creates a fresh handle.
Imports Elvivex.LIB
Imports System.Runtime.InteropServices

Public Class VIPanogenics360Ctrl
#Region "Const and API's "

    ''' <summary>
    ''' These paths are relative, so Windows resolves them through its normal DLL search, usually
    ''' starting from the application folder. The 32-bit and 64-bit builds live in separate
    ''' subfolders, and only the one matching m_bIs64BitOS is ever loaded, because DllImport binds
    ''' on the first call.
    ''' </summary>
    Private Const ONCAM360DLLNAME32 As String = "VI32\VIPanogenics360Ctrl.dll"
    Private Const ONCAM360DLLNAME64 As String = "VI64\VIPanogenics360Ctrl64.dll"

    ''' <summary>
    ''' Returns an opaque native handle that every other entry point needs. Init treats IntPtr.Zero
    ''' as failure.
    ''' </summary>
    <DllImport(ONCAM360DLLNAME32, EntryPoint:="PanogenicsInit")>
    Private Shared Function PanogenicsInit32(ByVal CamPosition As Integer, ByVal w As Integer, ByVal h As Integer, ByVal outquality As Integer) As IntPtr
    End Function
    ''' <summary>
    ''' Frees the handle returned by PanogenicsInit. Close ignores the status code.
    ''' </summary>
    <DllImport(ONCAM360DLLNAME32, EntryPoint:="PanogenicsRelease")>
    Private Shared Function PanogenicsRelease32(ByVal handle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Pan, tilt and zoom are passed ByRef, so anything the native side writes into them is visible
    ''' to the caller of SetPTZ. A status of 0 is read as success.
    ''' </summary>
    <DllImport(ONCAM360DLLNAME32, EntryPoint:="SetPTZPosition")>
    Private Shared Function SetPTZPosition32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
    End Function
    <DllImport(ONCAM360DLLNAME32, EntryPoint:="GetPTZPosition")>
    Private Shared Function GetPTZPosition32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
    End Function

    'UnWarp With PTZ
    <DllImport(ONCAM360DLLNAME32, EntryPoint:="GetUnWarpImageWithPTZ")>
    Private Shared Function GetUnWarpImageWithPTZ32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function
    ''' <summary>
    ''' This overload takes a managed byte array instead of a raw pointer and binds to the same
    ''' native export. Callers can therefore pass either a managed frame buffer or unmanaged frame
    ''' memory without converting.
    ''' </summary>
    <DllImport(ONCAM360DLLNAME32, EntryPoint:="GetUnWarpImageWithPTZ")>
    Private Shared Function GetUnWarpImageWithPTZ32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    ''' <summary>
    ''' dpan is passed by value here, unlike the ByRef PTZ values of the unwarp call. The output
    ''' pointer, size, dimensions, FourCC and bpp are all filled in by the native side.
    ''' </summary>
    <DllImport(ONCAM360DLLNAME32, EntryPoint:="GetPanoramaView")>
    Private Shared Function GetPanoramaView32(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function
    ''' <summary>
    ''' This is the byte-array twin of the pointer overload above, bound to the same export.
    ''' </summary>
    <DllImport(ONCAM360DLLNAME32, EntryPoint:="GetPanoramaView")>
    Private Shared Function GetPanoramaView32(ByVal handle As IntPtr, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function


    ''' <summary>
    ''' These 64-bit declarations mirror the 32-bit set one for one. Any signature change must be
    ''' made in both places, or the two builds will marshal differently.
    ''' </summary>
    <DllImport(ONCAM360DLLNAME64, EntryPoint:="PanogenicsInit")>
    Private Shared Function PanogenicsInit64(ByVal CamPosition As Integer, ByVal w As Integer, ByVal h As Integer, ByVal outquality As Integer) As IntPtr
    End Function
    <DllImport(ONCAM360DLLNAME64, EntryPoint:="PanogenicsRelease")>
    Private Shared Function PanogenicsRelease64(ByVal handle As IntPtr) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="SetPTZPosition")>
    Private Shared Function SetPTZPosition64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
    End Function
    <DllImport(ONCAM360DLLNAME64, EntryPoint:="GetPTZPosition")>
    Private Shared Function GetPTZPosition64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
    End Function

    'UnWarp With PTZ
    <DllImport(ONCAM360DLLNAME64, EntryPoint:="GetUnWarpImageWithPTZ")>
    Private Shared Function GetUnWarpImageWithPTZ64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function
    <DllImport(ONCAM360DLLNAME64, EntryPoint:="GetUnWarpImageWithPTZ")>
    Private Shared Function GetUnWarpImageWithPTZ64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="GetPanoramaView")>
    Private Shared Function GetPanoramaView64(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function
    <DllImport(ONCAM360DLLNAME64, EntryPoint:="GetPanoramaView")>
    Private Shared Function GetPanoramaView64(ByVal handle As IntPtr, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function


    ''' <summary>
    ''' The Try/Catch only rethrows. A load failure such as DllNotFoundException or
    ''' BadImageFormatException therefore reaches Init, which swallows it and leaves m_bInit False.
    ''' </summary>
    Private Function PanogenicsInit(ByVal CamPosition As Integer, ByVal w As Integer, ByVal h As Integer, ByVal outquality As Integer) As IntPtr
        Try
            If m_bIs64BitOS Then
                Return PanogenicsInit64(CamPosition, w, h, outquality)
            End If
            Return PanogenicsInit32(CamPosition, w, h, outquality)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This dispatcher and the ones below hold no state of their own. They forward every argument
    ''' unchanged, including ByRef ones, to the 32-bit or 64-bit import chosen by m_bIs64BitOS.
    ''' </summary>
    Private Function PanogenicsRelease(ByVal handle As IntPtr) As Integer
        If m_bIs64BitOS Then
            Return PanogenicsRelease64(handle)
        End If
        Return PanogenicsRelease32(handle)
    End Function

    Private Function SetPTZPosition(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
        If m_bIs64BitOS Then
            Return SetPTZPosition64(handle, ViewIndex, pan, tilt, zoom)
        End If
        Return SetPTZPosition32(handle, ViewIndex, pan, tilt, zoom)
    End Function

    Private Function GetPTZPosition(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
        If m_bIs64BitOS Then
            Return GetPTZPosition64(handle, ViewIndex, pan, tilt, zoom)
        End If
        Return GetPTZPosition32(handle, ViewIndex, pan, tilt, zoom)
    End Function

    ''' <summary>
    ''' Because VB resolves overloads by the static type of InImageAddr, passing an IntPtr reaches
    ''' the pointer import and passing a Byte() reaches the array import.
    ''' </summary>
    Private Function GetUnWarpImageWithPTZ(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetUnWarpImageWithPTZ64(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
        Return GetUnWarpImageWithPTZ32(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
    End Function

    Private Function GetUnWarpImageWithPTZ(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetUnWarpImageWithPTZ64(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
        Return GetUnWarpImageWithPTZ32(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
    End Function

    Private Function GetPanoramaView(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetPanoramaView64(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, dpan, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
        Return GetPanoramaView32(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, dpan, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
    End Function
    Private Function GetPanoramaView(ByVal handle As IntPtr, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetPanoramaView64(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, dpan, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
        Return GetPanoramaView32(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, dpan, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
    End Function

#End Region

    ''' <summary>
    ''' The input and output format fields are captured once, in Init, from the first frame. Each
    ''' conversion call still passes its own frame's format to the native side.
    ''' </summary>
    Private m_InVideoFcc As Elvivex.LIB.MediaShare.FourCCValue

    Private m_OutVideoFcc As Elvivex.LIB.MediaShare.FourCCValue

    Private m_InWidth As Integer
    Private m_InHeight As Integer
    Private m_InBpp As Short
    Private m_OutBpp As Short
    Private m_InFrameSize As Integer
    Private m_OutFrameSize As Integer

    Private m_OutWidth As Integer
    Private m_OutHeight As Integer

    ''' <summary>
    ''' m_pHandle and m_bInit change together. Init sets the flag only when the handle is non-zero,
    ''' and Close resets both, so every public method can gate on m_bInit alone.
    ''' </summary>
    Private m_pHandle As IntPtr
    Private m_bInit As Boolean
    Private m_ViewType As Integer = 0
    Private m_OutputQuality As Integer
    Private m_CamPosition As VITypes.CameraOrientation = VITypes.CameraOrientation.TopCeiling
    Private m_bIs64BitOS As Boolean

    ''' <summary>
    ''' The constructor does not touch the native library. Creating the handle waits until a frame's
    ''' dimensions are known.
    ''' </summary>
    Public Sub New(ByVal lCamPosition As Integer, Optional ByVal OutputQuality As Integer = 1)
        m_bInit = False
        m_pHandle = IntPtr.Zero
        m_InWidth = 0
        m_InHeight = 0
        m_InFrameSize = 0
        m_OutFrameSize = 0
        ' This value decides which DLL set every dispatcher calls for the lifetime of the
        ' instance.
        m_bIs64BitOS = VI.Is64BitOS()
        m_OutputQuality = OutputQuality
        ' The requested position is clamped to the range 0–2 before the cast, so 5 becomes 2 and
        ' -1 becomes 0. Out-of-range values can never reach PanogenicsInit.
        m_CamPosition = CType(Math.Max(0, Math.Min(2, lCamPosition)), VITypes.CameraOrientation)
    End Sub

#Region " Initial Methods "

    ''' <summary>
    ''' Init runs at most once per instance. Later frames with different dimensions keep using the
    ''' handle built for the first frame, unless Close is called in between so the next frame
    ''' initializes again.
    ''' </summary>
    Private Sub Init(ByVal w As Integer, ByVal h As Integer, ByVal bpp As Short, ByVal VideoFcc As MediaShare.FourCCValue)
        If m_bInit Then
            Return
        End If
        m_InWidth = w
        m_InHeight = h
        m_InBpp = bpp
        m_InVideoFcc = VideoFcc
        'out put
        m_OutVideoFcc = m_InVideoFcc
        m_OutBpp = m_InBpp
        ' When the input FourCC is 0, the output bpp recorded here is forced to 24. For any other
        ' FourCC it copies the input bpp.
        If m_InVideoFcc = 0 Then
            m_OutBpp = 24
        End If

        Try
            ' The clamped camera position, the first frame's width and height, and the
            ' constructor's quality setting fully define the handle. Any exception from the native
            ' call leaves m_bInit False, and the calling method then returns False.
            m_pHandle = PanogenicsInit(m_CamPosition, m_InWidth, m_InHeight, m_OutputQuality)
            If IntPtr.Zero <> m_pHandle Then
                m_bInit = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fails fast with False before any frame has initialized the handle. SetPTZ does not create
    ''' the handle itself.
    ''' </summary>
    Public Function SetPTZ(ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double) As Boolean
        If Not m_bInit Then
            Return False
        End If

        ' ret starts at -1 so that an exception thrown by the native call is reported as False
        ' rather than success.
        Dim ret As Integer = -1
        Dim bRet As Boolean = False
        Try
            ret = SetPTZPosition(m_pHandle, ViewIndex, p, t, z)
        Catch ex As Exception
        End Try
        If 0 = ret Then
            bRet = True
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' This mirrors SetPTZ. p, t and z carry back whatever the native GetPTZPosition writes, but
    ''' only a status of 0 makes the method return True.
    ''' </summary>
    Public Function GetPTZ(ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double) As Boolean
        If Not m_bInit Then
            Return False
        End If

        Dim ret As Integer = -1
        Dim bRet As Boolean = False
        Try
            ret = GetPTZPosition(m_pHandle, ViewIndex, p, t, z)
        Catch ex As Exception
        End Try
        If 0 = ret Then
            bRet = True
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' InImage may be a Byte() or a boxed IntPtr, and any other type falls through with no native
    ''' call. OutImageAddr is assigned only on success. The native call writes the other outputs
    ''' directly, so they can change even when the method returns False.
    ''' </summary>
    Public Function GetPanoramaImage(ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Short, ByVal InVideoFcc As MediaShare.FourCCValue, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef OutVideoFcc As MediaShare.FourCCValue) As Boolean
        If InImage Is Nothing OrElse InImageSize <= 0 Then
            Return False
        End If
        Dim InFrame As Byte() = Nothing
        Dim InFrameAddr As IntPtr = IntPtr.Zero
        ' Under Option Strict Off, these Object-to-array and Object-to-IntPtr assignments are
        ' implicit conversions. The TypeOf checks ensure the conversions cannot fail.
        If TypeOf InImage Is Byte() Then
            InFrame = InImage
        ElseIf TypeOf InImage Is IntPtr Then
            InFrameAddr = InImage
        End If
        ' Starting at -1 means an unsupported InImage type, or an IntPtr.Zero address, skips both
        ' branches below and yields False.
        Dim ret As Integer = -1
        Dim UnWarpFrameAddr As IntPtr = IntPtr.Zero
        ' OutVideoFcc is preset to the input format, so callers see a defined value even when
        ' initialization fails and no native call is made.
        OutVideoFcc = InVideoFcc
        Dim bRet As Boolean = False

        ' The first successful frame creates the handle. The second check catches the case where
        ' Init returned without a usable handle.
        If Not m_bInit Then
            Init(InWidth, InHeight, InBpp, InVideoFcc)
        End If
        If Not m_bInit Then
            Return False
        End If
        Try
            If InFrame IsNot Nothing Then
                ret = GetPanoramaView(m_pHandle, InFrame, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, dpan, UnWarpFrameAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            ElseIf InFrameAddr <> IntPtr.Zero Then
                ret = GetPanoramaView(m_pHandle, InFrameAddr, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, dpan, UnWarpFrameAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            End If
            ' The native result is staged in a local variable and copied to OutImageAddr only when
            ' the status is 0. On failure the caller's pointer is left untouched.
            If 0 = ret Then
                OutImageAddr = UnWarpFrameAddr
                bRet = True
            End If
        Catch ex As Exception
        End Try
        Return bRet
    End Function
    'Fisheye360
    Public Function GetTransformedImageFromPTZ(ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Short, ByVal InVideoFcc As MediaShare.FourCCValue, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef OutVideoFcc As MediaShare.FourCCValue) As Boolean
        ' This method follows the same flow as GetPanoramaImage, but it also passes a view index
        ' and ByRef pan, tilt and zoom values that the native side may update.
        If InImage Is Nothing OrElse InImageSize <= 0 Then
            Return False
        End If
        'input
        Dim InFrame As Byte() = Nothing
        Dim InFrameAddr As IntPtr = IntPtr.Zero
        If TypeOf InImage Is Byte() Then
            InFrame = InImage
        ElseIf TypeOf InImage Is IntPtr Then
            InFrameAddr = InImage
        End If
        ' Unlike GetPanoramaImage, ret starts at 0 here. The extra output checks below are what
        ' turn the no-call case into False: if InImage is neither Byte() nor IntPtr,
        ' UnWarpFrameAddr stays IntPtr.Zero and the test fails.
        Dim ret As Integer = 0
        Dim UnWarpFrameAddr As IntPtr = IntPtr.Zero
        OutVideoFcc = InVideoFcc
        Dim bRet As Boolean
        ' bRet is declared without a value and defaults to False, so every path that doesn't pass
        ' the final check returns False.
        If Not m_bInit Then
            Init(InWidth, InHeight, InBpp, InVideoFcc)
        End If
        If Not m_bInit Then
            Return False
        End If
        Try
            ' The array branch takes precedence. An IntPtr input is used only when it is non-zero.
            If InFrame IsNot Nothing Then
                ret = GetUnWarpImageWithPTZ(m_pHandle, ViewIndex, p, t, z, InFrame, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, UnWarpFrameAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            ElseIf InFrameAddr <> IntPtr.Zero Then
                ret = GetUnWarpImageWithPTZ(m_pHandle, ViewIndex, p, t, z, InFrameAddr, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, UnWarpFrameAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            End If
            ' Success requires a zero status, a non-null pointer, a positive size and positive
            ' dimensions. For example, a status of 0 with OutWidth 0 is still rejected, and
            ' OutImageAddr keeps its previous value.
            If 0 = ret AndAlso UnWarpFrameAddr <> IntPtr.Zero AndAlso OutImageSize > 0 AndAlso OutWidth > 0 AndAlso OutHeight > 0 Then
                OutImageAddr = UnWarpFrameAddr
                bRet = True
            End If
        Catch ex As Exception
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Close is safe to call repeatedly or before any frame, because it does nothing unless a
    ''' handle was created.
    ''' </summary>
    Public Sub Close()
        ' The release call is made only when both the init flag and a non-zero handle are present.
        ' The status returned by PanogenicsRelease is discarded.
        If m_bInit AndAlso m_pHandle <> IntPtr.Zero Then
            Try
                PanogenicsRelease(m_pHandle)
            Catch ex As Exception
            Finally
                ' Clearing the handle and the flag in Finally means that even if the release
                ' throws, the instance returns to its uninitialized state. The next frame then
                ' calls Init again instead of reusing the old handle.
                m_pHandle = IntPtr.Zero
                m_bInit = False
            End Try
        End If
    End Sub
#End Region

End Class
