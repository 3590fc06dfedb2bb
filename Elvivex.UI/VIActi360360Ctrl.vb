' Wraps a native fisheye dewarping library behind a per-instance handle, turning a raw camera
' frame into either a panorama or a pan/tilt/zoom view. Every native entry point is declared
' twice, once against the 32-bit DLL and once against the 64-bit one, and each private wrapper
' picks one of the pair from the platform flag captured in the constructor. The public image
' methods create the native handle lazily from the first frame's size and format. They then pass
' each frame, given as either a managed byte array or a raw pointer, to the native call and hand
' back the output buffer address and its format. PTZ get and set calls work only once a frame has
' created the handle, and Close releases it so that the next frame creates a fresh one.
Imports Elvivex.LIB.VITypes
Imports Elvivex.LIB.MediaShare
Imports Elvivex.LIB

''' <summary>
''' One instance owns at most one native handle at a time; m_bInit and m_pHandle change together in
''' Init and Close, and every public call checks m_bInit before it touches the handle.
''' </summary>
Public Class VIActi360360Ctrl
    Private Const Acti360360DLLNAME32 As String = "VI32\VIActi360Ctrl.dll"
    Private Const Acti360360DLLNAME64 As String = "VI64\VIActi360Ctrl64.dll"
    ''' <summary>
    ''' Equal to enACTi_Auto (999); both image methods pass this to Init, so this class never gives
    ''' the native library a specific model.
    ''' </summary>
    Private Const MODEL_NO_SPECIFIC As Integer = 999

    ''' <summary>
    ''' Values reach the native init as plain integers by position: enACTi_KCM3911 is 0 and each
    ''' following member counts up by one, so enACTi_E98 is 11. Inserting or reordering members
    ''' changes what the native side receives for every later model.
    ''' </summary>
    Enum ActiCamModelType
        enACTi_KCM3911 = 0 '10MP and 50MP Fisheye lens 
        enACTi_KCM7911
        enACTi_B54
        enACTi_B55
        enACTi_B56
        enACTi_E96
        enACTi_E919
        enACTi_E921
        enACTi_E923
        enACTi_I51
        enACTi_I71     '8MP Fisheye lens
        enACTi_E98 '3MP
        enACTi_Auto = 999 'To read information automatic from optics data
    End Enum
    Private m_InVideoFcc As FourCCValue  'Input FourCC
    Private m_OutVideoFcc As FourCCValue 'Output FourCC

    Private m_InWidth As Integer
    Private m_InHeight As Integer
    Private m_InBpp As Short
    Private m_OutBpp As Short
    Private m_InFrameSize As Integer
    Private m_OutFrameSize As Integer
    Private m_OutWidth As Integer
    Private m_OutHeight As Integer
    ''' <summary>
    ''' Native instance handle from Acti360Init; IntPtr.Zero means none exists. It is the first
    ''' argument to every other native call and is released only in Close.
    ''' </summary>
    Private m_pHandle As IntPtr
    ''' <summary>
    ''' Set only when Init obtains a non-zero handle and cleared by Close. While it is set Init
    ''' returns at once, so the size and format captured first stay in force until Close.
    ''' </summary>
    Private m_bInit As Boolean
    Private m_ViewType As Integer = 0
    Private m_OutputQuality As Integer
    Private m_CamPosition As Elvivex.LIB.VITypes.CameraOrientation = CameraOrientation.co_Ceiling
    ''' <summary>
    ''' Captured once in the constructor and read by every wrapper to choose the 32-bit or 64-bit
    ''' import; P/Invoke loads a DLL on the first call into it, so only the DLL matching this flag
    ''' gets loaded.
    ''' </summary>
    Private m_bIs64BitOS As Boolean

    ''' <summary>
    ''' Creates the native state from camera orientation, model code, input frame width and height,
    ''' and output quality; Init treats a zero result as failure.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME32, EntryPoint:="Acti360Init")> _
    Private Shared Function Acti360Init32(ByVal CamPosition As Integer, ByVal CamModelType As Integer, ByVal w As Integer, ByVal h As Integer, ByVal outquality As Integer) As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME32, EntryPoint:="Acti360Release")> _
    Private Shared Function Acti360Release32(ByVal handle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' pan, tilt and zoom are passed by reference, so the native side may write them back, and the
    ''' wrapper hands them straight through to the public callers' ByRef arguments.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME32, EntryPoint:="SetPTZPosition")> _
    Private Shared Function SetPTZPosition32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Integer, ByRef tilt As Integer, ByRef zoom As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME32, EntryPoint:="GetPTZPosition")> _
    Private Shared Function GetPTZPosition32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Integer, ByRef tilt As Integer, ByRef zoom As Integer) As Integer
    End Function

    ''' <summary>
    ''' Pointer-input form of the dewarp call, for a frame held in unmanaged memory. The output
    ''' address, size, dimensions, format and bits per pixel all come back through ByRef parameters.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME32, EntryPoint:="GetUnWarpImageWithPTZ")> _
    Private Shared Function GetUnWarpImageWithPTZ32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Integer, ByRef t As Integer, ByRef z As Integer, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    ''' <summary>
    ''' Byte-array form of the same entry point; the interop marshaller passes a pointer to the
    ''' array's data for the duration of the call, so the caller needs no manual pinning.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME32, EntryPoint:="GetUnWarpImageWithPTZ")> _
    Private Shared Function GetUnWarpImageWithPTZ32(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Integer, ByRef t As Integer, ByRef z As Integer, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    ''' <summary>
    ''' Panorama counterpart of the dewarp call: it takes no view index or PTZ values, but it does
    ''' take an extra delta integer, passed by value ahead of the output parameters.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME32, EntryPoint:="GetPanoramaView")> _
    Private Shared Function GetPanoramaView32(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByVal delta As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME32, EntryPoint:="GetPanoramaView")> _
    Private Shared Function GetPanoramaView32(ByVal handle As IntPtr, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByVal delta As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    '64 bit version
    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME64, EntryPoint:="Acti360Init")> _
    Private Shared Function Acti360Init64(ByVal CamPosition As Integer, ByVal CamModelType As Integer, ByVal w As Integer, ByVal h As Integer, ByVal outquality As Integer) As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME64, EntryPoint:="Acti360Release")> _
    Private Shared Function Acti360Release64(ByVal handle As IntPtr) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME64, EntryPoint:="SetPTZPosition")> _
    Private Shared Function SetPTZPosition64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Integer, ByRef tilt As Integer, ByRef zoom As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME64, EntryPoint:="GetPTZPosition")> _
    Private Shared Function GetPTZPosition64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Integer, ByRef tilt As Integer, ByRef zoom As Integer) As Integer
    End Function

    ''' <summary>
    ''' Same signature as the matching 32-bit import with only the DLL name changed. The two must
    ''' stay identical, because each wrapper forwards one argument list to either of them.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME64, EntryPoint:="GetUnWarpImageWithPTZ")> _
    Private Shared Function GetUnWarpImageWithPTZ64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Integer, ByRef t As Integer, ByRef z As Integer, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME64, EntryPoint:="GetUnWarpImageWithPTZ")> _
    Private Shared Function GetUnWarpImageWithPTZ64(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Integer, ByRef t As Integer, ByRef z As Integer, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME64, EntryPoint:="GetPanoramaView")> _
    Private Shared Function GetPanoramaView64(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByVal delta As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
    End Function


    <System.Runtime.InteropServices.DllImport(Acti360360DLLNAME64, EntryPoint:="GetPanoramaView")> _
    Private Shared Function GetPanoramaView64(ByVal handle As IntPtr, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByVal delta As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
    End Function


    ''' <summary>
    ''' Forwards to the DLL that matches the platform flag. Any exception, such as a missing DLL or
    ''' entry point, is rethrown to Init, which catches it and leaves the control uninitialised.
    ''' </summary>
    Private Function Acti360Init(ByVal CamPosition As Integer, ByVal CamModelType As Integer, ByVal w As Integer, ByVal h As Integer, ByVal outquality As Integer) As IntPtr
        Try

            If m_bIs64BitOS Then
                Return Acti360Init64(CamPosition, CamModelType, w, h, outquality)
            End If
            Return Acti360Init32(CamPosition, CamModelType, w, h, outquality)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Called only from Close, which clears the handle afterwards whatever this returns.
    ''' </summary>
    Private Function Acti360Release(ByVal handle As IntPtr) As Integer
        If m_bIs64BitOS Then
            Return Acti360Release64(handle)
        End If
        Return Acti360Release32(handle)
    End Function

    Private Function SetPTZPosition(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Integer, ByRef tilt As Integer, ByRef zoom As Integer) As Integer
        If m_bIs64BitOS Then
            Return SetPTZPosition64(handle, ViewIndex, pan, tilt, zoom)
        End If
        Return SetPTZPosition32(handle, ViewIndex, pan, tilt, zoom)
    End Function

    Private Function GetPTZPosition(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef pan As Integer, ByRef tilt As Integer, ByRef zoom As Integer) As Integer
        If m_bIs64BitOS Then
            Return GetPTZPosition64(handle, ViewIndex, pan, tilt, zoom)
        End If
        Return GetPTZPosition32(handle, ViewIndex, pan, tilt, zoom)
    End Function

    ''' <summary>
    ''' These overloads differ only in the input buffer type: overload resolution picks this one
    ''' when the caller holds an IntPtr and the next one when it holds a Byte array.
    ''' </summary>
    Private Function GetUnWarpImageWithPTZ(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Integer, ByRef t As Integer, ByRef z As Integer, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetUnWarpImageWithPTZ64(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
        Return GetUnWarpImageWithPTZ32(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
    End Function

    Private Function GetUnWarpImageWithPTZ(ByVal handle As IntPtr, ByVal ViewIndex As Integer, ByRef p As Integer, ByRef t As Integer, ByRef z As Integer, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetUnWarpImageWithPTZ64(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
        Return GetUnWarpImageWithPTZ32(handle, ViewIndex, p, t, z, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
    End Function

    ''' <summary>
    ''' delta is forwarded unchanged; this class places no range on it.
    ''' </summary>
    Private Function GetPanoramaView(ByVal handle As IntPtr, ByVal InImageAddr As IntPtr, ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByVal delta As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetPanoramaView64(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, delta, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
        Return GetPanoramaView32(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, delta, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
    End Function

    Private Function GetPanoramaView(ByVal handle As IntPtr, ByVal InImageAddr As Byte(), ByVal InImageSize As Integer, ByVal InImageWidth As Integer, ByVal InImageHeight As Integer, ByVal SrcVideoFcc As FourCCValue, _
                                                    ByVal SrcVideoBpp As Short, ByVal delta As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutVideoFcc As FourCCValue, ByRef OutBpp As Short) As Integer
        If m_bIs64BitOS Then
            Return GetPanoramaView64(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, delta, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
        End If
        Return GetPanoramaView32(handle, InImageAddr, InImageSize, InImageWidth, InImageHeight, SrcVideoFcc, SrcVideoBpp, delta, OutImageAddr, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
    End Function


    ''' <summary>
    ''' Records settings only. No native handle is created here, because Acti360Init needs the frame
    ''' width and height, which are known only when the first image arrives.
    ''' </summary>
    Public Sub New(ByVal lCamPosition As Integer, Optional ByVal OutputQuality As Integer = 1)
        m_bInit = False
        m_pHandle = IntPtr.Zero
        m_InWidth = 0
        m_InHeight = 0
        m_InFrameSize = 0
        m_OutFrameSize = 0
        m_bIs64BitOS = VI.Is64BitOS()
        m_OutputQuality = OutputQuality
        ' Clamps the orientation to the range co_Floor..co_Wall by underlying value, so an
        ' out-of-range integer becomes the nearer bound; for example, a value above co_Wall is
        ' stored as co_Wall.
        m_CamPosition = Math.Max(CameraOrientation.co_Floor, Math.Min(CameraOrientation.co_Wall, lCamPosition))
    End Sub
    ''' <summary>
    ''' Builds the native handle from a frame's geometry; both image methods call it whenever
    ''' m_bInit is false.
    ''' </summary>
    Private Sub Init(ByVal w As Integer, ByVal h As Integer, ByVal bpp As Short, ByVal VideoFcc As FourCCValue, Optional ByVal CamModelType As Integer = MODEL_NO_SPECIFIC)

        ' A second call while initialised is ignored even if w, h, bpp or format differ, so frames
        ' of a new size keep using the handle made for the first size until Close.
        If m_bInit Then
            Exit Sub
        End If
        m_InWidth = w
        m_InHeight = h
        m_InBpp = bpp
        m_InVideoFcc = VideoFcc
        ' The output format defaults to the input format. For RGB_ input the output depth is fixed
        ' at 24 whatever the input depth, so 32-bit RGB_ input records 24-bit output.
        m_OutVideoFcc = m_InVideoFcc
        m_OutBpp = m_InBpp
        If m_InVideoFcc = FourCCValue.RGB_ Then
            m_OutBpp = 24
        End If

        Try
            m_pHandle = Acti360Init(m_CamPosition, CamModelType, m_InWidth, m_InHeight, m_OutputQuality)


            ' Only a non-zero handle counts as success; after a zero handle or an exception
            ' m_bInit stays false, so the next image call tries Init again.
            If IntPtr.Zero <> m_pHandle Then
                m_bInit = True

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns False without calling native code until a frame has created the handle.
    ''' </summary>
    Public Function SetPTZ(ByVal ViewIndex As Integer, ByRef p As Integer, ByRef t As Integer, ByRef z As Integer) As Boolean
        If Not m_bInit Then
            Return False
        End If
        Dim res As Integer = 0
        SetPTZ = False
        Try
            res = SetPTZPosition(m_pHandle, ViewIndex, p, t, z)
        Catch ex As Exception
        End Try
        ' The native call reports success as 0, and any other code gives False.
        If 0 = res Then
            SetPTZ = True
        End If
    End Function

    ''' <summary>
    ''' Before initialisation it returns False and leaves p, t and z exactly as the caller passed
    ''' them.
    ''' </summary>
    Public Function GetPTZ(ByVal ViewIndex As Integer, ByRef p As Integer, ByRef t As Integer, ByRef z As Integer) As Boolean
        If Not m_bInit Then
            Return False
        End If
        Dim res As Integer = 0
        GetPTZ = False
        Try
            res = GetPTZPosition(m_pHandle, ViewIndex, p, t, z)
        Catch ex As Exception
        End Try
        If 0 = res Then
            GetPTZ = True
        End If
    End Function

    ''' <summary>
    ''' InImage must be a Byte array or an IntPtr, and when no handle exists this frame's
    ''' dimensions, bpp and format create it. On success OutImageAddr holds the address returned by
    ''' the native call; this class neither copies nor frees that buffer.
    ''' </summary>
    Public Function GetPanoramaImage(ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, _
                                   ByVal InBpp As Short, ByVal InVideoFcc As FourCCValue, ByVal delta As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef OutVideoFcc As FourCCValue) As Boolean
        If InImage Is Nothing OrElse InImageSize <= 0 Then
            Return False
        End If


        Dim pInImage As IntPtr = IntPtr.Zero

        Dim pInImageData() As Byte = Nothing
        ' Any other type of InImage leaves both locals empty and reaches the res = -1 branch
        ' below, giving False.
        If TypeOf (InImage) Is Byte() Then
            pInImageData = CType(InImage, Byte())
        ElseIf TypeOf (InImage) Is IntPtr Then
            pInImage = CType(InImage, IntPtr)
        End If
        Dim res As Integer = 0
        Dim pOutImage As IntPtr = IntPtr.Zero
        ' Default for the caller. The native call may replace it with the format it writes.
        OutVideoFcc = InVideoFcc
        GetPanoramaImage = False
        ' Lazy creation uses this frame's size and format; the second check returns False when
        ' Init could not obtain a handle.
        If Not m_bInit Then
            Init(InWidth, InHeight, InBpp, InVideoFcc, MODEL_NO_SPECIFIC)
        End If
        If Not m_bInit Then
            Return False
        End If
        Try

            If Not pInImageData Is Nothing Then
                res = GetPanoramaView(m_pHandle, pInImageData, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, delta, pOutImage, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            ElseIf pInImage <> IntPtr.Zero Then
                res = GetPanoramaView(m_pHandle, pInImage, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, delta, pOutImage, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            Else
                ' Neither a byte array nor a non-zero pointer was supplied (for example
                ' IntPtr.Zero or a String), so the native call is skipped and the result is
                ' failure.
                res = -1
            End If
            ' Only a 0 result counts as success. Otherwise OutImageAddr is left untouched, while
            ' size, dimensions, format and bpp may already hold whatever the native call wrote.
            If 0 = res Then
                OutImageAddr = pOutImage
                GetPanoramaImage = True
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Dewarps one view of the fisheye frame at the given pan, tilt and zoom. p, t and z go to
    ''' native code by reference, so they may come back changed, and lazy initialisation works as in
    ''' GetPanoramaImage.
    ''' </summary>
    Public Function GetTransformedImageFromPTZ(ByVal ViewIndex As Integer, ByRef p As Integer, ByRef t As Integer, ByRef z As Integer, _
                                               ByVal InImage As Object, ByVal InImageSize As Integer, ByVal InWidth As Integer, ByVal InHeight As Integer, ByVal InBpp As Short, ByVal InVideoFcc As FourCCValue, _
                                               ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer, ByRef OutBpp As Short, ByRef OutVideoFcc As FourCCValue) As Boolean

        If InImage Is Nothing OrElse InImageSize <= 0 Then
            Return False
        End If

        Dim pInImage As IntPtr = IntPtr.Zero
        Dim pInImageData() As Byte = Nothing
        If TypeOf (InImage) Is Byte() Then
            pInImageData = CType(InImage, Byte())
        ElseIf TypeOf (InImage) Is IntPtr Then
            pInImage = CType(InImage, IntPtr)
        End If
        Dim res As Integer = 0

        Dim pOutImage As IntPtr = IntPtr.Zero

        ' Same default as in GetPanoramaImage: the caller sees the input format if the native call
        ' never sets one.
        OutVideoFcc = InVideoFcc
        If Not m_bInit Then
            Init(InWidth, InHeight, InBpp, InVideoFcc, MODEL_NO_SPECIFIC)
        End If
        If Not m_bInit Then
            Return False
        End If

        Try

            ' Unlike the panorama path there is no else branch; an unusable InImage leaves res at
            ' 0 and pOutImage at zero, and the check below then returns False.
            If Not pInImageData Is Nothing Then
                res = GetUnWarpImageWithPTZ(m_pHandle, ViewIndex, p, t, z, pInImageData, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, pOutImage, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            ElseIf pInImage <> IntPtr.Zero Then
                res = GetUnWarpImageWithPTZ(m_pHandle, ViewIndex, p, t, z, pInImage, InImageSize, InWidth, InHeight, InVideoFcc, InBpp, pOutImage, OutImageSize, OutWidth, OutHeight, OutVideoFcc, OutBpp)
            End If
            ' Success needs more than a 0 result: it also needs a non-zero buffer with positive
            ' size, width and height. For example, a result of 0 with OutWidth 0 still returns
            ' False.
            If 0 = res AndAlso IntPtr.Zero <> pOutImage AndAlso (OutImageSize > 0) AndAlso OutWidth > 0 AndAlso OutHeight > 0 Then
                OutImageAddr = pOutImage
                GetTransformedImageFromPTZ = True
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Does nothing when no handle exists, so repeated calls release a handle at most once.
    ''' </summary>
    Public Sub Close()
        If m_bInit AndAlso m_pHandle <> IntPtr.Zero Then
            Try
                Acti360Release(m_pHandle)
            Catch ex As Exception
            Finally
                ' Reset in Finally so the state is cleared even if the native release throws; the
                ' next image call then builds a new handle, possibly for a different frame size.
                m_pHandle = IntPtr.Zero
                m_bInit = False
            End Try
        End If


    End Sub

End Class
