' Builds a single video clip that tiles several cameras' recordings into one frame laid out by a
' layout ID, over a start and end time. The constructor picks the clip size and allocates one
' bottom-up 24-bit RGB composite buffer. It then computes each camera's rectangle, paints every
' rectangle gray with a "No Video" caption, and creates one per-camera control. HandleClip starts
' two background threads that share this state and stop when the m_bGo flag is cleared. LoadData
' keeps the camera controls fed, while ProcessImages merges their frames in time order into the
' buffer and hands each composite to the writer. Close must run afterwards to stop the threads
' before the buffer is freed.
Imports System.Runtime.InteropServices
Imports Elvivex.LIB
Public Class SyncPlayerClipGenerator
    ''' <summary>
    ''' Mapped to pixel sizes by GetClipResolution: LOW is 640x480, HIGH is 1600x1200, and NORMAL or
    ''' any other value is 1280x960.
    ''' </summary>
    Public Enum SyncPlayerClipResolution
        LOW
        NORMAL
        HIGH
    End Enum


#Region "Private data"
    ''' <summary>
    ''' Unmanaged composite frame of m_ClipWidth*m_ClipHeight*3 bytes, stored bottom-up, so screen
    ''' row r is buffer row m_ClipHeight-1-r. The constructor writes the gray placeholders into it,
    ''' the clip thread copies camera frames into it, and CleanBuffers frees it.
    ''' </summary>
    Private m_AllImagesBuf As IntPtr
    Private m_AllImagesBufSize As Integer
    Private m_ClipWidth As Integer
    Private m_ClipHeight As Integer
    Private m_ClipRes As SyncPlayerClipResolution
    Private m_Writer As GenWriter
    ''' <summary>
    ''' Run flag read by both worker threads on every pass; HandleClip sets it and Close clears it.
    ''' </summary>
    Private m_bGo As Boolean = False
    Private m_ThreadLoadFrames As System.Threading.Thread

    Private m_ThreadGenerateClip As System.Threading.Thread
    Private m_StartTime As DateTime
    Private m_EndTime As DateTime
    Private m_CamIDList As ArrayList
    Private m_LSI As LocalServerItem
    Public ReadOnly Property Progress() As Integer
        Get
            Return m_Progress
        End Get
    End Property

    ''' <summary>
    ''' Percentage from 0 to 100, written only by the clip thread and read through Progress.
    ''' </summary>
    Private m_Progress As Integer
    Private m_FileName As String
    Private m_IntFrameRate As Integer
    Private m_MinIntervalMs As Integer
    Private m_Quality As Integer = 3 'default normal
    Private m_FrameIndex As Integer

    Private m_LayoutID As Integer
    Private m_window As DispWindow
    ''' <summary>
    ''' Camera ID mapped to its rectangle in top-down clip pixel coordinates; GetCamPosition is the
    ''' only reader.
    ''' </summary>
    Private m_CamWindowRectList As Dictionary(Of Integer, Rectangle)
    ''' <summary>
    ''' One control per camera that has a usable rectangle, keyed by camera ID. Both worker threads
    ''' iterate it.
    ''' </summary>
    Private m_ClipCamCtrlList As Dictionary(Of Integer, SyncPlayerClipCameraControl)

    Private m_EnBurnTimeStamp As Boolean
    'burn timestamp
    Private m_bInitTimeBurner As Boolean
    Private m_TimeBackground As Bitmap
    Private m_Font As Font
    Private m_BlackBrush As SolidBrush
    Private m_WhiteBrush As SolidBrush
    Private m_tBurnWidth As Integer
    Private m_tBurnHeight As Integer
    Private m_fontSize As Integer

    Private m_StreamingTrace As MediaStreamingTrace
    Private m_EnCompanyLogoWaterMark As Boolean
    Private m_LogoBurner As LogoBurner

    Private m_bAllImageBufRefrreshed As Boolean = False

    'Handle no Video help variables
    Private m_FrameGapThreshold As Integer = 100
    ''' <summary>
    ''' Both gap values are replaced when the writer is created, using the fastest camera frame
    ''' rate. m_FrameGapThreshold groups cameras into one frame, and m_FrameGapUpperBound limits
    ''' null-sample filling.
    ''' </summary>
    Private m_FrameGapUpperBound As Integer = 1000

    ''' <summary>
    ''' Reused output of GetNextEarliestTime: the cameras whose next frames belong to the current
    ''' composite frame. Only the clip thread touches it.
    ''' </summary>
    Private m_localCamCtrlList As ArrayList = Nothing

    'CameraWatermarks
    Private m_CamWaterMark As CameraTitleWatermark = Nothing
    ''' <summary>
    ''' Used only when WatermarkTimeStamp first creates m_CamWaterMark; later changes have no effect
    ''' on an existing watermark.
    ''' </summary>
    Private m_CamWaterMarkPosition As CameraTitleWatermark.WatermarkPosition = CameraTitleWatermark.WatermarkPosition.BottomLeft
    Private m_CamWaterMarkColor As Color = System.Drawing.Color.White
#End Region

#Region "Private procedures"

    ''' <summary>
    ''' Fills m_CamWindowRectList by asking DispWindow for each layout slot within the clip size,
    ''' with a 4/3 aspect argument. It needs m_ClipWidth, m_ClipHeight, m_LayoutID and m_CamIDList
    ''' to be set first, so the constructor calls it after GetClipResolution.
    ''' </summary>
    Private Sub LocateCameraWindowPositions()
        'Ajust the display window
        If 0 = m_ClipWidth OrElse 0 = m_ClipHeight Then Exit Sub
        If m_CamIDList Is Nothing Then Exit Sub
        If m_CamIDList.Count = 0 Then Exit Sub
        If 0 = m_LayoutID Then Exit Sub
        Dim idx As Integer
        Dim camID As Integer
        If m_window Is Nothing Then
            m_window = New DispWindow(0, 0, 0, 0)
        End If
        If m_CamWindowRectList Is Nothing Then
            m_CamWindowRectList = New Dictionary(Of Integer, Rectangle)
        End If

        ' With a single camera, the slot's display size is overridden to the full clip size, so
        ' the picture spans the whole frame from DisplayLeft/DisplayTop.
        If 1 = m_CamIDList.Count Then
            camID = m_CamIDList.Item(0)
            If camID > 0 Then
                ' idx is still 0 here, so slot 1 is requested.
                m_window.DrawNew(m_LayoutID, idx + 1, m_ClipHeight, m_ClipWidth, True, 4 / 3)
                m_window.DisplayWidth = m_ClipWidth
                m_window.DisplayHeight = m_ClipHeight
                Dim r As New Rectangle(m_window.DisplayLeft, m_window.DisplayTop, _
                                       m_window.DisplayWidth, m_window.DisplayHeight)

                m_CamWindowRectList.Add(camID, r)
            End If
            Exit Sub

        End If

        ' Slot numbers follow list positions, so an ID of zero or less leaves its slot empty
        ' rather than shifting later cameras. A camera ID that appears twice makes Dictionary.Add
        ' throw, and the constructor does not catch it.
        For idx = 0 To m_CamIDList.Count - 1
            camID = m_CamIDList.Item(idx)
            If camID > 0 Then
                m_window.DrawNew(m_LayoutID, idx + 1, m_ClipHeight, m_ClipWidth, True, 4 / 3)
                Dim r As New Rectangle(m_window.DisplayLeft, m_window.DisplayTop, _
                                       m_window.DisplayWidth, m_window.DisplayHeight)
                m_CamWindowRectList.Add(camID, r)
            End If
        Next idx


    End Sub

    ''' <summary>
    ''' Paints a rectangle given in top-down coordinates with Color.Gray (128,128,128) directly in
    ''' the bottom-up composite buffer. It walks from the rectangle's lowest buffer row upward one
    ''' clip stride at a time, and any exception just stops the fill.
    ''' </summary>
    Private Sub GrayCameraRegion(ByVal lRec As Rectangle)
        'fill with Gray
        Dim img_ptr As System.IntPtr = New System.IntPtr(m_AllImagesBuf.ToInt64 + ((m_ClipHeight - lRec.Top - lRec.Height) * m_ClipWidth + lRec.Left) * 3)

        Dim i As Integer
        Dim j As Integer
        Dim co As System.Drawing.Color
        Dim pos As Integer
        Dim mL As Integer

        co = System.Drawing.Color.Gray
        mL = m_ClipWidth * 3
        Try
            For i = 0 To lRec.Height - 1
                pos = 0
                For j = 0 To lRec.Width - 1
                    Marshal.WriteByte(img_ptr, pos, co.R)
                    Marshal.WriteByte(img_ptr, pos + 1, co.G)
                    Marshal.WriteByte(img_ptr, pos + 2, co.B)
                    pos = pos + 3
                Next j
                img_ptr = New System.IntPtr(img_ptr.ToInt64 + mL)
            Next i

        Catch exc1 As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Prepares the composite buffer so that cameras with no frames still show a placeholder. Each
    ''' camera rectangle is painted gray, and a gray bitmap with white "No Video" text is rendered
    ''' and copied into the middle of that rectangle. A failure for one camera is swallowed and the
    ''' loop moves on to the next.
    ''' </summary>
    Private Sub BurnNoVideoLogo()

        Dim logobmp As Bitmap = Nothing
        Dim logoW As Integer
        Dim logoH As Integer
        Dim camID As Integer
        Dim i As Integer
        Dim logoFont As Font = Nothing
        Dim logoFontSize As Integer
        Dim logoX As Integer
        Dim logoY As Integer
        Dim logoAddr As IntPtr

        Dim WhiteBrush As SolidBrush
        Dim GrayBrush As SolidBrush
        Dim drawTarget As Graphics = Nothing
        Dim burnFlag As Boolean

        Dim lRec As Rectangle

        WhiteBrush = New SolidBrush(Color.White)
        GrayBrush = New SolidBrush(Color.Gray)

        burnFlag = False

        For i = 0 To m_CamIDList.Count - 1
            camID = CType(m_CamIDList.Item(i), Integer)
            If camID > 0 AndAlso GetCamPosition(camID, lRec) Then
                Try
                    'fill the whole rectangle with Gray color
                    GrayCameraRegion(lRec)

                    ' The caption is half the rectangle wide and one eighth as high, and its font
                    ' is two thirds of that height. Example: a 640x480 rectangle gives a 320x60
                    ' caption in a 40-point font.
                    logoW = lRec.Width >> 1
                    logoH = lRec.Height >> 3

                    logoFontSize = logoH * 2 / 3

                    logobmp = New Bitmap(logoW, logoH, Imaging.PixelFormat.Format24bppRgb)
                    logoFont = New Font("Arial", logoFontSize, FontStyle.Bold Or FontStyle.Italic)
                    drawTarget = Graphics.FromImage(logobmp)

                    drawTarget.FillRectangle(GrayBrush, 0, 0, logobmp.Width, logobmp.Height)
                    drawTarget.DrawString("No Video", logoFont, WhiteBrush, 0, 0)

                    ' logoX centres the caption horizontally. logoY is first the screen row just
                    ' under the caption's bottom edge when it is centred vertically, and is then
                    ' flipped to a bottom-up buffer row.
                    logoX = lRec.Left + ((lRec.Width - logoW) >> 1)
                    logoY = lRec.Top + ((lRec.Height + logoH) >> 1)
                    ' Example: top 0, height 480 and logoH 60 in a 960-high clip give 270, then
                    ' 960-270 = 690. The copy runs upward from buffer row 690, which covers screen
                    ' rows 210 to 269, centred on row 240.
                    logoY = m_ClipHeight - logoY
                    logoAddr = New IntPtr(m_AllImagesBuf.ToInt64 + (logoY * m_ClipWidth + logoX) * 3)

                    burnFlag = BurnTimeStamp_RGB24(logoAddr, logobmp, m_ClipWidth)


                Catch exc3 As Exception
                Finally
                    If Not logobmp Is Nothing Then logobmp.Dispose()
                    If Not drawTarget Is Nothing Then drawTarget.Dispose()
                    If Not logoFont Is Nothing Then logoFont.Dispose()
                End Try
            End If

        Next i
        WhiteBrush.Dispose()
        GrayBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Copies a top-down 24-bit bitmap into the bottom-up buffer. The bitmap's last row goes to
    ''' ImageDataAddr, and each earlier row goes one image stride higher. Despite their names,
    ''' NextImageRowAddr walks the bitmap and NextLogoRowAddr walks the destination. Each row copies
    ''' the bitmap's Stride bytes, which LockBits rounds up to a multiple of four.
    ''' </summary>
    Private Function BurnTimeStamp_RGB24(ByVal ImageDataAddr As IntPtr, ByVal sLogobmp As Bitmap, ByVal ImageWidth As Integer) As Boolean
        Dim LogoHeight As Integer
        Dim bmd As System.Drawing.Imaging.BitmapData = Nothing
        Dim LogoWidth As Integer
        Dim i As Integer
        Dim LogoStride As Integer
        Dim ImageStride As Integer
        Dim NextLogoRowAddr As IntPtr
        Dim NextImageRowAddr As IntPtr
        Dim Bytes As Integer = 3     '24bit RGB , 3 Bytes per pixel
        LogoHeight = sLogobmp.Height
        LogoWidth = sLogobmp.Width

        Try
            With sLogobmp
                bmd = .LockBits(New Rectangle(0, 0, LogoWidth, LogoHeight), Imaging.ImageLockMode.ReadOnly, sLogobmp.PixelFormat)
                LogoStride = bmd.Stride
                ImageStride = ImageWidth * Bytes

                ' Starts at the bitmap's bottom row, because LockBits exposes rows top-down while
                ' the destination is bottom-up.
                NextImageRowAddr = New IntPtr(bmd.Scan0.ToInt64 + ((LogoHeight - 1) * LogoStride))
                If ImageDataAddr <> IntPtr.Zero Then
                    NextLogoRowAddr = ImageDataAddr

                    For i = 0 To LogoHeight - 1
                        CopyMemory(NextLogoRowAddr, NextImageRowAddr, LogoStride)
                        NextLogoRowAddr = New IntPtr(NextLogoRowAddr.ToInt64 + ImageStride)
                        NextImageRowAddr = New IntPtr(NextImageRowAddr.ToInt64 - LogoStride)
                    Next i
                End If
            End With
            Return True
        Catch exc As Exception

            Return False
        Finally
            sLogobmp.UnlockBits(bmd)

        End Try
    End Function


    ''' <summary>
    ''' Returns the pixel size through the ByRef parameters; the constructor passes the size fields
    ''' directly.
    ''' </summary>
    Private Sub GetClipResolution(ByVal clipRes As SyncPlayerClipResolution, ByRef w As Integer, ByRef h As Integer)
        Select Case clipRes
            Case SyncPlayerClipResolution.LOW
                w = 640
                h = 480
            Case SyncPlayerClipResolution.HIGH
                w = 1600
                h = 1200
            Case Else
                w = 1280
                h = 960
        End Select

    End Sub


    ''' <summary>
    ''' CleanCtrls, CleanBuffers and CloseWriter each swallow errors and set their field to Nothing
    ''' in Finally. Calling them again is therefore a no-op, which lets Close run more than once.
    ''' </summary>
    Private Sub CleanCtrls()
        If m_ClipCamCtrlList IsNot Nothing Then
            Try
                Dim ctrl As SyncPlayerClipCameraControl
                For Each ctrl In m_ClipCamCtrlList.Values
                    If ctrl IsNot Nothing Then
                        ctrl.Close()
                        ctrl = Nothing
                    End If
                Next
                m_ClipCamCtrlList.Clear()
            Catch e As Exception

            Finally
                m_ClipCamCtrlList = Nothing
            End Try
        End If

    End Sub
    Private Sub CleanBuffers()
        If IntPtr.Zero <> m_AllImagesBuf Then
            Try
                Marshal.FreeCoTaskMem(m_AllImagesBuf)
            Catch e As Exception

            Finally
                m_AllImagesBuf = IntPtr.Zero
            End Try
        End If
    End Sub
    Private Sub CloseWriter()
        If m_Writer IsNot Nothing Then
            Try
                m_Writer.Close(0)
            Catch e As Exception

            Finally
                m_Writer = Nothing
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Gives each worker thread 100 ms to leave its loop after m_bGo has been cleared, then aborts
    ''' it. The field is set to Nothing even if Join or Abort throws.
    ''' </summary>
    Private Sub ReleaseThreads()
        'stop threads
        If m_ThreadLoadFrames IsNot Nothing Then
            Try
                If Not m_ThreadLoadFrames.Join(100) Then
                    ' The 100 passed to Thread.Abort is the state object handed to the
                    ' ThreadAbortException, not a timeout.
                    m_ThreadLoadFrames.Abort(100)
                End If
            Catch e As Exception

            Finally
                m_ThreadLoadFrames = Nothing
            End Try
        End If

        If m_ThreadGenerateClip IsNot Nothing Then
            Try
                If Not m_ThreadGenerateClip.Join(100) Then
                    m_ThreadGenerateClip.Abort(100)
                End If
            Catch e As Exception

            Finally
                m_ThreadGenerateClip = Nothing
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Creates the font, brushes and background bitmap for AddTimeStamp once, and only when
    ''' timestamp burning is enabled. If creation throws, m_bInitTimeBurner stays False, so the next
    ''' call tries again.
    ''' </summary>
    Private Sub InitTimeBurner()
        If m_bInitTimeBurner Then Exit Sub
        If m_EnBurnTimeStamp Then
            'burn timestamp
            Try
                m_tBurnWidth = 144
                m_tBurnHeight = 12
                m_fontSize = 9
                ' Only the LOW resolution (480 rows) keeps the 144x12 strip with a 9-point font.
                ' Taller clips get a 288x24 strip with a 16-point font.
                If m_ClipHeight > 480 Then
                    m_tBurnWidth += 144
                    m_tBurnHeight *= 2
                    m_fontSize = 16
                End If
                m_Font = New Font("Arial", m_fontSize, FontStyle.Bold)
                m_BlackBrush = New SolidBrush(Color.Black)
                m_WhiteBrush = New SolidBrush(Color.White)
                m_TimeBackground = New Bitmap(m_tBurnWidth, m_tBurnHeight, Imaging.PixelFormat.Format24bppRgb)
                m_bInitTimeBurner = True
            Catch e As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Variant used by AddTimeStamp. The strip is right-aligned against the end of the row at
    ''' ImageAddr, because the destination starts one clip stride minus one bitmap stride past it.
    ''' The bitmap's bottom row goes there, and earlier rows go one clip stride higher each.
    ''' </summary>
    Private Function BurnTimeStamp_RGB24(ByVal ImageAddr As IntPtr, ByVal sTimestamp As Bitmap) As Boolean
        Dim LogoHeight As Integer
        Dim bmd As System.Drawing.Imaging.BitmapData = Nothing
        Dim LogoWidth As Integer
        Dim i As Integer
        Dim LogoStride As Integer
        Dim ImageStride As Integer
        Dim NextLogoRowAddr As Int64
        Dim NextImageRowAddr As Int64
        Dim Bytes As Integer = 3     '24bit RGB , 3 Bytes per pixel
        LogoHeight = sTimestamp.Height
        LogoWidth = sTimestamp.Width

        Try
            With sTimestamp
                bmd = .LockBits(New Rectangle(0, 0, LogoWidth, LogoHeight), Imaging.ImageLockMode.ReadOnly, sTimestamp.PixelFormat)
                LogoStride = bmd.Stride
                ImageStride = m_ClipWidth * Bytes

                NextLogoRowAddr = bmd.Scan0.ToInt64 + ((LogoHeight - 1) * LogoStride)
                NextImageRowAddr = ImageAddr.ToInt64 + ImageStride - LogoStride

                For i = 0 To LogoHeight - 1
                    CopyMemory(New IntPtr(NextImageRowAddr), New IntPtr(NextLogoRowAddr), LogoStride)
                    NextImageRowAddr = NextImageRowAddr + ImageStride
                    NextLogoRowAddr = NextLogoRowAddr - LogoStride
                Next i
            End With
            Return True
        Catch e As Exception

            Return False
        Finally
            sTimestamp.UnlockBits(bmd)

        End Try
    End Function

    ''' <summary>
    ''' Burns cTime as a camera-title watermark into the whole composite frame. It does nothing for
    ''' a null buffer or non-positive sizes, and it creates the watermark helper lazily on first
    ''' use.
    ''' </summary>
    Private Sub WatermarkTimeStamp(ByVal lImgData As Object, ByVal lImgSize As Integer, _
                                    ByVal width As Integer, ByVal height As Integer, _
                                    ByVal cTime As DateTime)
        If lImgData Is Nothing Then Exit Sub
        If lImgSize <= 0 Then Exit Sub
        If width <= 0 Then Exit Sub
        If height <= 0 Then Exit Sub
        ' The helper is sized from the first call's width and height and then reused, so later
        ' calls are expected to pass the same clip size.
        If m_CamWaterMark Is Nothing Then
            m_CamWaterMark = New CameraTitleWatermark(width, height, 24, " ", m_CamWaterMarkPosition, m_CamWaterMarkColor)
        End If

        Dim burnOK As Boolean

        burnOK = m_CamWaterMark.BurnTitleRGB24(lImgData, cTime, width, height)

    End Sub
    ''' <summary>
    ''' Renders cTime as white text on the black m_TimeBackground strip and copies it into the frame
    ''' at ImageAddr. It returns True only when the burn succeeds; an exception or an uninitialised
    ''' burner returns False.
    ''' </summary>
    Private Function AddTimeStamp(ByVal ImageAddr As IntPtr, ByVal ImageSize As Integer, ByVal cTime As DateTime) As Boolean
        Dim drawTarget As Graphics = Nothing
        Dim s As String
        ' A default DateTime (zero ticks) means no timestamp and is rejected before any drawing.
        If 0 = cTime.Ticks Then Return False
        Try
            If Not m_bInitTimeBurner Then
                InitTimeBurner()
            End If
            drawTarget = Graphics.FromImage(m_TimeBackground)
            If m_bInitTimeBurner Then
                s = cTime.ToString("MM/dd/yyyy HH:mm:ss:fff")
                If s IsNot Nothing Then
                    drawTarget.FillRectangle(m_BlackBrush, 0, 0, m_TimeBackground.Width, m_TimeBackground.Height)
                    drawTarget.DrawString(s, m_Font, m_WhiteBrush, 0, 0)
                    If Not BurnTimeStamp_RGB24(ImageAddr, m_TimeBackground) Then Return False
                    Return True
                End If
            End If
        Catch ex As Exception
        Finally
            If drawTarget IsNot Nothing Then
                drawTarget.Dispose()
            End If
        End Try
        Return False
    End Function
#End Region

    ''' <summary>
    ''' The order of steps matters: the clip size comes first, then the buffer, then the layout
    ''' rectangles, then the gray placeholders, and last the camera controls, because the
    ''' placeholders and controls both look up rectangles. No thread runs until HandleClip is
    ''' called.
    ''' </summary>
    Public Sub New(ByVal clipfn As String, _
                   ByVal LayoutID As Integer, ByVal CamIDList As ArrayList, _
                   ByVal LSI As LocalServerItem, _
                   ByVal StartTime As DateTime, ByVal EndTime As DateTime, _
                   Optional ByVal ClipRes As SyncPlayerClipResolution = SyncPlayerClipResolution.NORMAL, _
                   Optional ByVal Quality As Integer = 3, _
                   Optional ByVal bBurnTimeStamp As Boolean = True, _
                   Optional ByVal bCompanyLogoWaterMark As Boolean = True)
        m_EnBurnTimeStamp = bBurnTimeStamp
        m_EnCompanyLogoWaterMark = bCompanyLogoWaterMark
        m_LayoutID = LayoutID
        m_CamIDList = CamIDList
        m_LSI = LSI
        m_ClipCamCtrlList = New Dictionary(Of Integer, SyncPlayerClipCameraControl)
        m_FileName = clipfn
        m_Quality = Quality
        m_ClipRes = ClipRes
        GetClipResolution(m_ClipRes, m_ClipWidth, m_ClipHeight)

        ' NORMAL gives 1280*960*3 = 3,686,400 bytes. Marshal.AllocCoTaskMem does not zero this
        ' memory, and only camera rectangles are painted, so any area outside them starts with
        ' undefined content.
        m_AllImagesBufSize = m_ClipWidth * m_ClipHeight * 3
        m_AllImagesBuf = Marshal.AllocCoTaskMem(m_AllImagesBufSize)

        LocateCameraWindowPositions()

        'prepare nocamera scenario
        BurnNoVideoLogo()

        m_Writer = Nothing
        m_IntFrameRate = 0
        m_FrameIndex = 0

        m_ThreadLoadFrames = Nothing
        m_ThreadGenerateClip = Nothing
        m_StartTime = StartTime
        m_EndTime = EndTime

        ConstructCamCtrlList()

    End Sub

    Public Sub Close()
        ' Threads are stopped before the buffer is freed because the clip thread writes into
        ' m_AllImagesBuf. m_bGo is cleared here, and each thread gets at most 100 ms to end on
        ' its own before Abort.
        m_bGo = False
        ReleaseThreads()
        CloseWriter()
        CleanBuffers()
        CleanCtrls()

        If m_LogoBurner IsNot Nothing Then
            m_LogoBurner.Close()
            m_LogoBurner = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Returns True and the rectangle only for a positive camera ID whose stored rectangle has
    ''' positive width and height. A missing ID makes Dictionary.Item throw KeyNotFoundException,
    ''' which is caught and turned into False.
    ''' </summary>
    Private Function GetCamPosition(ByVal lCamID As Integer, ByRef lRec As Rectangle) As Boolean
        Dim res As Boolean = False
        If lCamID <= 0 Then Return False
        If m_CamWindowRectList IsNot Nothing AndAlso m_CamWindowRectList.Count > 0 Then
            Try
                lRec = m_CamWindowRectList.Item(lCamID)
                If lRec.Width > 0 AndAlso lRec.Height > 0 Then
                    res = True
                End If
            Catch exc As Exception

            End Try
        End If
        Return res
    End Function

    ''' <summary>
    ''' Creates a control only for cameras with a usable rectangle and passes it that rectangle's
    ''' size. Cameras without one are left out of the clip entirely.
    ''' </summary>
    Private Sub ConstructCamCtrlList()
        Dim i As Integer
        Dim camctrl As SyncPlayerClipCameraControl
        Dim camID As Integer
        Dim lRec As Rectangle

        For i = 0 To m_CamIDList.Count - 1
            camID = CType(m_CamIDList.Item(i), Integer)
            If camID > 0 AndAlso GetCamPosition(camID, lRec) Then
                camctrl = New SyncPlayerClipCameraControl(camID, m_LSI, m_StartTime, m_EndTime, lRec.Width, lRec.Height)
                m_ClipCamCtrlList.Add(camID, camctrl)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Loader thread body. Every 50 ms it lets each control that asks for data load more. It ends
    ''' when every control reports the end of the clip or when m_bGo is cleared, then clears its own
    ''' thread field.
    ''' </summary>
    Private Sub LoadData()
        If m_ClipCamCtrlList.Count = 0 Then Exit Sub
        Dim ctrl As SyncPlayerClipCameraControl = Nothing
        Dim all_reached_clip_end As Boolean

        Do While m_bGo
            all_reached_clip_end = True

            For Each ctrl In m_ClipCamCtrlList.Values
                If ctrl IsNot Nothing Then
                    If ctrl.bNeedLoadData Then
                        ctrl.LoadData()
                    End If

                    If Not ctrl.bReachEndOfClip Then
                        all_reached_clip_end = False
                    End If
                End If
            Next

            If all_reached_clip_end Then
                Exit Do
            End If

            System.Threading.Thread.Sleep(50)
        Loop

        m_ThreadLoadFrames = Nothing

    End Sub

    ''' <summary>
    ''' Chooses the next composite frame time by taking the earliest pending frame time across all
    ''' controls. It then puts that camera, plus every other camera whose pending frame is within
    ''' m_FrameGapThreshold ms of it, into m_localCamCtrlList. It returns False when every control
    ''' has reached the end, or when no control currently has a frame.
    ''' </summary>
    Private Function GetNextEarliestTime(ByRef rEarliestTime As DateTime, ByRef bAllReachClipEnd As Boolean) As Boolean
        If m_ClipCamCtrlList Is Nothing OrElse m_ClipCamCtrlList.Count = 0 Then
            bAllReachClipEnd = True
            Return False
        End If

        Dim bGot As Boolean = False
        Dim LastEarliestTime As DateTime = Nothing
        Dim ctrl As SyncPlayerClipCameraControl
        Dim tmpTime As DateTime

        Dim bCamReachEnd As Boolean = False

        Dim lCamCtrl As SyncPlayerClipCameraControl = Nothing
        If m_localCamCtrlList Is Nothing Then
            m_localCamCtrlList = New ArrayList
        Else
            m_localCamCtrlList.Clear()
        End If

        bAllReachClipEnd = True

        'Pick out the earliest time fram the all framestamp
        For Each ctrl In m_ClipCamCtrlList.Values
            If ctrl IsNot Nothing Then
                bCamReachEnd = False
                If ctrl.GetNextLoadFrameTime(tmpTime, bCamReachEnd) Then
                    ' A zero-tick LastEarliestTime means no candidate has been seen yet; on ties,
                    ' the first control wins.
                    If LastEarliestTime.Ticks = 0 OrElse LastEarliestTime > tmpTime Then
                        LastEarliestTime = tmpTime
                        lCamCtrl = ctrl
                    End If
                End If

                If Not bCamReachEnd Then bAllReachClipEnd = False

            End If
        Next

        ' bAllReachClipEnd is True only if every non-null control reported its end.
        If bAllReachClipEnd Then Return bGot

        If LastEarliestTime.Ticks > 0 AndAlso lCamCtrl IsNot Nothing Then
            rEarliestTime = LastEarliestTime
            m_localCamCtrlList.Add(lCamCtrl)
            For Each ctrl In m_ClipCamCtrlList.Values
                If ctrl IsNot Nothing AndAlso ctrl.CamerID <> lCamCtrl.CamerID Then
                    If ctrl.GetNextLoadFrameTime(tmpTime, bCamReachEnd) Then
                        ' Example with the default 100 ms threshold: earliest frame at
                        ' 10:00:00.000 from camera A. Camera B pending at .080 joins this frame,
                        ' while camera C at .150 waits for a later one.
                        If Math.Abs((tmpTime.Subtract(LastEarliestTime)).TotalMilliseconds) <= m_FrameGapThreshold Then
                            m_localCamCtrlList.Add(ctrl)
                        End If
                    End If
                End If

            Next
            bGot = True
        End If

        Return bGot
    End Function

    ''' <summary>
    ''' Clip thread body. About every 10 ms it takes the next time group, copies each grouped
    ''' camera's frame into its rectangle, and writes one composite frame. It updates Progress, and
    ''' once all cameras reach the end it sets Progress to 100, closes the writer and clears its own
    ''' thread field.
    ''' </summary>
    Private Sub ProcessImages()
        Dim processed As Boolean = False
        Dim curCaptureTime As DateTime
        Dim i As Integer
        Dim lCamCtrl As SyncPlayerClipCameraControl = Nothing
        Dim lFrameTime As DateTime
        Dim lRec As Rectangle

        Dim lImage As IntPtr = IntPtr.Zero
        Dim allReachClipEnd As Boolean = False

        Dim lImgWidth As Integer
        Dim lImgHeight As Integer
        Dim lImgDataSize As Integer
        Dim totalduration As Double
        totalduration = m_EndTime.Subtract(m_StartTime).TotalMilliseconds

        Dim earliestTime As DateTime
        Dim preCaptureTime As DateTime
        Dim lTimeSpan As Double

        preCaptureTime = Nothing

        While m_bGo
            System.Threading.Thread.Sleep(10)
            If GetNextEarliestTime(earliestTime, allReachClipEnd) Then

                processed = False

                If m_localCamCtrlList IsNot Nothing AndAlso m_localCamCtrlList.Count > 0 Then
                    'Process all images that are on the earliestTime
                    For i = 0 To m_localCamCtrlList.Count - 1
                        lCamCtrl = CType(m_localCamCtrlList.Item(i), SyncPlayerClipCameraControl)
                        ' Each grouped control supplies one frame; frames stamped outside
                        ' m_StartTime..m_EndTime (both inclusive) are consumed but not drawn.
                        If lCamCtrl IsNot Nothing AndAlso lCamCtrl.GetOneRecFrame(lImage, lImgWidth, lImgHeight, lImgDataSize, lFrameTime) Then
                            If Date.Compare(lFrameTime, m_StartTime) >= 0 AndAlso Date.Compare(lFrameTime, m_EndTime) <= 0 Then
                                If GetCamPosition(lCamCtrl.CamerID, lRec) Then
                                    ' processed holds only the result of the latest UpdateOneImage
                                    ' call in the group.
                                    processed = UpdateOneImage(lImage, lImgWidth, lRec.Left, lRec.Top, lRec.Width, lRec.Height)
                                End If
                            End If
                        End If
                    Next

                    'write one frame
                    If processed Then
                        ' Output timestamps must keep increasing. The first frame uses the group
                        ' time. If a later group time is not after the previous one, 17 ms is
                        ' added instead. Example: previous .500 and group time .490 give .517.
                        If preCaptureTime.Ticks = 0 Then
                            preCaptureTime = earliestTime
                            curCaptureTime = earliestTime
                        Else
                            If Date.Compare(preCaptureTime, earliestTime) >= 0 Then
                                curCaptureTime = preCaptureTime.AddMilliseconds(17)
                            Else
                                curCaptureTime = earliestTime
                            End If
                        End If


                        processed = WriteOneFrameToClip(preCaptureTime, curCaptureTime)
                        preCaptureTime = curCaptureTime
                    End If
                End If
            End If

            If allReachClipEnd Then
                m_Progress = 100
                Exit While
            End If

            ' Checked every 20th written frame. Example: with a 60,000 ms span and a current
            ' capture time 15,000 ms after the start, Progress becomes 25.
            If m_Writer IsNot Nothing AndAlso m_Writer.FrameIndex > 0 AndAlso 0 = m_Writer.FrameIndex Mod 20 Then
                lTimeSpan = curCaptureTime.Subtract(m_StartTime).TotalMilliseconds
                If totalduration > 0 Then
                    m_Progress = CInt(lTimeSpan * 100 / totalduration)
                End If
            End If

        End While

        ' The writer is closed here on a normal finish; Close only closes it again if it is still
        ' open.
        CloseWriter()
        m_ThreadGenerateClip = Nothing
    End Sub

    ''' <summary>
    ''' Copies a tightly packed RGB24 image of exactly width x height pixels into the composite at
    ''' top-down position (sX, sY). Source row 0 lands on the rectangle's lowest buffer row, so the
    ''' source is expected to be bottom-up too. cImageSize is not used in the copy.
    ''' </summary>
    Private Function UpdateOneImage(ByVal cImage As IntPtr, ByVal cImageSize As Integer, ByVal sX As Integer, ByVal sY As Integer, ByVal width As Integer, ByVal height As Integer) As Boolean
        If IntPtr.Zero = cImage OrElse IntPtr.Zero = m_AllImagesBuf Then Return False

        Dim NextImageRowAddr As Int64
        Dim Success As Boolean = False

        Dim ImageRowStride As Integer
        Dim ImageStride As Integer
        Dim startOffset As Integer

        Dim i As Integer
        Dim j As Integer

        ImageRowStride = width * 3
        j = 0


        ImageStride = m_ClipWidth * 3
        ' Offset of the rectangle's bottom buffer row, using the same top-down to bottom-up flip
        ' as GrayCameraRegion.
        startOffset = (m_ClipHeight - sY - height) * ImageStride + sX * 3

        i = 0
        Try

            While i < height
                NextImageRowAddr = (New IntPtr(CType(m_AllImagesBuf, Int64) + startOffset)).ToInt64
                CopyMemory(NextImageRowAddr, (New IntPtr(CType(cImage, Int64) + j)).ToInt64, ImageRowStride)

                j = j + ImageRowStride
                startOffset = startOffset + ImageStride

                i = i + 1
            End While
            Success = True
            m_bAllImageBufRefrreshed = True

        Catch e As Exception
        End Try

        Return Success
    End Function

    ''' <summary>
    ''' Writes the current composite as one frame stamped curCaptureTime. On the first call it
    ''' creates the writer and derives the frame rate and gap limits from the cameras. It returns
    ''' the writer's result.
    ''' </summary>
    Private Function WriteOneFrameToClip(ByVal preCaptureTime As DateTime, ByVal curCaptureTime As DateTime) As Boolean
        Dim succeed As Boolean = False
        If IntPtr.Zero = m_AllImagesBuf Then Return succeed

        Dim lCamCtrl As SyncPlayerClipCameraControl
        Dim maxFrameRate As Integer

        If m_Writer Is Nothing Then
            lCamCtrl = Nothing
            maxFrameRate = -1
            For Each lCamCtrl In m_ClipCamCtrlList.Values
                If lCamCtrl IsNot Nothing AndAlso lCamCtrl.RoundedMaxFrameRate > 0 AndAlso lCamCtrl.RoundedMaxFrameRate > maxFrameRate Then
                    maxFrameRate = lCamCtrl.RoundedMaxFrameRate
                End If
            Next
            ' The rate is the fastest camera's rounded rate, clamped to 1..60. Example at 15 fps:
            ' interval 67 ms (1000/15 rounded), group threshold max(100, min(500, 134)) = 134 ms,
            ' and fill bound min(1000, 335) = 335 ms. With no usable rate, the values are 30 fps,
            ' 33 ms, 100 ms and 1000 ms.
            If (maxFrameRate > 0) Then
                m_IntFrameRate = Math.Min(60, Math.Max(1, maxFrameRate))
                m_MinIntervalMs = 1000 / m_IntFrameRate
                m_FrameGapThreshold = Math.Max(100, Math.Min(500, 2 * m_MinIntervalMs))
                m_FrameGapUpperBound = Math.Min(1000, 5 * m_MinIntervalMs)
            Else
                m_IntFrameRate = 30
                m_MinIntervalMs = 1000 / m_IntFrameRate
                m_FrameGapThreshold = 100
                m_FrameGapUpperBound = 1000
            End If

            m_Writer = New GenWriter(m_FileName, m_ClipWidth, m_ClipHeight, m_IntFrameRate * 1000, 1000, MediaShare.FourCCValue.FOURCC_NULL, 24, VITypes.FileFormat.AsfFF, VITypes.FileTypeFormat.VI_VIDEO_FILE, m_Quality)

        End If

        If m_CamIDList.Count > 1 Then
            Dim lTimeSpan As TimeSpan = curCaptureTime.Subtract(preCaptureTime)
            Dim totalDuration As Double = lTimeSpan.TotalMilliseconds
            Dim tempCurrentFrameIndex As Integer
            tempCurrentFrameIndex = 0
            ' With more than one camera ID, a gap of at least 1.5 intervals and no more than the
            ' upper bound is padded with null samples every interval. Example at 33 ms: a 120 ms
            ' gap passes (49..165), so nulls go at +33, +66 and +99 before the frame at +120.
            ' Larger gaps are left unpadded.
            If totalDuration <= m_FrameGapUpperBound AndAlso totalDuration >= m_MinIntervalMs + (m_MinIntervalMs >> 1) Then
                Dim preNullFrameTime As DateTime = preCaptureTime.AddMilliseconds(m_MinIntervalMs)
                While Date.Compare(preNullFrameTime, curCaptureTime) < 0
                    succeed = m_Writer.InsertNullVideoSample(preNullFrameTime)
                    preNullFrameTime = preNullFrameTime.AddMilliseconds(m_MinIntervalMs)
                End While

            End If
        End If


        ' Overlays are burned into the shared composite itself, after camera images and before the
        ' write, so each frame is written with the current timestamp and logo.
        If m_EnBurnTimeStamp Then
            WatermarkTimeStamp(m_AllImagesBuf, m_AllImagesBufSize, m_ClipWidth, m_ClipHeight, curCaptureTime)
        End If

        Dim constraintLogo As Boolean = False
        If m_EnCompanyLogoWaterMark Then
            ' The logo burner is created once, so the OEM flag is read only on the first frame
            ' that reaches here.
            If OEMControl.glbOEMControl IsNot Nothing AndAlso OEMControl.glbOEMControl.OEMEnabled Then
                constraintLogo = True
            End If

            If m_LogoBurner Is Nothing Then
                m_LogoBurner = New LogoBurner(m_ClipWidth, m_ClipHeight, 24, MediaShare.FourCCValue.FOURCC_NULL, constraintLogo)
            End If
            Try
                If m_LogoBurner IsNot Nothing Then
                    m_LogoBurner.WaterMarkLogo(m_AllImagesBuf)

                End If
            Catch exc2 As Exception

            End Try
        End If

        succeed = m_Writer.WriteOneFrame(m_AllImagesBuf, m_AllImagesBufSize, 0, curCaptureTime, True, m_FrameIndex, 0)


        Return succeed
    End Function

#Region "Public procedures"

    ''' <summary>
    ''' Starts the loader and clip threads as background threads, so they do not keep the process
    ''' alive. A thread is started only if its field is Nothing; each thread clears its own field
    ''' when it finishes. Poll Progress for status and call Close when done.
    ''' </summary>
    Public Sub HandleClip()
        m_Progress = 0
        m_bGo = True
        If m_ThreadLoadFrames Is Nothing Then
            m_ThreadLoadFrames = New System.Threading.Thread(AddressOf LoadData)
            m_ThreadLoadFrames.IsBackground = True
            m_ThreadLoadFrames.Start()
        End If

        If m_ThreadGenerateClip Is Nothing Then
            m_ThreadGenerateClip = New System.Threading.Thread(AddressOf ProcessImages)
            m_ThreadGenerateClip.IsBackground = True
            m_ThreadGenerateClip.Start()
        End If


    End Sub
#End Region

End Class
