' Cuts a range of frames or seconds out of a recorded file or a streamed recording and writes it
' as an AVI or WMV clip, either into a chosen folder or packed with a player into a
' self-extracting executable. The OK button picks a save routine, which starts SaveClipToFile on a
' background thread and then pumps UI messages until that thread, or StopAll, sets
' m_isClipFinished. Recorded files go to AviClipGenerator or WmvCore. Streamed clips go through
' GetStreamingClip, which pulls frames and audio from the streaming buffer manager and either
' copies each frame as received or decodes it, burns a logo, timestamp or camera title into it,
' and re-encodes it as JPEG. Progress reaches the bar through generator events for AVI exports and
' through ClipProgressTimer polling for WMV and streaming exports.
Imports System
Imports System.IO
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Imports ICSharpCode.SharpZipLib.Zip
Imports Elvivex.LIB

''' <summary>
''' The decoder, JPEG compressor, logo burner, stamp bitmap and BMP buffer are each created on first
''' use and then kept for the dialog's lifetime. StopAll closes the decoder and compressor once the
''' worker thread has stopped.
''' </summary>
Public Class GeneralMediaClip
    ''' <summary>
    ''' Form heights in pixels. NORMAL_SIZE is applied while a player package is built; SIMPLE_SIZE
    ''' is applied by SetToSimplifiedMode and after a failed package.
    ''' </summary>
    Private Const NORMAL_SIZE As Integer = 417
    Private Const SIMPLE_SIZE As Integer = 384

    ''' <summary>
    ''' Chooses the .wmv extension in ClipFileName and SaveClipToCD, and the WmvCore paths in
    ''' VideoClip_Load.
    ''' </summary>
    Private m_isWmvFile As Boolean
    Private m_SrcFileName As String
    Private m_DstFileName As String
    ''' <summary>
    ''' When True, positions count frames. Otherwise m_CurPos and m_StopPos hold milliseconds and
    ''' the numeric controls show whole seconds.
    ''' </summary>
    Private m_isFrameBased As Boolean
    ''' <summary>
    ''' Start of the range as loaded into the dialog: a frame index, or milliseconds for time-based
    ''' sources. btnOK_Click resets it to 0 for whole-file exports.
    ''' </summary>
    Private m_CurPos As Long
    Private m_StartPos As Long
    Private m_StopPos As Long
    Private m_VideoClipStartPos As Long
    Private m_VideoClipEndPos As Long
    ''' <summary>
    ''' Largest selectable end. For streamed, AVI and vida sources it is the last frame index; for
    ''' WMV it is the duration in whole seconds; it is 0 when probing the source failed.
    ''' </summary>
    Private m_TrueEndPos As Long
    Private m_strDay As String
    ''' <summary>
    ''' WithEvents routes the generator's CurrentProgressChanged event to AviClipGeneratorProgress.
    ''' The field is only non-Nothing while an AVI export is running, which is when StopAll can
    ''' reach its Terminate flag.
    ''' </summary>
    Private WithEvents m_AviClipGenerator As AviClipGenerator
    Private m_VCM As VideoCoreManager
    Private m_WmvCore As WmvCore
    Private m_VICore As VideoCoreBase
    ''' <summary>
    ''' Worker thread that runs SaveClipToFile. It is replaced on every save and cleared by StopAll.
    ''' </summary>
    Private m_ThreadClip As Thread
    Private m_ClipLength As Long
    ''' <summary>
    ''' Handshake between the worker and the UI thread. The save routines clear it and then spin on
    ''' it with DoEvents; the worker's exit paths and StopAll set it.
    ''' </summary>
    Private m_isClipFinished As Boolean
    ''' <summary>
    ''' Cleared at the start of each export branch and set only once that branch has produced its
    ''' file.
    ''' </summary>
    Private m_isClipSucceeded As Boolean
    Private m_bVideoOnly As Boolean

    Private m_bForceMjpgVideoClip As Boolean
    ''' <summary>
    ''' Describe the streamed source. GetStreamingClip clamps its range to
    ''' m_StreamingTotalNumFrames, and the width and height size the writer, the decoder and the
    ''' timestamp burner.
    ''' </summary>
    Private m_bIsStreamingClip As Boolean
    Private m_StreamingWidth As Integer
    Private m_StreamingHeight As Integer
    Private m_StreamingTotalNumFrames As Integer
    Private m_StreamingFrameRate As Double
    Private m_StreamingVideoFcc As MediaShare.FourCCValue

    Private m_LSI As LocalServerItem
    ''' <summary>
    ''' Percentage written by the worker at most every 500 ms and copied onto the bar by
    ''' ClipProgressTimer_Tick.
    ''' </summary>
    Private m_StreamingClipProgress As Integer

    ''' <summary>
    ''' Output frame count of the last streaming export. It appears in the message shown after a
    ''' cancel.
    ''' </summary>
    Private m_CurTotalNumFrmsInClip As Long
    ''' <summary>
    ''' Set only by StopAll. The streaming loop tests it on every pass, and the save routines use it
    ''' to suppress the success message.
    ''' </summary>
    Private m_bTerminate As Boolean
    Private m_rMSBManager As MediaFileStreamingBufferManager
    Private m_bGenerateTimestamp As Boolean
    ''' <summary>
    ''' Per-frame time index. For a frame FrmIdx above 0, the offset in milliseconds is the 32-bit
    ''' integer at byte (FrmIdx + 1) * 4. When the index is Nothing, no index times are written and
    ''' no timestamp can be burned.
    ''' </summary>
    Private m_InxSeq() As Byte
    Private m_CurTime As DateTime
    ''' <summary>
    ''' Base time to which the index offsets are added. Frame 0 uses it unchanged.
    ''' </summary>
    Private m_FileStartTime As DateTime
    ''' <summary>
    ''' When True, every frame that is decoded and re-encoded gets a timestamp or camera title.
    ''' GetStreamingClip also turns it on when MJPG is forced and a time index exists.
    ''' </summary>
    Private m_EnBurnTimeStamp As Boolean
    Private m_bInitTimeBurner As Boolean
    ''' <summary>
    ''' Scratch 24-bit bitmap. The timestamp text is drawn into it, and its rows are then copied
    ''' into the frame.
    ''' </summary>
    Private m_TimeBackground As Bitmap
    Private m_Font As Font
    Private m_BlackBrush As SolidBrush
    Private m_WhiteBrush As SolidBrush
    ''' <summary>
    ''' Stamp size in pixels and font size in points, chosen by InitTimeBurner from the stream
    ''' height.
    ''' </summary>
    Private m_tBurnWidth As Integer
    Private m_tBurnHeight As Integer
    Private m_fontSize As Integer
    Private m_StreamingTrace As MediaStreamingTrace

    Private m_bHasAudio As Boolean
    Private m_WaveFormat As MediaShare.WAVEFORMATEX
    Private m_TotalAudioSamples As Integer
    Private m_PanoramaType As IPCType.PanoramaCameraType
    Private m_Camera As Camera

    ''' <summary>
    ''' When set, AddTimeStamp burns the camera title through this object instead of drawing plain
    ''' timestamp text.
    ''' </summary>
    Private m_CamWaterMark As CameraTitleWatermark
    Private m_CamWaterMarkPosition As CameraTitleWatermark.WatermarkPosition
    Private m_CamWaterMarkColor As Color
    ''' <summary>
    ''' Created on the first converted frame with the streaming size and reused for every later
    ''' frame until StopAll closes them.
    ''' </summary>
    Private m_DecConvert As VI_Decoder
    Private m_JpgEncConvert As CompressorMJPEG

    Private m_LogoBurner As LogoBurner
    ''' <summary>
    ''' Logo burning needs decoded pixels, so turning it on also forces MJPG re-encoding in
    ''' CheckBoxBurnLogo_CheckedChanged and SetToSimplifiedMode.
    ''' </summary>
    Private m_bBurnLogo As Boolean

#Region "Header Info"
    ''' <summary>
    ''' Filled once by GetBmpData from the first frame's size. m_BmpData then holds a complete BMP
    ''' file image, and only its pixel area is rewritten for each later frame.
    ''' </summary>
    Protected m_fhSize As Integer
    Protected m_dibSize As Integer

    ' ====== BITMAP file header/information ======
    Protected fh As MediaShare.BITMAPFILEHEADER
    Protected bih As MediaShare.BITMAPINFOHEADER

    ' ====== BITMAP data ======
    Protected m_BmpData() As Byte
    Protected m_isBmpHeaderInit As Boolean
#End Region

#Region "Properties"
    Public Property StartPos() As Integer
        Get
            Return m_StartPos
        End Get
        Set(ByVal Value As Integer)
            m_StartPos = Value
        End Set
    End Property
    ''' <summary>
    ''' Integer view over a Long field. VideoClip_Load uses m_StopPos to seed the end control, while
    ''' the export itself reads the numeric controls.
    ''' </summary>
    Public Property StopPos() As Integer
        Get
            Return m_StopPos
        End Get
        Set(ByVal Value As Integer)
            m_StopPos = Value
        End Set
    End Property
    Public Property SrcFileName() As String
        Get
            Return m_SrcFileName
        End Get
        Set(ByVal Value As String)
            m_SrcFileName = Value
        End Set
    End Property
    Public Property SetDay() As String
        Get
            Return m_strDay
        End Get
        Set(ByVal Value As String)
            m_strDay = Value
        End Set
    End Property
    Public Property ClipFileName() As String
        Get
            Return m_DstFileName
        End Get
        Set(ByVal Value As String)
            ' Keeps the folder and base name and replaces the extension with .wmv or .avi
            ' according to the source type. If that file exists, _0, _1 and so on are tried until
            ' one is free: when D:\out\cam.avi and cam_0.avi both exist, the result is cam_1.avi.
            Dim bFound As Boolean
            Dim aIndex As Integer = 0
            ' A value of six characters or fewer leaves the current destination unchanged.
            If Not Value.Length > 6 Then Exit Property
            Dim NameO As String = Value.Substring(0, Value.LastIndexOf("."))
            Dim Extention As String = "" & IIf(m_isWmvFile, ".wmv", ".avi")
            Dim Name As String = NameO & Extention

            If File.Exists(Name) Then
                bFound = False
                While Not bFound
                    Name = NameO + "_" + aIndex.ToString + Extention
                    bFound = Not File.Exists(Name)
                    aIndex = aIndex + 1
                End While
                ' Only the part after the last backslash goes back into the file name box, and
                ' only when it differs ignoring case. Any error while doing so is ignored, and the
                ' new path is still stored.
                Dim j As Integer = Name.LastIndexOf("\")
                Try
                    Dim strtemp As String = Name.Substring(j + 1, Name.Length - j - 1)
                    If strtemp.ToLower <> txtFileName.Text.ToLower Then
                        txtFileName.Text = strtemp
                    End If
                Catch ex As Exception
                End Try
            End If
            m_DstFileName = Name
        End Set
    End Property
    Public ReadOnly Property bIsClipFinished As Boolean
        Get
            Return m_isClipFinished
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Builds the font, brushes and stamp bitmap once, and only when burning is enabled. The stamp
    ''' is 144x12 pixels with a 9-point font, or 288x24 with a 16-point font for streams taller than
    ''' 480 lines. If anything throws, m_bInitTimeBurner stays False and AddTimeStamp fails on every
    ''' frame.
    ''' </summary>
    Private Sub InitTimeBurner()
        If m_bInitTimeBurner = True Then Exit Sub
        If m_EnBurnTimeStamp = True Then
            Try
                m_tBurnWidth = 144
                m_tBurnHeight = 12
                m_fontSize = 9

                If m_StreamingHeight > 480 Then
                    m_tBurnWidth = m_tBurnWidth + 144
                    m_tBurnHeight = m_tBurnHeight * 2
                    m_fontSize = 16
                End If


                m_Font = New Font("Arial", m_fontSize, FontStyle.Bold)
                m_BlackBrush = New SolidBrush(Color.Black)
                m_WhiteBrush = New SolidBrush(Color.White)
                m_TimeBackground = New Bitmap(m_tBurnWidth, m_tBurnHeight, Imaging.PixelFormat.Format24bppRgb)
                m_bInitTimeBurner = True


            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the stamp bitmap into a decoded RGB24 frame that is m_StreamingWidth pixels wide. The
    ''' stamp's last row goes in first, and each following stamp row goes one frame scanline further
    ''' on, so the text reads upright in a bottom-up buffer. GetBmpData describes such a buffer with
    ''' a positive-height header.
    ''' </summary>
    Private Function BurnTimeStamp_RGB24(ByVal ImageAddr As IntPtr, ByVal sTimestamp As Bitmap) As Boolean
        Dim nHeight As Integer
        Dim nWidth As Integer
        Dim nPitch As Integer
        Dim nBitCount As Integer
        Dim nDstScanLine As Integer

        Dim nIndex_i As Integer
        Dim nStart As Long
        Dim PicStart As Long

        Dim bmd As Imaging.BitmapData = Nothing

        nHeight = sTimestamp.Height
        nWidth = sTimestamp.Width

        ' Three bytes per pixel, matching the Format24bppRgb stamp bitmap.
        nBitCount = 3

        Try
            bmd = sTimestamp.LockBits(New Rectangle(0, 0, nWidth, nHeight), System.Drawing.Imaging.ImageLockMode.ReadOnly, sTimestamp.PixelFormat)
            nPitch = bmd.Stride
            nDstScanLine = m_StreamingWidth * nBitCount
            PicStart = bmd.Scan0.ToInt64 + (nHeight - 1) * nPitch
            ' Each row ends at the end of a frame scanline, which puts the stamp at the right
            ' edge. For a 640-pixel frame the scanline is 1920 bytes and a 144-pixel stamp has a
            ' 432-byte stride, so rows start at bytes 1488, 3408, 5328 and so on.
            nStart = ImageAddr.ToInt64 + (nDstScanLine - nPitch)

            For nIndex_i = 0 To nHeight - 1
                ' Exactly nPitch bytes are copied per row. The stride includes any padding, so the
                ' stamp's stride must not exceed the frame's scanline.
                VI.CopyMemory(New IntPtr(nStart), New IntPtr(PicStart), nPitch)
                nStart = nStart + nDstScanLine
                PicStart = PicStart - nPitch
            Next nIndex_i

            Return True
        Catch ex As Exception
            Return False
        Finally
            ' Unlocking in Finally keeps the shared stamp bitmap usable for the next frame even if
            ' a copy throws.
            sTimestamp.UnlockBits(bmd)
        End Try

    End Function

    ''' <summary>
    ''' Stamps one decoded frame with the time of frame FrmIdx. When a camera title watermark exists
    ''' it is used; otherwise the time is drawn as MM/dd/yyyy HH:mm:ss:fff text, white on black, and
    ''' copied in by BurnTimeStamp_RGB24. It returns False when the burner did not initialise, the
    ''' frame has no index time, or drawing fails, and ConvertToJPGFrame then gives up on that
    ''' frame.
    ''' </summary>
    Private Function AddTimeStamp(ByVal ImageAddr As IntPtr, ByVal ImageSize As Integer, ByVal FrmIdx As Integer) As Boolean
        Dim mGraphics As Graphics = Nothing
        Dim BurnTime As DateTime = Nothing
        Dim bValid As Boolean = False

        Try
            If Not m_bInitTimeBurner Then
                InitTimeBurner()
            End If

            ' A new Graphics is made on the shared stamp bitmap for each frame and disposed in
            ' Finally.
            mGraphics = Graphics.FromImage(m_TimeBackground)
            If m_bInitTimeBurner = True AndAlso GetTimestamp(FrmIdx, BurnTime) Then
                If m_CamWaterMark IsNot Nothing Then
                    bValid = CameraTitleWatermark(ImageAddr, ImageSize, m_StreamingWidth, m_StreamingHeight, BurnTime)
                Else
                    Dim strTime As String = BurnTime.ToString("MM/dd/yyyy HH:mm:ss:fff")

                    If strTime Is Nothing Then Exit Try

                    ' Blacking out the whole stamp first removes the previous frame's text before
                    ' the new time is drawn.
                    mGraphics.FillRectangle(m_BlackBrush, New Rectangle(0, 0, m_TimeBackground.Width, m_TimeBackground.Height))
                    mGraphics.DrawString(strTime, m_Font, m_WhiteBrush, 0, 0)

                    bValid = BurnTimeStamp_RGB24(ImageAddr, m_TimeBackground)
                End If
            End If
        Catch ex As Exception
        Finally
            If mGraphics IsNot Nothing Then
                mGraphics.Dispose()
            End If
        End Try

        Return bValid

    End Function

    ''' <summary>
    ''' Frame 0 maps to m_FileStartTime. Frame 3, for example, reads the Int32 at bytes 16 to 19 of
    ''' m_InxSeq and adds that many milliseconds. A missing table, an index outside 0 to
    ''' m_StreamingTotalNumFrames - 1, or a read past the end of the table gives False and leaves
    ''' cTime as it was passed in.
    ''' </summary>
    Private Function GetTimestamp(ByVal FrmIdx As Integer, ByRef cTime As DateTime) As Boolean
        If m_InxSeq Is Nothing OrElse FrmIdx < 0 OrElse FrmIdx >= m_StreamingTotalNumFrames Then
            Return False
        End If
        Dim bValid As Boolean = False
        Try
            If 0 = FrmIdx Then
                cTime = m_FileStartTime
            Else
                cTime = m_FileStartTime.AddMilliseconds(BitConverter.ToInt32(m_InxSeq, (FrmIdx + 1) * 4))
            End If
            Return True
        Catch ex As Exception
        End Try
        Return bValid
    End Function

    ''' <summary>
    ''' Decodes one compressed frame to 24-bit pixels, optionally burns the logo and timestamp into
    ''' them, and re-encodes them with the MJPEG compressor. It returns the compressor's output
    ''' pointer and length. GetStreamingClip uses this overload when both frame dimensions are
    ''' multiples of 16. DecW and DecH report the decoded size.
    ''' </summary>
    Private Function ConvertToJPGFrame(ByVal SrcFrame As Object, ByVal SrcFrameLen As Integer, ByVal SrcFrameIndex As Integer, ByVal bIsKey As Boolean, ByRef DstFrame As IntPtr, ByRef DstFrameLen As Integer, ByRef DecW As Integer, ByRef DecH As Integer) As Boolean
        Dim bValid As Boolean = False

        ' Initialize them first
        DstFrame = Nothing
        DstFrameLen = 0

        If SrcFrame Is Nothing OrElse SrcFrameLen <= 0 OrElse m_StreamingWidth <= 0 OrElse m_StreamingHeight <= 0 Then
            Return False
        End If

        Dim pIpl As IntPtr = IntPtr.Zero
        Dim DecImageSize As Integer
        Dim eq As MediaShare.ScalableQuality = MediaShare.ScalableQuality.FullQuality

        Try
            If m_DecConvert Is Nothing Then
                ' Created on the first frame from the stream's size and FourCC, then reused for
                ' every later frame.
                m_DecConvert = MediaShare.GetDecoder(m_StreamingWidth, m_StreamingHeight, 24, 24, m_StreamingVideoFcc, MediaShare.FourCCValue.UNKNOWN, 1, 1, VI_Decoder.CodecsType.CV_DECODER_UNCOMPRESSED, True, False)
                ' For this one stream FourCC, the decoder's scalable quality is adjusted at
                ' creation. The quality read back below is passed to every decode.
                If m_StreamingVideoFcc = 1127369293 Then
                    VI.AdjustScalableQuality(m_DecConvert)
                End If

            End If

            eq = m_DecConvert.ScalableQuality

            If m_DecConvert IsNot Nothing AndAlso m_DecConvert.DecodingOneFrm(SrcFrame, SrcFrameLen, pIpl, bIsKey, DecImageSize, DecW, DecH, False, eq) AndAlso DecImageSize > 0 Then
                If m_bBurnLogo = True Then
                    If m_LogoBurner Is Nothing Then
                        m_LogoBurner = New LogoBurner(DecW, DecH, 24, MediaShare.FourCCValue.UNKNOWN, False)
                    End If
                    ' A failure while burning the logo is ignored, and the frame continues without
                    ' the logo.
                    Try
                        If m_LogoBurner IsNot Nothing Then
                            m_LogoBurner.WaterMarkLogo(pIpl)
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' A timestamp failure abandons the frame, so no JPEG is produced for it.
                If m_EnBurnTimeStamp = True Then
                    If AddTimeStamp(pIpl, DecImageSize, SrcFrameIndex) = False Then
                        Return bValid
                    End If
                End If

                If m_JpgEncConvert Is Nothing Then
                    ' The compressor is sized from the first decoded frame rather than from the
                    ' stream size.
                    m_JpgEncConvert = New CompressorMJPEG(DecW, DecH, MediaShare.FourCCValue.UNKNOWN, 24, 3, True)
                End If

                Dim JpgImage As IntPtr = Nothing
                Dim JpgImageSize As Integer = 0

                ' Success needs a True return, a positive size and a non-null pointer. Otherwise
                ' DstFrame stays Nothing and the caller writes nothing for this frame.
                If m_JpgEncConvert IsNot Nothing AndAlso m_JpgEncConvert.Compress(pIpl, DecImageSize, JpgImage, JpgImageSize, bIsKey, False, False, 0) AndAlso JpgImageSize > 0 AndAlso JpgImage <> IntPtr.Zero Then
                    DstFrame = JpgImage
                    DstFrameLen = JpgImageSize
                    bValid = True
                End If
            End If

        Catch ex As Exception
        End Try

        Return bValid

    End Function

    ''' <summary>
    ''' Runs the same decode, logo and timestamp steps, but the JPEG is produced by GDI+ through
    ''' GetJpgImage as a managed byte array. GetStreamingClip uses this overload when the width or
    ''' height is not a multiple of 16.
    ''' </summary>
    Private Function ConvertToJPGFrame(ByVal SrcFrame As Object, ByVal SrcFrameLen As Integer, ByVal SrcFrameIndex As Integer, ByVal bIsKey As Boolean, ByRef DstFrame() As Byte, ByRef DstFrameLen As Integer, ByRef DecW As Integer, ByRef DecH As Integer) As Boolean
        Dim bValid As Boolean = False

        ' Initialize them first
        DstFrame = Nothing
        DstFrameLen = 0

        If SrcFrame Is Nothing OrElse SrcFrameLen <= 0 OrElse m_StreamingWidth <= 0 OrElse m_StreamingHeight <= 0 Then
            Return False
        End If

        Dim pIpl As IntPtr = IntPtr.Zero
        Dim JpgImageSize As Integer = 0
        Dim JpgImage() As Byte = Nothing
        Dim bRet As Boolean = False
        Dim DecImageSize As Integer
        Dim eq As MediaShare.ScalableQuality = MediaShare.ScalableQuality.FullQuality

        Try
            If m_DecConvert Is Nothing Then
                m_DecConvert = MediaShare.GetDecoder(m_StreamingWidth, m_StreamingHeight, 24, 24, m_StreamingVideoFcc, MediaShare.FourCCValue.UNKNOWN, 1, 1, VI_Decoder.CodecsType.CV_DECODER_UNCOMPRESSED, True, False)
                If m_StreamingVideoFcc = 1127369293 Then
                    VI.AdjustScalableQuality(m_DecConvert)
                End If

            End If

            eq = m_DecConvert.ScalableQuality
            If Not m_DecConvert Is Nothing Then
                ' DecW and DecH come back from the decoder and are later used as the BMP header
                ' size, so the headers follow the decoded size of the first frame.
                bRet = m_DecConvert.DecodingOneFrm(SrcFrame, SrcFrameLen, pIpl, bIsKey, DecImageSize, DecW, DecH, False, eq)
                If bRet AndAlso DecImageSize > 0 Then
                    If m_bBurnLogo = True Then
                        If m_LogoBurner Is Nothing Then
                            m_LogoBurner = New LogoBurner(DecW, DecH, 24, MediaShare.FourCCValue.UNKNOWN, False)
                        End If
                        Try
                            If m_LogoBurner IsNot Nothing Then
                                m_LogoBurner.WaterMarkLogo(pIpl)
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    If m_EnBurnTimeStamp = True Then
                        If AddTimeStamp(pIpl, DecImageSize, SrcFrameIndex) = False Then
                            Return bValid
                        End If
                    End If

                    ' A frame reaches this point with its logo and timestamp already burned, so
                    ' the JPEG carries them.
                    If GetJpgImage(pIpl, DecImageSize, DecW, DecH, JpgImage, JpgImageSize) Then
                        DstFrame = JpgImage
                        DstFrameLen = JpgImageSize
                        bValid = True
                    End If

                End If
            End If

        Catch ex As Exception
        End Try

        Return bValid

    End Function

    ''' <summary>
    ''' Wraps raw 24-bit pixels in a BMP file image. The headers are built once from the first
    ''' call's size: for 640x480, each row is (1920 + 3) And &amp;HFFFC = 1920 bytes, biSizeImage is
    ''' 921600, the file is 14 + 40 + 921600 = 921654 bytes, and pixels start at byte 54. Later
    ''' calls only copy pixels, so aDib is the shared m_BmpData and the next call overwrites it.
    ''' </summary>
    Private Function GetBmpData(ByVal DataAddr As IntPtr, ByVal DataLength As Integer, ByVal FrameWidth As Integer, ByVal FrameHeight As Integer, ByRef aDib() As Byte) As Boolean
        If DataAddr = IntPtr.Zero OrElse DataLength <= 0 Then Exit Function

        If m_isBmpHeaderInit = False Then
            Try
                bih.biBitCount = 24
                bih.biClrImportant = 0
                bih.biClrUsed = 0
                bih.biCompression = 0
                bih.biHeight = FrameHeight
                bih.biPlanes = 1
                bih.biSize = 40
                bih.biWidth = FrameWidth
                bih.biXPelsPerMeter = 0
                bih.biYPelsPerMeter = 0

                ' Rows are rounded up to a multiple of four bytes. A width of 641 gives 641 * 3 +
                ' 3 = 1926, which the mask brings down to 1924.
                bih.biSizeImage = ((bih.biWidth * 3 + 3) And &HFFFC) * bih.biHeight
                m_fhSize = 14
                m_dibSize = bih.biSize + bih.biClrUsed * 4 + bih.biSizeImage
                fh.bfType = 19778 ' "BM"
                fh.bfSize = m_fhSize + m_dibSize
                fh.bfOffBits = m_fhSize + bih.biSize + bih.biClrUsed * 4

                If m_BmpData Is Nothing Then
                    ' The buffer is allocated once, at the first frame's file size, and kept for
                    ' every later frame.
                    ReDim m_BmpData(fh.bfSize - 1)            '-- Allocate memory for the image bytes
                End If

                Dim pBuf As IntPtr
                ' The buffer is pinned only long enough to write the 14-byte file header at offset
                ' 0.
                Dim gcH As GCHandle = GCHandle.Alloc(m_BmpData, GCHandleType.Pinned)
                pBuf = gcH.AddrOfPinnedObject()
                Marshal.StructureToPtr(fh, pBuf, False)
                gcH.Free()

                Dim pBihd As IntPtr
                ' The 40-byte info header goes through unmanaged memory and is copied in at byte
                ' 14, straight after the file header.
                pBihd = Marshal.AllocCoTaskMem(bih.biSize)
                Marshal.StructureToPtr(bih, pBihd, False)
                Marshal.Copy(pBihd, m_BmpData, m_fhSize, bih.biSize)
                Marshal.FreeCoTaskMem(pBihd)
                m_isBmpHeaderInit = True
            Catch ex As Exception
                ' A failure here leaves the flag False, so the next call tries to build the
                ' headers again.
                m_isBmpHeaderInit = False
            End Try
        End If


        Try
            If m_isBmpHeaderInit Then
                ' The copy length is biSizeImage, not DataLength, so DataAddr must hold at least
                ' that many bytes.
                Marshal.Copy(DataAddr, m_BmpData, fh.bfOffBits, bih.biSizeImage)
                aDib = m_BmpData
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lets GDI+ parse the BMP bytes and save them again as JPEG with the encoder's default
    ''' settings. It returns Nothing for input shorter than 40 bytes or for any decode or encode
    ''' error.
    ''' </summary>
    Protected Function GetJPGFromDIB(ByVal aDib() As Byte) As Byte()
        If aDib Is Nothing OrElse aDib.Length < 40 Then Return Nothing

        Dim ms As MemoryStream = Nothing
        Dim bmp As Bitmap = Nothing
        Dim strm As MemoryStream = Nothing

        Try
            ms = New MemoryStream(aDib)
            bmp = New Bitmap(ms)

            strm = New MemoryStream() 'define a memory stream to be used in JPEG encoding

            bmp.Save(strm, Imaging.ImageFormat.Jpeg)

            ' ToArray returns a new array, so the result is independent of the shared BMP buffer.
            Dim JpegBytes() As Byte = strm.ToArray()
            Return JpegBytes
        Catch ex As Exception
            Return Nothing
        Finally
            If ms IsNot Nothing Then
                ms.Close()
            End If

            If bmp IsNot Nothing Then
                bmp.Dispose()
            End If

            ms = Nothing

            strm = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Chains GetBmpData and GetJPGFromDIB. The BMP step reuses one shared buffer, but each call
    ''' returns a newly made JPEG array that the caller may keep.
    ''' </summary>
    Private Function GetJpgImage(ByVal DataAddr As IntPtr, ByVal DataLen As Integer, ByVal Width As Integer _
                                 , ByVal Height As Integer, ByRef DstJpgImage() As Byte, ByRef DstJpgImageSize As Integer) As Boolean
        Dim bValid As Boolean = False
        Dim aDib() As Byte = Nothing
        Dim aDibSize As Integer = DataLen
        Dim JpgImage() As Byte = Nothing

        ' Initialize them first
        DstJpgImage = Nothing
        DstJpgImageSize = 0

        Try
            If GetBmpData(DataAddr, DataLen, Width, Height, aDib) Then
                JpgImage = GetJPGFromDIB(aDib)
                If JpgImage IsNot Nothing Then
                    DstJpgImage = JpgImage
                    DstJpgImageSize = JpgImage.Length
                    bValid = True
                End If
            End If
        Catch ex As Exception

        End Try

        Return bValid
    End Function


    ''' <summary>
    ''' Seeds the destination path, shows the range in frames or in seconds, and opens the source
    ''' once only to learn its length, closing it again straight away. For time-based sources,
    ''' positions are milliseconds shown as whole seconds; CInt rounds halves to even, so 12500 ms
    ''' shows as 12 and 13500 ms as 14.
    ''' </summary>
    Private Sub VideoClip_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Icon = My.Resources.OEMManagement.Viewer

        m_ProgressBar.Value = 0
        m_ProgressBar.Refresh()
        m_ProgressBar.Maximum = 100
        m_bTerminate = False

        m_CurTotalNumFrmsInClip = 0
        chkForceMjpgVideoClip.Visible = False

        ' Under OEM control, logo burning starts off. The check box can still turn it on.
        If OEMControl.IsOEM Then m_bBurnLogo = False


        Try
            ' With no destination yet, the user's documents folder and a default name with the
            ' source type's extension are used.
            If (m_DstFileName Is Nothing) Then
                txtFolderName.Text = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                txtFolderExe.Text = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                If txtFileName.Text Is Nothing Then
                    txtFileName.Text = "SAVE_CLIP." & ("" & IIf(m_isWmvFile, "WMV", "AVI"))
                End If
                m_DstFileName = txtFolderName.Text & "\" & txtFileName.Text

            ElseIf txtFolderName IsNot Nothing AndAlso txtFolderName.Text.Length > 4 Then
                ' An existing destination is rebuilt from the folder and file boxes whenever the
                ' folder text differs from the stored path.
                If Not txtFolderName.Text.Equals(m_DstFileName) Then
                    m_DstFileName = txtFolderName.Text & "\" & txtFileName.Text
                End If
            End If
            txtFileExe.Text = "Play_Clip.EXE"
        Catch ex As Exception

        End Try

        If m_isFrameBased Then
            StartPosLabel.Text = "Start Frame:"
            EndPosLabel.Text = "End Frame:"
            StartUnitLabel.Visible = False
            EndUnitLabel.Visible = False
            nmdStartPos.Value = m_CurPos
            nmdEndPos.Value = m_StopPos
        Else
            StartPosLabel.Text = "Start Time:"
            EndPosLabel.Text = "End Time:"
            StartUnitLabel.Visible = True
            EndUnitLabel.Visible = True
            nmdStartPos.Value = Math.Max(0, CInt(m_CurPos / 1000))
            nmdEndPos.Value = Math.Max(0, CInt(m_StopPos / 1000))
        End If

        ' A streamed source's range is frame indexes 0 to total - 1.
        If m_bIsStreamingClip = True Then
            m_TrueEndPos = m_StreamingTotalNumFrames - 1
            nmdStartPos.Maximum = m_TrueEndPos
            nmdEndPos.Maximum = m_TrueEndPos
        Else
            Try
                Dim file_ext As String = ""
                file_ext = m_SrcFileName.Substring(m_SrcFileName.LastIndexOf(".") + 1).ToLower
                If m_isWmvFile Then
                    chkForceMjpgVideoClip.Visible = False
                    'only 1  processing Wmv file can be active at a time
                    m_WmvCore = New WmvCore(m_SrcFileName)
                    If m_WmvCore IsNot Nothing Then
                        If Not m_WmvCore.HaveError Then
                            ' Frame positions become milliseconds by the ratio of duration to
                            ' frame count. With 60000 ms and 1800 frames, start frame 900 becomes
                            ' 30000 ms, and end frame 1799 becomes CInt(59966.67 - 1) = 59966.
                            If m_isFrameBased Then 'Convert frame based to time based for wmv videos for now
                                m_CurPos = CInt((m_WmvCore.SrcTotalDurationMs * m_CurPos) / m_WmvCore.SrcTotalFrames)
                                m_StopPos = CInt(m_WmvCore.SrcTotalDurationMs * m_StopPos / m_WmvCore.SrcTotalFrames - 1)
                                nmdStartPos.Value = Math.Max(0, CInt(m_CurPos / 1000))
                                nmdEndPos.Value = Math.Max(0, CInt(m_StopPos / 1000))
                            End If
                            ' WMV ranges are in whole seconds. If the end is not after the start,
                            ' it is moved to one second past the start, capped at the file's
                            ' length.
                            m_TrueEndPos = CLng(m_WmvCore.SrcTotalDurationMs / 1000)
                            nmdStartPos.Maximum = m_TrueEndPos
                            nmdEndPos.Maximum = m_TrueEndPos
                            If nmdEndPos.Value <= nmdStartPos.Value Then
                                nmdEndPos.Value = Math.Min(m_TrueEndPos, nmdStartPos.Value + 1)
                            End If
                        End If
                        m_WmvCore.Close()
                    End If
                Else
                    Select Case file_ext
                        Case "avi"
                            ' The recording-format setting chooses the reader for .avi files,
                            ' while .vida files always use the binary media reader.
                            If VI.gbUseBinaryRecording Then
                                m_VICore = New VIBinaryAviCore(m_SrcFileName, Nothing)
                            Else
                                m_VICore = New AviCore(m_SrcFileName)
                            End If
                            If m_VICore IsNot Nothing Then
                                If Not m_VICore.HaveError Then
                                    m_TrueEndPos = m_VICore.SrcTotalFrames - 1
                                    nmdStartPos.Maximum = m_TrueEndPos
                                    nmdEndPos.Maximum = m_TrueEndPos
                                End If
                                m_VICore.Close()
                            End If
                        Case "vida"
                            m_VICore = New VIBinaryMediaCore(m_SrcFileName, Nothing)
                            If m_VICore IsNot Nothing Then
                                If Not m_VICore.HaveError Then
                                    m_TrueEndPos = m_VICore.SrcTotalFrames - 1
                                    nmdStartPos.Maximum = m_TrueEndPos
                                    nmdEndPos.Maximum = m_TrueEndPos
                                End If
                                m_VICore.Close()
                            End If

                    End Select

                End If
            Catch ex As Exception
                ' Any error while probing leaves a zero-length range.
                m_TrueEndPos = 0
                m_VICore = Nothing
                m_WmvCore = Nothing
            End Try
        End If
        ' Applied after every branch, so even a failed probe caps the end control at m_TrueEndPos.
        nmdEndPos.Maximum = m_TrueEndPos

        ' Only WMV and streaming exports are polled. AVI progress arrives through the generator's
        ' event.
        If m_isWmvFile OrElse m_bIsStreamingClip Then
            ClipProgressTimer.Enabled = True
        Else
            ClipProgressTimer.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the generator's percentage on the bar's own thread; once the clip has succeeded and
    ''' finished the bar shows 100.
    ''' </summary>
    Private Sub AviClipGeneratorProgress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_AviClipGenerator.CurrentProgressChanged
        If m_ProgressBar.InvokeRequired Then
            m_ProgressBar.BeginInvoke(New EventHandler(AddressOf AviClipGeneratorProgress), sender, e)
            Exit Sub
        End If
        m_ProgressBar.Value = DirectCast(e, VIEventArgsInteger).m_value
        m_ProgressBar.Refresh()
        If m_isClipSucceeded AndAlso m_isClipFinished Then
            m_ProgressBar.Value = 100
            m_ProgressBar.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Writes frames StartPos to StopPos of the streamed recording into DstFileName, pulling each
    ''' frame and audio chunk from m_rMSBManager as it becomes ready. The range is clamped to the
    ''' stream and then re-based on the first key frame found. Frames are copied as received unless
    ''' MJPG is forced on a non-MJPG stream or a logo or timestamp must be burned; in that case they
    ''' are decoded and re-encoded as JPEG. The loop ends on cancel, at the end of the range, or on
    ''' any exception, and the writer is closed in every case.
    ''' </summary>
    Private Sub GetStreamingClip(ByVal lVideoClipFormatType As VideoClipFormatType, ByVal StartPos As Integer, ByVal StopPos As Integer, ByVal DstFileName As String)
        If DstFileName Is Nothing Then Exit Sub

        m_StreamingClipProgress = 0

        Dim VidStream As GenWriter = Nothing
        Dim bGotOneFrm As Boolean
        Dim GotImage As Boolean
        Dim tiModelCp As DateTime
        Dim lCpRate As Integer
        Dim idx As Integer
        Dim outidx As Integer
        Dim audioidx As Integer
        Dim TotalFrmsInClip As Integer

        Dim lAudioSize As Integer
        Dim nAudioConverter As Double
        Dim nCurrentAudioPosition As Double
        Dim nStartAudioIndex As Integer
        Dim nStopAudioIndex As Integer
        Dim nEndAudioIndex As Integer

        tiModelCp = Date.Now
        lCpRate = 500
        Dim naudioidx As Integer = 1

        Dim oneFrm As VideoFrame = Nothing
        Dim DstByte() As Byte = Nothing
        Dim rDataLen As Integer
        Dim pNewFrame As IntPtr = IntPtr.Zero
        Dim nNewFrameLen As Integer = 0
        Dim rAudioSample() As Byte = Nothing
        ' For a 300-frame stream asked for frames 250 to 400, StopPos becomes 299 and
        ' TotalFrmsInClip becomes 50. An empty or reversed range still counts as 1.
        StartPos = Math.Max(0, StartPos)
        StopPos = Math.Min(StopPos, m_StreamingTotalNumFrames - 1)
        TotalFrmsInClip = Math.Max(1, StopPos - StartPos + 1)
        outidx = 0
        m_CurTotalNumFrmsInClip = 0
        idx = StartPos

        If VidStream Is Nothing Then
            ' There are four writer variants, depending on whether there is audio and whether MJPG
            ' is forced. Forced MJPG always uses the AVI format; otherwise the container format is
            ' the one matching the stream's FourCC. Frame rates are passed as rate * 1000 over a
            ' scale of 1000.
            If m_bHasAudio Then
                If m_bForceMjpgVideoClip = True Then
                    VidStream = New GenWriter(DstFileName, m_StreamingWidth, m_StreamingHeight, m_StreamingFrameRate * 1000, 1000, MediaShare.FourCCValue.MJPG, 24, VITypes.FileFormat.AVIFORMAT, VITypes.FileTypeFormat.AVIFILE_NORMAL, 0, True, m_WaveFormat.nSamplesPerSec, CType(m_WaveFormat.wFormatTag, AudioFormatTag), m_PanoramaType, m_Camera, False)
                Else
                    VidStream = New GenWriter(DstFileName, m_StreamingWidth, m_StreamingHeight, m_StreamingFrameRate * 1000, 1000, m_StreamingVideoFcc, 24, MediaShare.GetVideoFormat(m_StreamingVideoFcc, 0), VITypes.FileTypeFormat.AVIFILE_NORMAL, 0, True, m_WaveFormat.nSamplesPerSec, CType(m_WaveFormat.wFormatTag, AudioFormatTag), m_PanoramaType, m_Camera, False)
                End If
            Else
                If m_bForceMjpgVideoClip = True Then
                    VidStream = New GenWriter(DstFileName, m_StreamingWidth, m_StreamingHeight, m_StreamingFrameRate * 1000, 1000, MediaShare.FourCCValue.MJPG, 24, VITypes.FileFormat.AVIFORMAT, VITypes.FileTypeFormat.AVIFILE_NORMAL, 0, False, 0, 0, m_PanoramaType, m_Camera, False)
                Else
                    VidStream = New GenWriter(DstFileName, m_StreamingWidth, m_StreamingHeight, m_StreamingFrameRate * 1000, 1000, m_StreamingVideoFcc, 24, MediaShare.GetVideoFormat(m_StreamingVideoFcc, 0), VITypes.FileTypeFormat.AVIFILE_NORMAL, 0, False, 0, 0, m_PanoramaType, m_Camera, False)
                End If
            End If
        End If
        ' When a time index exists, the writer records a capture time for each frame, and forced
        ' MJPG also turns on timestamp burning for every re-encoded frame.
        If (Not VidStream Is Nothing) AndAlso (Not m_InxSeq Is Nothing) Then
            m_bGenerateTimestamp = True
            VidStream.EnableTimeIndex = True
            If m_bForceMjpgVideoClip Then m_EnBurnTimeStamp = True

        Else
            m_bGenerateTimestamp = False
            VidStream.EnableTimeIndex = False
        End If

        If VidStream Is Nothing Then Exit Sub

        Try
            Dim lStartTime As DateTime = DateTime.Now
            Dim lEntlapsed As Integer = 500

            ' The loop ends on cancel, when idx passes the clamped end, or when the output count
            ' passes the clip length.
            While Not m_bTerminate AndAlso idx <= Math.Min(StopPos, m_StreamingTotalNumFrames - 1) AndAlso outidx <= TotalFrmsInClip
                Try
                    bGotOneFrm = False

                    If m_InxSeq IsNot Nothing Then
                        ' m_CurTime is refreshed at the top of every pass, before the frame is
                        ' fetched. It is the time written with, and burned into, the frame.
                        GetTimestamp(idx, m_CurTime)
                    End If
                    If Not m_rMSBManager Is Nothing Then
                        ' First phase, repeated until a start is found: SearchKeyFrame runs from
                        ' idx. If it moves idx, the clip is re-based there and its length
                        ' recomputed, so output begins where the manager's key-frame search lands.
                        If GotImage = False Then
                            If m_rMSBManager.SearchKeyFrame(False, idx, False) AndAlso idx >= 0 Then
                                If StartPos <> idx Then
                                    StartPos = idx
                                    TotalFrmsInClip = StopPos - StartPos + 1
                                End If
                                If Me.m_bHasAudio Then
                                    ' For PCM (format tag 1), both the converter and the chunk
                                    ' indexes work in fifths of a second. A 300-frame, 10000 ms
                                    ' stream gives a converter of 6 frames. With 480000 samples at
                                    ' 48000 per second, start frame 150 gives chunk 5 * 150 *
                                    ' 480000 / 300 / 48000 = 25.
                                    If m_WaveFormat.wFormatTag = 1 Then
                                        nAudioConverter = m_StreamingTotalNumFrames * 200 / m_StreamingTrace.TotalDurationInMs
                                        nStartAudioIndex = 5.0 * StartPos * m_TotalAudioSamples / m_StreamingTotalNumFrames / m_WaveFormat.nSamplesPerSec
                                        nStopAudioIndex = 5.0 * StopPos * m_TotalAudioSamples / m_StreamingTotalNumFrames / m_WaveFormat.nSamplesPerSec
                                    Else
                                        ' Other formats map frames to samples proportionally. With
                                        ' 1000 frames and 500 samples the converter is 2 frames
                                        ' per sample, and start frame 200 maps to sample 100.
                                        nAudioConverter = CDbl(m_StreamingTotalNumFrames / m_TotalAudioSamples)
                                        nStartAudioIndex = StartPos / m_StreamingTotalNumFrames * m_TotalAudioSamples
                                        nStopAudioIndex = StopPos / m_StreamingTotalNumFrames * m_TotalAudioSamples
                                    End If
                                    nEndAudioIndex = nStartAudioIndex
                                    nCurrentAudioPosition = 0
                                    audioidx = 0
                                    ' If the first audio sample is not buffered yet, the streaming
                                    ' trace is paused and asked to reposition at that sample. The
                                    ' pass then starts over, and GotImage stays False, so the
                                    ' key-frame search repeats.
                                    If Not m_rMSBManager Is Nothing AndAlso m_rMSBManager.IsCurAudioSampleReceived(nStartAudioIndex) = False Then
                                        If Not m_StreamingTrace Is Nothing Then
                                            m_StreamingTrace.bForcePauseStreamingFlag = True
                                            m_StreamingTrace.bForceNewStreamingPosFlag = True
                                            m_StreamingTrace.NewStreamingPosAudioSampleIndex = Math.Max(0, nStartAudioIndex)
                                            System.Threading.Thread.Sleep(100)
                                            m_StreamingTrace.bForcePauseStreamingFlag = False
                                        End If
                                        System.Threading.Thread.Sleep(10)
                                        Continue While
                                    End If
                                End If
                                GotImage = True
                                bGotOneFrm = True
                            Else
                                ' When no key frame is found, the loop waits 100 ms and tries
                                ' again. Cancel ends the wait through m_bTerminate.
                                System.Threading.Thread.Sleep(100)
                                Continue While
                            End If
                        End If

                        If GotImage = True Then
                            ' Second phase, run on every pass: the current audio chunk must be
                            ' buffered before the frame is taken. Otherwise the trace is
                            ' repositioned there and the pass is retried after 100 ms.
                            If (Me.m_bHasAudio AndAlso Not m_rMSBManager Is Nothing AndAlso m_rMSBManager.IsCurAudioSampleReceived(nStartAudioIndex) = False) Then


                                If Not m_StreamingTrace Is Nothing Then
                                    m_StreamingTrace.bForcePauseStreamingFlag = True
                                    m_StreamingTrace.bForceNewStreamingPosFlag = True
                                    m_StreamingTrace.NewStreamingPosAudioSampleIndex = Math.Max(0, nStartAudioIndex)
                                    m_StreamingTrace.bForcePauseStreamingFlag = False
                                End If

                                System.Threading.Thread.Sleep(100)
                                Continue While
                            End If
                            ' A frame that is not ready yet leaves idx and outidx unchanged, so
                            ' the same frame is asked for again on the next pass.
                            If Me.m_rMSBManager.GetOneFrame(idx, oneFrm) = MediaFileStreamingBufferManager.StreamBufferControlMsg.READY AndAlso Not oneFrm Is Nothing Then
                                bGotOneFrm = True
                            Else
                                bGotOneFrm = False
                            End If

                            If bGotOneFrm Then

                                If VidStream IsNot Nothing Then
                                    If oneFrm.MyDataLen > 0 Then

                                        Dim FrameData As Object = oneFrm.MyDataObject
                                        Dim FrameLen As Integer = oneFrm.MyDataLen
                                        Dim FrameIsKey As Boolean = oneFrm.IsKey

                                        ' Pass-through case: nothing is burned, and either MJPG is
                                        ' not forced or the stream is already MJPG. With a time
                                        ' index, the frame carries its index time and is skipped
                                        ' if that lookup fails; without one, the frame's own
                                        ' capture time is written.
                                        If (m_bForceMjpgVideoClip = False OrElse m_StreamingVideoFcc = MediaShare.FourCCValue.MJPG) _
                                                    AndAlso m_EnBurnTimeStamp = False AndAlso m_bBurnLogo = False Then
                                            '' Just save original data to a .avi clip
                                            If m_bGenerateTimestamp Then
                                                If GetTimestamp(idx, m_CurTime) Then
                                                    VidStream.WriteOneFrame(FrameData, FrameLen, m_StreamingVideoFcc, m_CurTime, FrameIsKey, outidx, 0)
                                                End If
                                            Else
                                                VidStream.WriteOneFrameToAviFile(FrameData, FrameLen, oneFrm.CaptureTime, FrameIsKey, 1000, m_StreamingFrameRate * 1000, m_StreamingWidth, m_StreamingHeight, 0)
                                            End If
                                        Else
                                            Dim DecW As Integer
                                            Dim DecH As Integer

                                            ' Compatible Issues with Legacy codec
                                            '' If YUV image format is NOT multiplier of 16, then use JPEG compressor to generate the .avi clip
                                            If m_StreamingWidth Mod 16 <> 0 OrElse m_StreamingHeight Mod 16 <> 0 Then
                                                ' Width or Height is NOT the times of 16
                                                ' need to convert to JPG to generate a new avi clip
                                                If ConvertToJPGFrame(FrameData, FrameLen, idx, FrameIsKey, DstByte, rDataLen, DecW, DecH) Then
                                                    ' The re-encoded frame is always marked as a key
                                                    ' frame. The writer is resized to the decoded size
                                                    ' only for this one FourCC, and only when the sizes
                                                    ' differ.
                                                    If DstByte IsNot Nothing AndAlso rDataLen > 0 Then
                                                        FrameLen = rDataLen
                                                        FrameIsKey = True

                                                        If m_StreamingVideoFcc = 1127369293 _
                                                              AndAlso DecW > 0 AndAlso DecH > 0 AndAlso _
                                                              (VidStream.Width <> DecW OrElse VidStream.Height <> DecH) Then
                                                            VidStream.Width = DecW
                                                            VidStream.Height = DecH
                                                        End If

                                                        If m_bGenerateTimestamp Then
                                                            VidStream.WriteOneFrame(DstByte, rDataLen, m_StreamingVideoFcc, m_CurTime, FrameIsKey, outidx, 0)
                                                        Else
                                                            VidStream.WriteOneFrameToAviFile(DstByte, rDataLen, oneFrm.CaptureTime, FrameIsKey, 1000, m_StreamingFrameRate * 1000, m_StreamingWidth, m_StreamingHeight, 0)

                                                        End If
                                                    End If
                                                End If
                                            Else

                                                ' Pointer path for dimensions that are multiples of
                                                ' 16. FrameData is replaced by the compressor's
                                                ' output before the write, and a failed conversion
                                                ' writes nothing for this frame.
                                                If ConvertToJPGFrame(FrameData, FrameLen, idx, FrameIsKey, pNewFrame, nNewFrameLen, DecW, DecH) AndAlso _
                                                            pNewFrame <> IntPtr.Zero AndAlso nNewFrameLen > 0 Then
                                                    ' Success
                                                    FrameData = pNewFrame
                                                    FrameLen = nNewFrameLen
                                                    FrameIsKey = True

                                                    If m_StreamingVideoFcc = 1127369293 _
                                                        AndAlso DecW > 0 AndAlso DecH > 0 AndAlso _
                                                        (VidStream.Width <> DecW OrElse VidStream.Height <> DecH) Then
                                                        VidStream.Width = DecW
                                                        VidStream.Height = DecH
                                                    End If

                                                    If m_bGenerateTimestamp Then
                                                        VidStream.WriteOneFrame(FrameData, FrameLen, m_StreamingVideoFcc, m_CurTime, FrameIsKey, outidx, 0)
                                                    Else
                                                        VidStream.WriteOneFrameToAviFile(FrameData, FrameLen, oneFrm.CaptureTime, FrameIsKey, 1000, m_StreamingFrameRate * 1000, m_StreamingWidth, m_StreamingHeight, 0)
                                                    End If
                                                End If
                                            End If
                                        End If

                                    Else
                                        ' An empty frame still takes an output slot as a null
                                        ' sample, so outidx, and the audio interleaving that
                                        ' follows it, keep advancing.
                                        VidStream.InsertNullVideoSample()
                                        If m_bGenerateTimestamp Then
                                            VidStream.CacheCaptureTime(m_CurTime, False)
                                        End If
                                    End If

                                    ' outidx counts output slots, whether or not a write above
                                    ' succeeded.
                                    outidx = outidx + 1
                                End If

                                ' idx moves on only after a frame was actually fetched, and oneFrm
                                ' is closed only once its data has been written.
                                idx = idx + 1
                                oneFrm.Close()
                            End If

                            ' Writes audio chunks until the audio position catches up with the
                            ' output frame count. With a converter of 6, the chunk at position 0
                            ' is written at outidx 1, and the next one at outidx 7. The position
                            ' advances even when a chunk was not ready, and nStartAudioIndex
                            ' advances by naudioidx only on READY.
                            If outidx > 0 AndAlso m_bHasAudio AndAlso nStopAudioIndex > nStartAudioIndex Then
                                While nCurrentAudioPosition < outidx
                                    If m_rMSBManager.GetOneAudioSample(nStartAudioIndex, rAudioSample, lAudioSize) = MediaFileStreamingBufferManager.StreamBufferControlMsg.READY Then


                                        VidStream.WriteAudioSamplesToAviFile(rAudioSample, lAudioSize, naudioidx, m_WaveFormat)
                                        nStartAudioIndex = nStartAudioIndex + naudioidx
                                        audioidx = audioidx + naudioidx
                                    End If
                                    nCurrentAudioPosition = nCurrentAudioPosition + nAudioConverter
                                End While
                            End If
                        End If
                    End If


                    If bGotOneFrm = False Then
                        ' A pass that produced no frame reports idx to the streaming trace as the
                        ' frame still awaited.
                        m_StreamingTrace.CurrentFrameIndex = idx
                    End If

                    Dim tt As DateTime = DateTime.Now
                    ' Progress is updated at most every 500 ms. With StartPos 100, a 200-frame
                    ' clip and idx 149, it is 100 * 50 / 200 = 25.
                    If tt.Subtract(lStartTime).TotalMilliseconds > lEntlapsed Then
                        m_StreamingClipProgress = Math.Min(100, CInt(100 * (idx - StartPos + 1) / TotalFrmsInClip))
                        lStartTime = tt
                    End If

                Catch ex As Exception
                    Exit While
                End Try
            End While

            ' After the loop, the remaining audio up to nStopAudioIndex is flushed. This is
            ' skipped on cancel. The number of passes is fixed on entry, and each READY read takes
            ' the next chunk.
            If m_bHasAudio AndAlso Not m_bTerminate AndAlso nStartAudioIndex <= nStopAudioIndex Then
                For seg As Integer = nStartAudioIndex To nStopAudioIndex
                    If m_rMSBManager.GetOneAudioSample(nStartAudioIndex, rAudioSample, lAudioSize) = MediaFileStreamingBufferManager.StreamBufferControlMsg.READY Then


                        VidStream.WriteAudioSamplesToAviFile(rAudioSample, lAudioSize, naudioidx, m_WaveFormat)
                        nStartAudioIndex = nStartAudioIndex + naudioidx
                        audioidx = audioidx + naudioidx
                    End If
                Next

            End If
            ' Set after the audio flush, so an error during the flush leaves the count from the
            ' previous export.
            m_CurTotalNumFrmsInClip = outidx
        Catch
        Finally
            If VidStream IsNot Nothing Then
                VidStream.Close(0)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the background thread started by the save routines. The checks that refuse the
    ''' export and the Finally blocks of the export branches set m_isClipFinished, which is what
    ''' releases the UI thread's wait loop; a failed export is reported here.
    ''' </summary>
    Private Sub SaveClipToFile()
        ' Each refusal sets m_isClipFinished before returning, because the UI thread is waiting on
        ' it.
        If m_DstFileName Is Nothing Then
            MessageBox.Show(My.Resources.GeneralVideoClip_NoValidFile, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_isClipFinished = True
            Return
        End If

        If m_DstFileName.Length < 5 Then
            MessageBox.Show(My.Resources.GeneralVideoClip_NoValidFile, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_isClipFinished = True
            Return
        End If

        ' The destination's extension, not the source's, chooses between the AVI and WMV branches
        ' for recorded files. Both the ClipFileName setter and SaveClipToCD end it in .avi or
        ' .wmv.
        Dim file_ext As String = m_DstFileName.Substring(m_DstFileName.LastIndexOf(".") + 1).ToLower
        Dim bRet As Boolean
        Dim StartPos As Long
        Dim StopPos As Long

        Dim aDstName As String = Strings.Left(m_DstFileName, Len(m_DstFileName) - 4)

        ' A whole-file export uses 0 to m_TrueEndPos. Otherwise WMV seconds become milliseconds
        ' and the end is kept at least one unit past the start: WMV 5 to 5 becomes 5000 to 6000,
        ' and frames 40 to 40 become 40 to 41.
        If chkWholeFile.Checked Then
            StartPos = 0
            StopPos = m_TrueEndPos
            m_StopPos = m_TrueEndPos
        Else
            StartPos = Math.Max(0, nmdStartPos.Value * CLng(IIf(m_isWmvFile, 1000, 1)))
            StopPos = Math.Max(StartPos + CLng(IIf(m_isWmvFile, 1000, 1)), nmdEndPos.Value * CLng(IIf(m_isWmvFile, 1000, 1)))
            m_StopPos = StopPos

        End If

        If StopPos < StartPos Then
            MessageBox.Show(My.Resources.GeneralVideoClip_ErrorNotEnoughFrames, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_isClipFinished = True
            Return
        End If

        ' GetStreamingClip catches its own errors, so success is recorded whenever it returns.
        ' m_ClipLength is the requested range capped at the stream's frame count; the frames
        ' actually written are in m_CurTotalNumFrmsInClip.
        If m_bIsStreamingClip Then
            Try
                m_isClipSucceeded = False
                GetStreamingClip(VideoClipFormatType.AVIFILE_NORMAL, StartPos, StopPos, m_DstFileName)
                m_isClipSucceeded = True
                If chkWatermark.Checked Then
                    ' The checksum is burned into the finished file, at the same path as
                    ' m_DstFileName.
                    VI.BurnAVICheckSum(ClipFileName)
                End If
                m_ClipLength = Math.Min(m_StreamingTotalNumFrames, (StopPos - StartPos + 1))
            Catch ex As Exception
                MessageBox.Show("Failed to Export Video File " & m_DstFileName, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                m_isClipFinished = True
            End Try

        Else
            If file_ext = "avi" OrElse file_ext = "vida" Then
                Try
                    m_isClipSucceeded = False
                    ' A new generator is made for each export. Its progress events reach
                    ' AviClipGeneratorProgress, and StopAll can set its Terminate flag while it
                    ' runs. A False result is turned into an exception so that the shared Catch
                    ' reports it.
                    m_AviClipGenerator = Nothing
                    m_AviClipGenerator = New AviClipGenerator(m_bForceMjpgVideoClip, m_bBurnLogo)
                    If m_bForceMjpgVideoClip Then
                        bRet = m_AviClipGenerator.GenerateClip(m_SrcFileName, m_DstFileName, VideoClipFormatType.AVIFILE_MJPEG, StartPos, StopPos, Nothing, True, True)
                    Else
                        bRet = m_AviClipGenerator.GenerateClip(m_SrcFileName, m_DstFileName, VideoClipFormatType.AVIFILE_NORMAL, StartPos, StopPos, Nothing, True, True)
                    End If
                    If Not bRet Then
                        Throw New Exception("Failed to Export Video File " & m_DstFileName)
                    End If

                    m_isClipSucceeded = True
                    ' Forces the bar to 100 through the same handler, which marshals itself onto
                    ' the bar's thread.
                    AviClipGeneratorProgress(Me, New VIEventArgsInteger(100))
                    If chkWatermark.Checked Then
                        VI.BurnAVICheckSum(ClipFileName)
                    End If
                    m_ClipLength = m_AviClipGenerator.NumFrmsWritten
                Catch ex As Exception
                    MessageBox.Show("Failed to Export Video File " & m_DstFileName, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    ' Finished is set before the generator is closed, so the UI thread's wait loop
                    ' can return while Close is still running.
                    m_isClipFinished = True
                    If Not m_AviClipGenerator Is Nothing Then
                        m_AviClipGenerator.Close()
                    End If
                    m_AviClipGenerator = Nothing
                End Try


            ElseIf file_ext = "wmv" Then
                Try
                    m_isClipSucceeded = False
                    m_WmvCore = Nothing
                    m_WmvCore = New WmvCore(m_SrcFileName)
                    If Not m_WmvCore Is Nothing Then
                        If Not m_WmvCore.HaveError Then
                            ' m_bVideoOnly decides whether the WMV clip keeps its audio. StartPos
                            ' and StopPos are in milliseconds here.
                            bRet = m_WmvCore.GenerateClip(m_SrcFileName, m_DstFileName, StartPos, StopPos, m_bVideoOnly)
                            If Not bRet Then
                                m_isClipSucceeded = False
                                m_ClipLength = 0
                                Throw New Exception(My.Resources.GeneralVideoClip_ErrorFailed & m_DstFileName)
                            Else
                                ' m_ClipLength is in seconds for WMV. A ClipDurationInMs of 12500
                                ' gives CLng(12.5) = 12.
                                m_ClipLength = CLng(m_WmvCore.ClipDurationInMs / 1000)
                            End If
                            m_isClipSucceeded = True
                            m_ProgressBar.Value = 100
                            m_ProgressBar.Refresh()
                        End If
                    End If
                Catch ex As Exception
                    m_isClipSucceeded = False
                    MessageBox.Show(My.Resources.GeneralVideoClip_ErrorFailed & m_DstFileName, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    m_isClipFinished = True
                    If Not m_WmvCore Is Nothing Then
                        m_WmvCore.Close()
                    End If
                    m_WmvCore = Nothing
                End Try

            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses undefined.avi when the name is empty and lets the ClipFileName setter pick a free name.
    ''' It then runs SaveClipToFile on a below-normal background thread while this UI thread keeps
    ''' pumping messages with DoEvents, so Cancel and progress updates still respond. The dialog
    ''' closes afterwards, whatever the outcome.
    ''' </summary>
    Private Sub SaveClipToHardDrive(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If txtFileName.Text.Length = 0 Then
            txtFileName.Text = "undefined.avi"
        End If

        ClipFileName = txtFolderName.Text & "\" & txtFileName.Text
        m_isClipFinished = False
        m_ClipLength = 0
        m_ThreadClip = New Thread(AddressOf SaveClipToFile)
        m_ThreadClip.Priority = ThreadPriority.BelowNormal
        m_ThreadClip.IsBackground = True
        m_ThreadClip.Start()

        While Not m_isClipFinished
            Application.DoEvents()
        End While
        ' After Cancel, m_bTerminate is set, so no success message and no export record are made;
        ' a streaming export reports how many frames were saved. A failed export has said so on the
        ' worker and makes neither.
        If m_isClipSucceeded AndAlso Not m_bTerminate Then

            If m_isWmvFile Then
                MessageBox.Show(My.Resources.GeneralVideoClip_Success & m_DstFileName & My.Resources.GeneralVideoClip_Success_2 & vbCrLf & My.Resources.GeneralVideoClip_ClipDuration & m_ClipLength.ToString & My.Resources.GeneralVideoClip_Seconds, My.Resources.IPServer, MessageBoxButtons.OK)
            Else
                MessageBox.Show(My.Resources.GeneralVideoClip_Success & m_DstFileName & My.Resources.GeneralVideoClip_Success_2 & vbCrLf & My.Resources.GeneralVideoClip_ClipLength & m_ClipLength.ToString & My.Resources.GeneralVideoClip_Frames, My.Resources.IPServer, MessageBoxButtons.OK)

            End If
            ' Only a successful, uncancelled export is reported to the command channel, together
            ' with the source file and server item.
            CommandChannelCommands.FileExportOccured(m_SrcFileName, m_LSI)

        ElseIf m_bTerminate AndAlso m_bIsStreamingClip Then
            MessageBox.Show("Clip generation is cancelled. " & vbCrLf & "Saved Frames: " & m_CurTotalNumFrmsInClip.ToString(), My.Resources.IPServer, MessageBoxButtons.OK)

        End If

        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds a self-extracting player package. The clip is exported to ClipTemp\File.avi, the
    ''' program's libraries, the player and the VI32 and VI64 folders are copied beside it, and the
    ''' folder is zipped into TempExe\CreateClip.zip. A packaging tool copied from the VIPlayer
    ''' folder then turns the zip and Zip2exeConfig.xml into the executable named by txtFolderExe
    ''' and txtFileExe. Both temporary folders are deleted afterwards, whether or not packaging
    ''' succeeded.
    ''' </summary>
    Private Sub SaveClipWithPlayer()
        Dim tempZipDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ClipTemp"
        Dim tempExeDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\TempExe"

        If Not Directory.Exists(tempZipDir) Then
            Directory.CreateDirectory(tempZipDir)
        End If
        If Not Directory.Exists(tempExeDir) Then
            Directory.CreateDirectory(tempExeDir)
        End If
        If txtFolderExe.Text.Length = 0 Then
            txtFileExe.Text = "Play_Clip.EXE"
        End If

        ' The clip is always exported to a fixed name inside the temporary folder, and any
        ' leftover file with that name is deleted first.
        ClipFileName = tempZipDir & "\File.avi"
        If File.Exists(ClipFileName) Then
            File.Delete(ClipFileName)
        End If
        ' The form takes its normal height while packing. A failure shrinks it back.
        Me.Height = NORMAL_SIZE

        m_isClipFinished = False
        m_ClipLength = 0
        m_ThreadClip = New Thread(AddressOf SaveClipToFile)
        m_ThreadClip.Priority = ThreadPriority.BelowNormal
        m_ThreadClip.IsBackground = True
        m_ThreadClip.Start()
        While Not m_isClipFinished
            Application.DoEvents()
        End While
        Try
            If m_isClipSucceeded AndAlso Not m_bTerminate Then
                Dim source As String = System.Windows.Forms.Application.StartupPath

                ' Existing copies are overwritten, so every package carries the running program's
                ' libraries.
                File.Copy(source & "\ElviVex.Lib.dll", tempZipDir & "\ElviVex.Lib.dll", True)
                File.Copy(source & "\ElviVex.UI.dll", tempZipDir & "\ElviVex.UI.dll", True)
                File.Copy(source & "\ElviVex.Res.dll", tempZipDir & "\ElviVex.Res.dll", True)
                ' The libraries these three load (resources, stand-ins, packages) go with them.
                For Each strLibrary As String In Directory.GetFiles(source, "*.dll")
                    File.Copy(strLibrary, tempZipDir & "\" & Path.GetFileName(strLibrary), True)
                Next

                ' The player and the codec folder files are copied only when not already present
                ' in the temporary folder.
                If Not File.Exists(tempZipDir & "\VIMediaPlayer.exe") Then
                    File.Copy(source & "\VIPlayer\VIMediaPlayer.exe", tempZipDir & "\VIMediaPlayer.exe", False)
                End If
                If Not Directory.Exists(tempZipDir & "\VI32") Then
                    Directory.CreateDirectory(tempZipDir & "\VI32")
                End If
                Dim aFiles() As String = Directory.GetFiles(source & "\VI32")
                For Each onefile As String In aFiles
                    If Not File.Exists(tempZipDir & "\VI32\" & VI.GetFileNameonly(onefile)) Then
                        File.Copy(onefile, tempZipDir & "\VI32\" & VI.GetFileNameonly(onefile), True)
                    End If
                Next

                If Not Directory.Exists(tempZipDir & "\VI64") Then
                    Directory.CreateDirectory(tempZipDir & "\VI64")
                End If
                aFiles = Directory.GetFiles(source & "\VI64")
                For Each onefile As String In aFiles
                    If Not File.Exists(tempZipDir & "\VI64\" & VI.GetFileNameonly(onefile)) Then
                        File.Copy(onefile, tempZipDir & "\VI64\" & VI.GetFileNameonly(onefile), True)
                    End If
                Next

                ' Zips the temporary folder recursively into TempExe, keeping empty directories
                ' such as a codec folder with no files.
                Dim mZip As New FastZip
                mZip.CreateEmptyDirectories = True

                ' Create the zip.
                mZip.CreateZip(tempExeDir & "\CreateClip.zip", tempZipDir, True, "")
                If Not File.Exists(tempExeDir & "\viewer.ico") Then
                    File.Copy(source & "\VIPlayer\viewer.ico", tempExeDir & "\viewer.ico")
                End If

                If Not File.Exists(tempExeDir & "\chilkatzipse.exe") Then
                    File.Copy(source & "\VIPlayer\chilkatzipse.exe", tempExeDir & "\chilkatzipse.exe")
                End If

                If File.Exists(tempExeDir & "\Zip2exeConfig.xml") Then
                    File.Delete(tempExeDir & "\Zip2exeConfig.xml")
                End If

                ' The configuration is rewritten for every package from CreateXMLFile, so the
                ' current target path and password are used.
                Dim twrite As New StreamWriter(tempExeDir & "\Zip2exeConfig.xml")
                twrite.Write(CreateXMLFile)
                twrite.Close()


                ' The tool runs hidden with TempExe as its working directory, where it finds the
                ' zip, the configuration and the icon by relative name. This UI thread blocks
                ' until the tool exits.
                Dim exePro As Process
                Dim ProcInf As New ProcessStartInfo
                ProcInf.FileName = tempExeDir & "\chilkatzipse.exe"
                ProcInf.Arguments = "-u UNLOCK_CODE_PLACEHOLDER -cfg Zip2exeConfig.xml -ea File.avi"
                ProcInf.WorkingDirectory = tempExeDir
                ProcInf.WindowStyle = ProcessWindowStyle.Hidden
                ProcInf.CreateNoWindow = True
                exePro = Process.Start(ProcInf)
                exePro.WaitForExit()

            End If
        Catch ex As Exception
            ' Any packaging error is reported and the form shrinks back, and the method returns
            ' without closing the dialog. Finally still removes both temporary folders.
            MessageBox.Show(My.Resources.ErrorCreatingAClip, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Height = SIMPLE_SIZE
            Return
        Finally
            Try
                Directory.Delete(tempZipDir, True)
            Catch ex As Exception
            End Try
            Try
                Directory.Delete(tempExeDir, True)
            Catch ex As Exception
            End Try
        End Try


        ' Success is judged only by the executable existing at the target path. Nothing is shown
        ' otherwise, and the dialog closes either way.
        If File.Exists(txtFolderExe.Text & "\" & txtFileExe.Text) Then
            MessageBox.Show("File :" & txtFolderExe.Text & "\" & txtFileExe.Text & " was sucessfully created.", My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the packaging tool's configuration: the output executable path, the zip name, the
    ''' player to start after extraction, and the icon. User-entered text goes through
    ''' SecurityElement.Escape so that characters such as &amp; or &lt; stay valid XML. With a
    ''' password, the config asks for encryption with KeyLength 128; without one, no Password
    ''' element is written and Encryption is 0.
    ''' </summary>
    Private Function CreateXMLFile() As String
        Dim xmlStr As String = "<?xml version=""1.0"" encoding=""utf-8"" ?>"
        xmlStr = xmlStr & "<Zip2SecureExe>"
        xmlStr = xmlStr & "    <PublisherName>Chilkat Software, Inc.</PublisherName>"
        xmlStr = xmlStr & "    <PublisherUrl>http://www.chilkatsoft.com/</PublisherUrl>"
        xmlStr = xmlStr & "    <ExeFile>" & System.Security.SecurityElement.Escape(txtFolderExe.Text & "\" & txtFileExe.Text) & "</ExeFile>"
        xmlStr = xmlStr & "    <ZipFile>CreateClip.zip</ZipFile>"
        If chkPassword.Checked Then
            xmlStr = xmlStr & "    <Password>" & System.Security.SecurityElement.Escape(txtPassword.Text) & "</Password>"
        End If
        xmlStr = xmlStr & "    <SfxConfig>"
        xmlStr = xmlStr & "        <AutoTemp>1</AutoTemp>"
        xmlStr = xmlStr & "        <DeleteAfterSetup>0</DeleteAfterSetup>"
        xmlStr = xmlStr & "        <ShowFin>0</ShowFin>"
        xmlStr = xmlStr & "        <ShowMain>0</ShowMain>"
        xmlStr = xmlStr & "        <ShowProgress>1</ShowProgress>"
        xmlStr = xmlStr & "        <WaitForSetup>1</WaitForSetup>"
        If chkPassword.Checked Then
            xmlStr = xmlStr & "        <Encryption>1</Encryption>"
            xmlStr = xmlStr & "        <KeyLength>128</KeyLength>"
        Else
            xmlStr = xmlStr & "        <Encryption>0</Encryption>"
        End If
        xmlStr = xmlStr & "        <MainTitle />"
        xmlStr = xmlStr & "        <MainCaption />"
        xmlStr = xmlStr & "        <FinTitle />"
        xmlStr = xmlStr & "        <FinCaption />"
        ' Both titles come from the OEM company name, escaped the same way.
        xmlStr = xmlStr & "        <ProgressTitle>" & System.Security.SecurityElement.Escape(OEMControl.glbOEMControl.CompanyName) & " Video</ProgressTitle>"
        xmlStr = xmlStr & "        <ProgressCaption>Please wait while the video is initializing.</ProgressCaption>"
        xmlStr = xmlStr & "        <PwTitle>" & System.Security.SecurityElement.Escape(OEMControl.glbOEMControl.CompanyName) & "Video</PwTitle>"
        xmlStr = xmlStr & "        <SetupExe>ViMediaPlayer.exe</SetupExe>"
        xmlStr = xmlStr & "        <UnzipDir />"
        xmlStr = xmlStr & "        <DefaultDir />"
        xmlStr = xmlStr & "        <IconFile>viewer.ico</IconFile>"
        xmlStr = xmlStr & "        <Cleanup>1</Cleanup>"
        xmlStr = xmlStr & vbTab & "    <UnlockCode>UNLOCK_CODE_PLACEHOLDER</UnlockCode>"
        xmlStr = xmlStr & "    </SfxConfig>"
        xmlStr = xmlStr & "</Zip2SecureExe>"
        Return xmlStr
    End Function

    ''' <summary>
    ''' Exports to a temporary file under the user's application data folder, then hands it to the
    ''' CD writer. The base name is the last segment of txtFolderName without its last four
    ''' characters, or SAVE_CLIP. If that file exists, numbered names are tried; because Str puts a
    ''' space before non-negative numbers, the first alternative is SAVE_CLIP_ 0.avi.
    ''' </summary>
    Private Sub SaveClipToCD(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim m_CDWriter As New CDRom()
        Dim TempStr As String
        Dim number As Integer = 0

        Dim b As Boolean = False

        TempStr = Application.UserAppDataPath & "\"
        If Not txtFolderName.Text Is Nothing AndAlso txtFolderName.Text.Length > 7 Then
            Dim FullFileName As String = txtFolderName.Text.Substring(txtFolderName.Text.LastIndexOf("\") + 1)
            TempStr = TempStr & FullFileName.Substring(0, FullFileName.Length - 4)
        Else
            TempStr = TempStr & "SAVE_CLIP"
        End If

        If File.Exists(TempStr & IIf(m_isWmvFile, ".wmv", ".avi")) Then
            While b = False
                If Not File.Exists(TempStr & "_" & Str(number) & IIf(m_isWmvFile, ".wmv", ".avi")) Then
                    TempStr = TempStr & "_" & Str(number) & IIf(m_isWmvFile, ".wmv", ".avi")
                    b = True
                Else
                    number = number + 1
                End If
            End While
        Else
            TempStr = TempStr & IIf(m_isWmvFile, ".wmv", ".avi")
        End If

        ' Set directly, so the ClipFileName setter's renaming is bypassed here.
        m_DstFileName = TempStr
        txtFolderName.Text = m_DstFileName
        m_isClipFinished = False
        m_ClipLength = 0
        m_ThreadClip = New Thread(AddressOf SaveClipToFile)
        m_ThreadClip.Priority = ThreadPriority.BelowNormal
        m_ThreadClip.IsBackground = True
        m_ThreadClip.Start()
        While Not m_isClipFinished
            Application.DoEvents()
        End While

        If m_isClipSucceeded AndAlso Not m_bTerminate Then
            If m_isWmvFile Then
                MessageBox.Show(My.Resources.GeneralVideoClip_ClipDuration & m_ClipLength.ToString & My.Resources.GeneralVideoClip_Seconds)
            Else
                MessageBox.Show(My.Resources.GeneralVideoClip_ClipLength & m_ClipLength.ToString & My.Resources.GeneralVideoClip_Frames)
            End If
            ' The checksum is burned before the file goes to the CD writer. The temporary file is
            ' deleted right after SaveFileToCD returns, before Burnit runs.
            If chkWatermark.Checked Then
                VI.BurnAVICheckSum(TempStr)
            End If
            m_CDWriter.SaveFileToCD(TempStr, m_DstFileName)
            File.Delete(TempStr)
            If Not m_CDWriter.Burnit Then
                MessageBox.Show(My.Resources.GeneralVideoClip_ErrorCDW, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        ElseIf m_bTerminate AndAlso m_bIsStreamingClip Then
            MessageBox.Show("Clip generation is cancelled. " & vbCrLf & "Saved Frames: " & m_CurTotalNumFrmsInClip.ToString(), My.Resources.IPServer, MessageBoxButtons.OK)
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' The password and its confirmation must match, case included, only when a password-protected
    ''' player package is requested. The button is disabled while an export runs and enabled again
    ''' at the end.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        btnOK.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        btnCancel.Cursor = Cursors.Default

        Try
            If rdoPlayer.Checked AndAlso chkPassword.Checked AndAlso (String.Compare(txtPassword.Text, txtPassword2.Text) <> 0) Then
                MessageBox.Show(My.Resources.UserAddNew_ErrorPasswordMissmatch, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnOK.Enabled = True
                Exit Sub
            End If
            ' A whole-file export resets the remembered range before the save routine runs.
            If chkWholeFile.Checked Then
                m_CurPos = 0
                m_StopPos = m_TrueEndPos
            End If
            If m_isWmvFile OrElse m_bIsStreamingClip Then
                ClipProgressTimer.Enabled = True
            End If
            m_ProgressBar.Value = 0
            m_ProgressBar.Refresh()
            If rdoFile.Checked Then
                SaveClipToHardDrive(sender, e)
            ElseIf rdoPlayer.Checked Then
                SaveClipWithPlayer()
            End If
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
        btnOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Asks every export path to stop, waits for the worker, and then frees the codecs it uses. The
    ''' worker gets up to about 2 s, polled every 20 ms, to set m_isClipFinished, then 500 ms to
    ''' join before it is aborted. The decoder and compressor are closed only after that, since the
    ''' streaming worker uses them. Finished is forced True at the end so that any DoEvents wait
    ''' loop returns.
    ''' </summary>
    Private Sub StopAll()
        m_bTerminate = True

        If Not m_AviClipGenerator Is Nothing Then
            m_AviClipGenerator.Terminate = True
        End If

        Dim lWaitTime As Integer = 0
        If Not m_ThreadClip Is Nothing Then
            Try
                While Not m_isClipFinished
                    System.Threading.Thread.Sleep(20)
                    lWaitTime += 20
                    If lWaitTime > 2000 Then Exit While
                End While
                If Not m_ThreadClip.Join(500) Then
                    m_ThreadClip.Abort()
                End If
            Catch ex As Exception
            Finally
                m_ThreadClip = Nothing
            End Try
        End If

        Try
            If Not m_DecConvert Is Nothing Then
                m_DecConvert.Close()
            End If
            If Not m_JpgEncConvert Is Nothing Then
                m_JpgEncConvert.Close()
            End If
        Catch ex As Exception
        Finally
            m_DecConvert = Nothing
            m_JpgEncConvert = Nothing
        End Try

        m_isClipFinished = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' StopAll runs before Close, so the worker is stopped or abandoned before the form goes
        ' away.
        StopAll()

        Me.Close()
    End Sub
    ''' <summary>
    ''' The browser always starts in the documents folder. Choosing a folder fills default clip and
    ''' executable names if the file name is empty and reruns the ClipFileName setter; the folder
    ''' box's TextChanged handler has already done so once.
    ''' </summary>
    Private Sub btnSaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveFile.Click
        Dim MyDlg As FolderBrowserDialog = Nothing
        Dim path As String = Nothing
        Dim res As System.Windows.Forms.DialogResult
        Try
            MyDlg = New FolderBrowserDialog
            Try
                path = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Catch ex As Exception
                Exit Sub
            End Try

            If path IsNot Nothing Then
                MyDlg.SelectedPath = path
                res = MyDlg.ShowDialog()
                If res = Windows.Forms.DialogResult.OK Then
                    txtFolderName.Text = MyDlg.SelectedPath
                    If txtFileName.Text Is Nothing OrElse "" = txtFileName.Text Then
                        txtFileName.Text = "SAVE_CLIP.AVI"
                        txtFileExe.Text = "SAVE_CLIP.EXE"
                    End If
                    ClipFileName = txtFolderName.Text & "\" & txtFileName.Text
                End If
            End If

        Catch ex As Exception
        Finally
            If MyDlg IsNot Nothing Then
                MyDlg.Dispose()
            End If
            MyDlg = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only the path fields of the chosen mode stay editable.
    ''' </summary>
    Private Sub rdoPlayer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoPlayer.CheckedChanged
        txtFolderName.Enabled = rdoFile.Checked
        txtFileName.Enabled = rdoFile.Checked

        txtFileExe.Enabled = rdoPlayer.Checked
        txtFolderExe.Enabled = rdoPlayer.Checked

    End Sub

    ''' <summary>
    ''' Copies the worker's progress onto the bar for WMV or streaming exports, capped at 100. Once
    ''' the worker finishes, the timer turns itself off, leaving 100 on success and 0 otherwise. Any
    ''' error while reading or setting the value shows 0 instead.
    ''' </summary>
    Private Sub ClipProgressTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClipProgressTimer.Tick
        Try
            If m_isWmvFile AndAlso Not m_WmvCore Is Nothing AndAlso Not m_WmvCore.HaveError Then
                m_ProgressBar.Value = m_WmvCore.ClipProgress
            ElseIf m_bIsStreamingClip = True Then
                m_ProgressBar.Value = m_StreamingClipProgress
            End If
            m_ProgressBar.Value = Math.Min(100, m_ProgressBar.Value)
            If Not m_ProgressBar.Visible Then
                m_ProgressBar.Visible = True
            End If
        Catch ex As Exception
            m_ProgressBar.Value = 0
        End Try

        If m_isClipFinished Then
            If m_isClipSucceeded Then
                m_ProgressBar.Value = 100
            Else
                m_ProgressBar.Value = 0
            End If
            ClipProgressTimer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Every edit of the folder rebuilds the destination through the setter, which also checks the
    ''' disk for a free name.
    ''' </summary>
    Private Sub txtFolderName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolderName.TextChanged
        If txtFileName.Text Is Nothing OrElse "" = txtFileName.Text Then
            txtFileName.Text = "SAVE_CLIP.avi"
        End If
        ClipFileName = txtFolderName.Text & "\" & txtFileName.Text


    End Sub

    Private Sub chkForceMjpgVideoClip_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForceMjpgVideoClip.CheckedChanged
        If chkForceMjpgVideoClip.Checked = True Then
            m_bForceMjpgVideoClip = True
        Else
            m_bForceMjpgVideoClip = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the end at or after the start. Assigning Value raises this event again, but the second
    ''' call finds nothing to change.
    ''' </summary>
    Private Sub nmdEndPos_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nmdEndPos.ValueChanged
        nmdEndPos.Value = Math.Max(nmdEndPos.Value, nmdStartPos.Value)
    End Sub

    ''' <summary>
    ''' Pushes the end forward when the start moves past it.
    ''' </summary>
    Private Sub nmdStartPos_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nmdStartPos.ValueChanged
        nmdStartPos.Value = Math.Max(0, nmdStartPos.Value)
        If nmdEndPos.Value < nmdStartPos.Value Then
            nmdEndPos.Value = nmdStartPos.Value
        End If
    End Sub

    ''' <summary>
    ''' Checking the box forces MJPG and ticks its box, which raises that box's handler too.
    ''' Unchecking leaves MJPG forced; only the MJPG box turns it off.
    ''' </summary>
    Private Sub CheckBoxBurnLogo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBurnLogo.CheckedChanged

        If chkBurnLogo.Checked = True Then
            m_bBurnLogo = True
            m_bForceMjpgVideoClip = True
            chkForceMjpgVideoClip.Checked = True
        Else
            m_bBurnLogo = False
        End If
    End Sub

    ''' <summary>
    ''' Hides the recording options and shrinks the form. Forcing JPEG also turns on logo burning.
    ''' The m_bGenerateTimestamp value set here is replaced in GetStreamingClip by whether a time
    ''' index exists.
    ''' </summary>
    Public Sub SetToSimplifiedMode(ByVal bForceJpeg As Boolean, ByVal bWatermark As Boolean)
        grpRecord.Visible = False
        Me.Height = SIMPLE_SIZE
        chkWatermark.Checked = bWatermark
        chkForceMjpgVideoClip.Checked = bForceJpeg
        m_bForceMjpgVideoClip = bForceJpeg
        m_bGenerateTimestamp = bForceJpeg
        Dim EnableWatermarkON As String = VIConfig.VIGetConfigureValue("EnableWatermark")
        If EnableWatermarkON Is Nothing Then
            EnableWatermarkON = String.Empty
        End If
        If bForceJpeg Then
            m_bBurnLogo = True
        Else
            m_bBurnLogo = False
        End If
    End Sub
    Private Sub chkPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPassword.CheckedChanged
        txtPassword.Enabled = chkPassword.Checked
        txtPassword2.Enabled = chkPassword.Checked
    End Sub

    ''' <summary>
    ''' Sets the executable's folder and reruns the ClipFileName setter from the clip folder and
    ''' file boxes.
    ''' </summary>
    Private Sub btnBrowse2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse2.Click
        Dim MyDlg As FolderBrowserDialog = Nothing
        Dim path As String = Nothing
        Dim res As System.Windows.Forms.DialogResult
        Try
            MyDlg = New FolderBrowserDialog
            Try
                path = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Catch ex As Exception
                Exit Sub
            End Try

            If path IsNot Nothing Then
                MyDlg.SelectedPath = path
                res = MyDlg.ShowDialog()
                If res = Windows.Forms.DialogResult.OK Then
                    txtFolderExe.Text = MyDlg.SelectedPath
                    ClipFileName = txtFolderName.Text & "\" & txtFileName.Text
                End If
            End If

        Catch ex As Exception
        Finally
            If MyDlg IsNot Nothing Then
                MyDlg.Dispose()
            End If
            MyDlg = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Refuses a missing watermark, missing data or non-positive sizes. Otherwise the watermark
    ''' draws the camera title with cTime directly into the 24-bit image.
    ''' </summary>
    Private Function CameraTitleWatermark(ByVal lImgData As Object, ByVal lImgSize As Integer, ByVal width As Integer, ByVal height As Integer, ByVal cTime As DateTime) As Boolean
        If m_CamWaterMark Is Nothing OrElse lImgData Is Nothing OrElse lImgSize <= 0 OrElse width <= 0 OrElse height <= 0 Then
            Return False
        End If

        Return m_CamWaterMark.BurnTitleRGB24(lImgData, cTime, width, height, True)
    End Function
End Class
