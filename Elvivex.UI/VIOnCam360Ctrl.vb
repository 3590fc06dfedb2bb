' Turns camera frames into dewarped pan-tilt-zoom views or a panorama by handing them to a native
' library. That library comes in a 32-bit and a 64-bit build, and each native entry point is
' declared once per build. Private wrappers choose the build from a flag set in the constructor,
' so callers never see the split. The native handle is created lazily on the first
' GetPanoramaImage or GetTransformedImageFromPTZ call, using that frame's size. SetPTZ, GetPTZ and
' RefreshInputImage return False until then. Close releases the handle.
Imports System.Runtime.InteropServices
Imports Elvivex.LIB

Public Class VIOnCam360Ctrl
    ''' <summary>
    ''' Both builds export the same entry point names, and P/Invoke loads a library only when one of
    ''' its functions is first called. So only the build the wrapper methods select must be present
    ''' at run time.
    ''' </summary>
    Private Const ONCAM360DLLNAME32 As String = "VI32\VIOnCam360Ctrl.dll"
    Private Const ONCAM360DLLNAME64 As String = "VI64\VIOnCam360Ctrl64.dll"

    ''' <summary>
    ''' Input and output formats recorded by Init from the first frame. Later frames pass their own
    ''' format straight to the native calls instead of reading these fields.
    ''' </summary>
    Dim m_InVideoFcc As MediaShare.FourCCValue
    Dim m_OutVideoFcc As MediaShare.FourCCValue

    Dim m_InWidth As Integer
    Dim m_InHeight As Integer
    Dim m_InBpp As Short
    Dim m_OutBpp As Short
    Dim m_InFrameSize As Integer
    Dim m_OutFrameSize As Integer
    Dim m_OutWidth As Integer
    Dim m_OutHeight As Integer

    ''' <summary>
    ''' Native context returned by OnCamInit and passed to every native call. It is IntPtr.Zero
    ''' until Init succeeds and again after Close.
    ''' </summary>
    Dim m_pHandle As IntPtr
    ''' <summary>
    ''' Set only by Init, and only when OnCamInit returns a non-zero handle. Every public method
    ''' except Close checks it, directly or after trying Init.
    ''' </summary>
    Dim m_bInit As Boolean = False
    Dim m_ViewType As Integer = 0
    Dim m_OutputQuality As Integer
    ''' <summary>
    ''' The constructor overwrites this default with its clamped argument. The Integer is stored
    ''' into the enum through implicit conversion.
    ''' </summary>
    Dim m_CamPosition As VITypes.CameraOrientation = VITypes.CameraOrientation.Wall
    ''' <summary>
    ''' Chooses between the 32-bit and 64-bit imports in every private wrapper. It is read once in
    ''' the constructor and then fixed for the object's lifetime.
    ''' </summary>
    Dim m_bIs64BitOS As Boolean

    ''' <summary>
    ''' The 32-bit imports. The PTZ functions take pan, tilt and zoom by reference, so the native
    ''' side can write values back into the caller's variables.
    ''' </summary>
    <DllImport(ONCAM360DLLNAME32, EntryPoint:="OnCamInit")> Private Shared Function OnCamInit32(ByVal CamPosition As Integer, ByVal w As Integer, ByVal h As Integer, ByVal outquality As Integer) As IntPtr
    End Function

    <DllImport(ONCAM360DLLNAME32, EntryPoint:="OnCamRelease")> Private Shared Function OnCamRelease32(ByVal handle As IntPtr) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME32, EntryPoint:="SetPTZPosition")> Private Shared Function SetPTZPosition32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME32, EntryPoint:="GetPTZPosition")> Private Shared Function GetPTZPosition32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME32, EntryPoint:="RefreshInputImage")> Private Shared Function RefreshInputImage32(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer) As Integer
    End Function

    ''' <summary>
    ''' Second declaration of the same entry point taking a Byte array. The marshaler passes a
    ''' pointer to the array's first element, so a managed buffer can go in without manual pinning
    ''' or copying by this class.
    ''' </summary>
    <DllImport(ONCAM360DLLNAME32, EntryPoint:="RefreshInputImage")> Private Shared Function RefreshInputImage32(ByVal handle As IntPtr, ByVal InImageAddr() As Byte, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME32, EntryPoint:="GetUnWarpImageWithPTZ")> Private Shared Function GetUnWarpImageWithPTZ32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME32, EntryPoint:="GetUnWarpImageWithPTZ")> Private Shared Function GetUnWarpImageWithPTZ32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr() As Byte, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME32, EntryPoint:="GetPanoramaView")> Private Shared Function GetPanoramaView32(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME32, EntryPoint:="GetPanoramaView")> Private Shared Function GetPanoramaView32(ByVal handle As IntPtr, ByVal InImageAddr() As Byte, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function


    ''' <summary>
    ''' The 64-bit imports mirror the 32-bit set one for one. Any signature change must be made in
    ''' both groups and in the matching wrapper.
    ''' </summary>
    <DllImport(ONCAM360DLLNAME64, EntryPoint:="OnCamInit")> Private Shared Function OnCamInit64(ByVal CamPosition As Integer, ByVal w As Integer, ByVal h As Integer, ByVal outquality As Integer) As IntPtr
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="OnCamRelease")> Private Shared Function OnCamRelease64(ByVal handle As IntPtr) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="SetPTZPosition")> Private Shared Function SetPTZPosition64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="GetPTZPosition")> Private Shared Function GetPTZPosition64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="RefreshInputImage")> Private Shared Function RefreshInputImage64(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="RefreshInputImage")> Private Shared Function RefreshInputImage64(ByVal handle As IntPtr, ByVal InImageAddr() As Byte, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="GetUnWarpImageWithPTZ")> Private Shared Function GetUnWarpImageWithPTZ64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="GetUnWarpImageWithPTZ")> Private Shared Function GetUnWarpImageWithPTZ64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr() As Byte, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="GetPanoramaView")> Private Shared Function GetPanoramaView64(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    <DllImport(ONCAM360DLLNAME64, EntryPoint:="GetPanoramaView")> Private Shared Function GetPanoramaView64(ByVal handle As IntPtr, ByVal InImageAddr() As Byte, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    ''' <summary>
    ''' Wrappers from here down all share one pattern: branch on m_bIs64BitOS and forward every
    ''' argument unchanged. ByRef parameters pass through, so native writes reach the original
    ''' caller.
    ''' </summary>
    Private Function OnCamInit(ByVal CamPosition As Integer, ByVal w As Integer, ByVal h As Integer, ByVal outquality As Integer) As IntPtr
        Try
            If m_bIs64BitOS Then
                Return OnCamInit64(CamPosition, w, h, outquality)
            Else
                Return OnCamInit32(CamPosition, w, h, outquality)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The native status code is returned to the caller. Close does not inspect it.
    ''' </summary>
    Private Function OnCamRelease(ByVal handle As IntPtr) As Integer
        If m_bIs64BitOS Then
            Return OnCamRelease64(handle)
        Else
            Return OnCamRelease32(handle)
        End If
    End Function


    ''' <summary>
    ''' SetPTZ and GetPTZ catch any exception raised here, including a failure to load the library,
    ''' and turn it into False.
    ''' </summary>
    Private Function SetPTZPosition(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
        If m_bIs64BitOS Then
            Return SetPTZPosition64(handle, ViewIndex, pan, tilt, zoom)
        Else
            Return SetPTZPosition32(handle, ViewIndex, pan, tilt, zoom)
        End If
    End Function

    Private Function GetPTZPosition(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Integer
        If m_bIs64BitOS Then
            Return GetPTZPosition64(handle, ViewIndex, pan, tilt, zoom)
        Else
            Return GetPTZPosition32(handle, ViewIndex, pan, tilt, zoom)
        End If
    End Function

    ''' <summary>
    ''' Takes the image as Object so one method can serve both a native pointer and a managed Byte
    ''' array. TypeOf picks the matching overload at run time.
    ''' </summary>
    Private Function RefreshInputFrame(ByVal handle As IntPtr, ByVal InImageAddr As Object, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer) As Integer
        If m_bIs64BitOS Then
            If TypeOf InImageAddr Is IntPtr Then
                Return RefreshInputImage64(handle, CType(InImageAddr, IntPtr), InImageSize, InImageWidth, InImageHeight)
            ElseIf TypeOf InImageAddr Is Byte() Then
                Return RefreshInputImage64(handle, CType(InImageAddr, Byte()), InImageSize, InImageWidth, InImageHeight)
            End If
        Else
            If TypeOf InImageAddr Is IntPtr Then
                Return RefreshInputImage32(handle, CType(InImageAddr, IntPtr), InImageSize, InImageWidth, InImageHeight)
            ElseIf TypeOf InImageAddr Is Byte() Then
                Return RefreshInputImage32(handle, CType(InImageAddr, Byte()), InImageSize, InImageWidth, InImageHeight)
            End If
        End If
    End Function

    ''' <summary>
    ''' Two overloads differ only in how the input image is passed. GetTransformedImageFromPTZ picks
    ''' one by checking which of its locals is set.
    ''' </summary>
    Private Function GetUnWarpImageWithPTZ(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetUnWarpImageWithPTZ64(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        Else
            Return GetUnWarpImageWithPTZ32(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
    End Function

    Private Function GetUnWarpImageWithPTZ(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImageAddr() As Byte, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetUnWarpImageWithPTZ64(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        Else
            Return GetUnWarpImageWithPTZ32(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
    End Function

    ''' <summary>
    ''' dpan is passed by value here, unlike the ByRef pan of the PTZ calls. The output pointer,
    ''' size, dimensions, format and bit depth all come back by reference.
    ''' </summary>
    Private Function GetPanoramaView(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetPanoramaView64(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, dpan, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        Else
            Return GetPanoramaView32(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, dpan, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
    End Function

    Private Function GetPanoramaView(ByVal handle As IntPtr, ByVal InImageAddr() As Byte, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As MediaShare.FourCCValue, ByVal SrcVideoBpp As Short, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As MediaShare.FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetPanoramaView64(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, dpan, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        Else
            Return GetPanoramaView32(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, dpan, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
    End Function


    ''' <summary>
    ''' Only records settings; no native call happens until the first image arrives. OutputQuality
    ''' defaults to 2 and goes unchanged to OnCamInit.
    ''' </summary>
    Public Sub New(ByVal lCamPosition As Integer, Optional ByVal OutputQuality As Integer = 2)
        m_pHandle = IntPtr.Zero
        m_InWidth = 0
        m_InHeight = 0
        m_InFrameSize = 0
        m_OutFrameSize = 0
        ' Evaluated once here. Every later wrapper call depends on this result to pick the
        ' library.
        m_bIs64BitOS = VI.Is64BitOS()
        m_OutputQuality = OutputQuality
        ' Clamps the position to the range 0 to 2 before storing it. For example, 5 becomes
        ' Min(2,5)=2 and -1 becomes Max(0,-1)=0.
        m_CamPosition = Math.Max(0, Math.Min(2, lCamPosition))
    End Sub

    ''' <summary>
    ''' Creates the native context from the first frame's size. Because of the guard below, later
    ''' frames with a different width or height reuse the same handle.
    ''' </summary>
    Private Sub Init(ByVal w As Integer, ByVal h As Integer, ByVal bpp As Short, ByVal VideoFcc As MediaShare.FourCCValue)
        ' Makes Init idempotent. Once a handle exists, repeated calls from the image methods do
        ' nothing.
        If m_bInit Then Exit Sub
        
        m_InWidth = w
        m_InHeight = h
        m_InBpp = bpp
        m_InVideoFcc = VideoFcc

        ' The output format starts as a copy of the input format. Only the bit depth is changed
        ' below, for one case.
        m_OutVideoFcc = m_InVideoFcc
        m_OutBpp = m_InBpp

        ' When the input FourCC is zero, the recorded output depth is forced to 24 instead of
        ' copying the input depth.
        If m_InVideoFcc = 0 Then
            m_OutBpp = 24
        End If

        Try
            ' An exception here is swallowed, and a zero handle leaves m_bInit False. Either way,
            ' the next image call retries initialization.
            m_pHandle = OnCamInit(m_CamPosition, m_InWidth, m_InHeight, m_OutputQuality)
            If IntPtr.Zero <> m_pHandle Then
                m_bInit = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the native call returns 0. It also returns False before the first
    ''' image has initialized the handle, or when the call throws.
    ''' </summary>
    Public Function SetPTZ(ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double) As Boolean
        If Not m_bInit Then Return False
        Dim bRet As Boolean = False
        Dim r As Integer = 0

        bRet = False
        Try
            ' p, t and z go by reference, so after the call the caller's variables hold whatever
            ' the native side wrote into them.
            r = SetPTZPosition(m_pHandle, ViewIndex, p, t, z)
        Catch ex As Exception
            Return False

        End Try

        If 0 = r Then
            bRet = True
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Mirrors SetPTZ: p, t and z are filled by the native call. They are only meaningful when the
    ''' result is True.
    ''' </summary>
    Public Function GetPTZ(ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double) As Boolean
        If Not m_bInit Then Return False
        Dim bRet As Boolean = False
        Dim r As Integer = 0

        bRet = False
        Try
            r = GetPTZPosition(m_pHandle, ViewIndex, p, t, z)
        Catch ex As Exception
            Return False

        End Try

        If 0 = r Then
            bRet = True
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Does not initialize on its own, so it needs an earlier GetPanoramaImage or
    ''' GetTransformedImageFromPTZ call. Unlike the PTZ methods, it lets exceptions from the native
    ''' call reach the caller.
    ''' </summary>
    Public Function RefreshInputImage(ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer) As Boolean
        If Not m_bInit Then Return False
        Dim bRet As Boolean = False
        Dim r As Integer = 0

        bRet = False
       
        ' Hands the whole Object to the dispatcher, which decides between the pointer and
        ' Byte-array overloads.
        r = RefreshInputFrame(m_pHandle, InImage, InImageSize, InWidth, InHeight)

        If 0 = r Then
            bRet = True
        End If

        Return bRet
    End Function


    ''' <summary>
    ''' Produces a panorama for rotation dpan. On success, OutImageAddr points to memory returned by
    ''' the native library; this class neither copies nor frees it.
    ''' </summary>
    Public Function GetPanoramaImage(ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Short, ByVal InVideoFcc As MediaShare.FourCCValue, ByVal dpan As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef OutVideoFcc As MediaShare.FourCCValue) As Boolean
        ' A null image or a non-positive size fails before any initialization happens, so a bad
        ' first frame never creates the handle.
        If InImage Is Nothing OrElse InImageSize <= 0 Then Return False
        Dim InImageAddr As IntPtr = IntPtr.Zero
        Dim InImageByte() As Byte = Nothing
        ' Exactly one of InImageByte or InImageAddr is filled, depending on the runtime type. The
        ' branch below uses that to choose the overload.
        If TypeOf InImage Is Byte() Then
            InImageByte = InImage
        ElseIf TypeOf InImage Is IntPtr Then
            InImageAddr = CType(InImage, IntPtr)
        End If

        Dim r As Integer = 0
        Dim p As IntPtr = IntPtr.Zero
        ' Gives the output format a starting value equal to the input format. The native call
        ' receives it by reference and may replace it.
        OutVideoFcc = InVideoFcc
        Dim bRet As Boolean = False

        ' Lazy initialization uses this frame's dimensions and format. This is one of the two
        ' paths that ever set m_bInit.
        If Not m_bInit Then
            Init(InWidth, InHeight, InBpp, InVideoFcc)
        End If

        ' Checked again because Init can fail silently; without this check, a zero handle would go
        ' to the native call.
        If Not m_bInit Then Return False

        Try

            ' A byte array takes priority. A pointer is used only when it is non-zero, so
            ' IntPtr.Zero input makes no native call.
            If InImageByte IsNot Nothing Then
                r = GetPanoramaView(m_pHandle, InImageByte, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, dpan, p, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            ElseIf InImageAddr <> IntPtr.Zero Then
                r = GetPanoramaView(m_pHandle, InImageAddr, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, dpan, p, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            End If

            ' The caller's OutImageAddr is written only on a zero status. On failure it keeps
            ' whatever value the caller passed in.
            If 0 = r Then
                OutImageAddr = p
                bRet = True
            End If

        Catch ex As Exception
        
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' Dewarps one PTZ view, selected by ViewIndex, from the input frame. It follows the same
    ''' validation, lazy initialization and overload choice as GetPanoramaImage.
    ''' </summary>
    Public Function GetTransformedImageFromPTZ(ByVal ViewIndex As Integer, ByRef p As Double, ByRef t As Double, ByRef z As Double, ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Short, ByVal InVideoFcc As MediaShare.FourCCValue, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef OutVideoFcc As MediaShare.FourCCValue) As Boolean
        If InImage Is Nothing OrElse InImageSize <= 0 Then Return False
        Dim InImageAddr As IntPtr = IntPtr.Zero
        Dim InImageByte() As Byte = Nothing
        If TypeOf InImage Is Byte() Then
            InImageByte = InImage
        ElseIf TypeOf InImage Is IntPtr Then
            InImageAddr = CType(InImage, IntPtr)
        End If
        
        Dim r As Integer = 0
        Dim pOutAddr As IntPtr = IntPtr.Zero
        ' Seeded with the input format, as in GetPanoramaImage. The native call may overwrite it
        ' by reference.
        OutVideoFcc = InVideoFcc
        Dim bRet As Boolean

        If Not m_bInit Then
            Init(InWidth, InHeight, InBpp, InVideoFcc)
        End If

        If Not m_bInit Then Return False

        Try
       
            If InImageByte IsNot Nothing Then
                ' p, t and z are forwarded by reference, so values written by the native side flow
                ' back to the caller.
                r = GetUnWarpImageWithPTZ(m_pHandle, ViewIndex, p, t, z, InImageByte, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, pOutAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            ElseIf InImageAddr <> IntPtr.Zero Then
                r = GetUnWarpImageWithPTZ(m_pHandle, ViewIndex, p, t, z, InImageAddr, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, pOutAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            End If
            ' Success needs more here than in GetPanoramaImage. Besides a zero status, the pointer
            ' must be non-zero and the size, width and height must be positive. Otherwise the
            ' method returns False and leaves OutImageAddr unchanged.
            If 0 = r Then
                If IntPtr.Zero <> pOutAddr AndAlso OutImageSize > 0 AndAlso OutWidth > 0 AndAlso OutHeight > 0 Then
                    OutImageAddr = pOutAddr
                    bRet = True
                End If


            End If

        Catch ex As Exception
           
        End Try

        Return bRet

    End Function


    ''' <summary>
    ''' Releases the native context only if one was created. Calling it before any image, or calling
    ''' it twice, makes no native call.
    ''' </summary>
    Public Sub Close()
        If m_bInit AndAlso m_pHandle <> IntPtr.Zero Then
            Try
                ' The release status is ignored, and any exception from the call is swallowed.
                OnCamRelease(m_pHandle)
            Catch ex As Exception

            Finally
                ' Runs even when the release throws. The handle is therefore cleared, and a
                ' repeated Close skips the native call.
                m_pHandle = IntPtr.Zero
            End Try
        End If
        
    End Sub

End Class
