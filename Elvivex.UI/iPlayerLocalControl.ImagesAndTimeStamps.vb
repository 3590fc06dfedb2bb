' Handles dragging the clip-end arrow on the seek bar, stepping through a list of files, and
' grabbing the current video frame as a BMP bitmap, a raw RGB24 buffer or JPEG bytes. Frames come
' from either the WMV core or the AVI core. Each grab method first turns the m_MediaSeek position
' into a frame index stored in the shared m_CurFrameIndex, then asks that core for the frame.
' Zoom, crop and save features are built on these grab methods, and a time stamp can be drawn into
' an RGB24 buffer from per-frame millisecond offsets. The rest sets hover and press images on the
' buttons and builds the thumbnail strip.
Imports System.IO
Imports System.Drawing.Imaging
Imports Elvivex.LIB
Imports Elvivex.LIB.VI
Imports System.Runtime.InteropServices
Imports Elvivex.RES

Partial Public Class iPlayerLocalControl
    Inherits System.Windows.Forms.UserControl

#Region "Methods"

    ''' <summary>
    ''' Acts only while m_bStopDown is set. It moves the stop arrow, sets tbSeek.StopPos, and turns
    ''' the arrow's position into a frame count and then into a seek-bar value. For example, with
    ''' tbSeek.Left 10, tbSeek.Width 410 and both arrows 10 wide, the usable span is 20 to 410, so
    ''' an arrow at 215 covers (215-20)/390, half of the frames.
    ''' </summary>
    Private Sub picStopArrow_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStopArrow.MouseMove
        Dim NewLocation As Integer, StartLeftBoundary As Integer, EndLeftBoundary As Integer
        Dim LowestBoundary As Integer, HighestBoundary As Integer
        Try
            ' Cursor X in controlPanel client coordinates, which is the space the arrow and tbSeek
            ' positions are compared in below.
            NewLocation = controlPanel.PointToClient(Cursor.Position).X
            If m_bStopDown Then
                ' Clamps on the right so the arrow's left edge never goes past the seek bar's end
                ' minus the arrow's width, keeping the whole arrow over the bar.
                If NewLocation > tbSeek.Left + tbSeek.Width - picStopArrow.Width Then
                    NewLocation = tbSeek.Left + tbSeek.Width - picStopArrow.Width
                End If

                ' A position left of the start arrow's right edge is ignored rather than clamped,
                ' so the stop arrow stays where it last was.
                If NewLocation < picStartArrow.Left + picStartArrow.Width Then
                    Exit Sub
                End If
                If NewLocation > MAX_VALUE Then
                    NewLocation = MAX_VALUE
                End If
                If NewLocation < tbSeek.StartPos Then
                    NewLocation = tbSeek.StartPos + 10 'don't allow to bypass two arrows
                End If
                tbSeek.StopPos = NewLocation
                picStopArrow.Location = New Point(NewLocation, CLIP_ARROW_Y)
                StartLeftBoundary = tbSeek.Left + picStartArrow.Width
                EndLeftBoundary = tbSeek.Left + tbSeek.Width - picStopArrow.Width

                LowestBoundary = Math.Max(picStartArrow.Left + picStartArrow.Width, StartLeftBoundary)
                HighestBoundary = Math.Min(picStopArrow.Left, EndLeftBoundary)

                ' HighestBoundary uses the arrow's new Left from the line above. Math.Max(1, ...)
                ' keeps the divisor positive when the bar is too narrow. With 1000 frames and the
                ' example in the method comment, this gives 1000*195/390 = 500.
                m_ClipTrackBarValue = CInt(m_TotalNumFrames * (HighestBoundary - StartLeftBoundary) / Math.Max(1, EndLeftBoundary - StartLeftBoundary))

                ' Maps the frame count back into tbSeek's Minimum..Maximum range; 500 of 1000
                ' frames on a 0..200 bar gives 100. Negative counts are treated as 0, and any
                ' exception here ends the handler silently in the empty Catch.
                tbSeek.Value = tbSeek.Minimum + CInt(CSng(tbSeek.Maximum - tbSeek.Minimum) * CSng(Math.Max(0, m_ClipTrackBarValue)) / m_TotalNumFrames)
                ' Runs the shared seek routine with the tbSeek.Value just set.
                TrackBarSeekingProcess()

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the flag makes later MouseMove events on the stop arrow do nothing until it is set
    ''' again.
    ''' </summary>
    Private Sub picStopArrow_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStopArrow.MouseUp
        Try
            m_bStopDown = False
            picStopArrow.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hides both arrows, parks them at MIN_VALUE and MAX_VALUE, and resets tbSeek's clip range to
    ''' the same bounds so the arrows and StartPos/StopPos stay in step.
    ''' </summary>
    Private Sub Reset_picArrows()
        picStartArrow.Left = MIN_VALUE
        picStartArrow.Visible = False
        picStartArrow.Refresh()
        picStopArrow.Left = MAX_VALUE
        picStopArrow.Visible = False
        picStopArrow.Refresh()
        tbSeek.StartPos = MIN_VALUE
        tbSeek.StopPos = MAX_VALUE
    End Sub


    ''' <summary>
    ''' Fixes the control's position and records the normal play-panel size. It also records the
    ''' height the rest of the control takes, e.g. a 600-high control with a 480-high panel reserves
    ''' 120.
    ''' </summary>
    Private Sub realPlayer()
        Me.Left = 216
        Me.Top = 80
        m_NormalDisplayWidth = PlayPanel.Width
        m_NormalDisplayHeight = PlayPanel.Height
        m_FormHeightReserved = Me.Height - m_NormalDisplayHeight

    End Sub

    ''' <summary>
    ''' Needs an index from 1 to Count-1. The index is decremented before the file is opened, so if
    ''' opening throws, the index still points at the new entry and FileNameChanged is not raised.
    ''' </summary>
    Public Sub picPreviousFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPreviousFile.Click
        If (m_CurFileNodeIndex <= 0) Then
            Return
        End If
        If m_CurFileNodeIndex >= m_FileNodesArray.Count Then
            Return
        End If
        m_CurFileNodeIndex -= 1
        Try
            ' Entries must be FileInfo objects; any other type makes CType throw, and the empty
            ' Catch swallows it.
            Dim finfo As FileInfo = CType(m_FileNodesArray(m_CurFileNodeIndex), FileInfo)
            OpenMediaFile(finfo.FullName, -1, -1)
            RaiseEvent FileNameChanged(finfo.FullName)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Needs an index from 0 to Count-2, so the last file has no successor and a negative index
    ''' means no list position is set. As in the previous-file handler, the index moves before the
    ''' open is attempted.
    ''' </summary>
    Public Sub picNextFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNextFile.Click
        If (m_CurFileNodeIndex < 0) Then
            Return
        End If
        If m_CurFileNodeIndex >= m_FileNodesArray.Count - 1 Then
            Return
        End If
        ' Try to open the next file in the list.
        m_CurFileNodeIndex += 1
        Try
            Dim finfo As FileInfo = CType(m_FileNodesArray(m_CurFileNodeIndex), FileInfo)
            OpenMediaFile(finfo.FullName, -1, -1)
            RaiseEvent FileNameChanged(finfo.FullName)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shown modeless with Show, so a new About window opens on each click.
    ''' </summary>
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim AboutWin As New AboutDialog
        AboutWin.Show()
    End Sub

    ' Get Current Image as a bitmap 
    Public Sub GetCurrentImageInBmp(ByRef CurGrabImage As Bitmap)
        ' The result stays Nothing unless every step succeeds. The WMV path needs fast seek mode
        ' and m_wmvcore, and exits in the Init state. The other path needs m_AviCore and
        ' m_MediaSeek. Unlike the RGB24 and JPEG variants, exceptions here are rethrown to the
        ' caller.
        CurGrabImage = Nothing
        Try
            Dim hr As Integer, bCompleted As Boolean
            Dim pCurGrabImage As IntPtr, CurGrabImageSize As Integer
            If m_isWmvFile Then
                If (Not m_isFastWmvSeekModeReady OrElse (m_wmvcore Is Nothing)) Then
                    Exit Sub
                End If

                'Only if the video is in a paused stated, can the current image be grabbed by VW.
                If m_CurPlayState = PlayState.Init Then
                    Exit Sub
                ElseIf m_CurPlayState = PlayState.Paused Or m_CurPlayState = PlayState.Running Or m_CurPlayState = PlayState.Stopped Then
                    If m_MediaSeek Is Nothing Then
                        Exit Sub
                    End If
                    Dim lCurPos As Long, lStopPos As Long
                    hr = m_MediaSeek.GetPositions(lCurPos, lStopPos)
                    ' The WMV core turns the seek position, divided by 10000, into its own frame
                    ' index; a position of 50,000,000 is passed as 5000.
                    m_CurFrameIndex = m_wmvcore.CurFrameIndex(lCurPos / 10000)

                End If

                If Not m_wmvcore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.BMP, pCurGrabImage, CurGrabImageSize, bCompleted) Then
                    Exit Sub
                End If

            Else
                If m_AviCore Is Nothing Then
                    Exit Sub
                End If

                If m_MediaSeek Is Nothing Then
                    Exit Sub
                End If
                Dim lCurPos As Long, lStopPos As Long
                hr = m_MediaSeek.GetPositions(lCurPos, lStopPos)
                ' The frame index is proportional to the position within the stop position,
                ' clamped to 0..frames-1. With 300 frames, position 50 and stop 200,
                ' floor(300*50/200) = 75; when position equals stop, 300 is clamped to 299.
                m_CurFrameIndex = Math.Max(0, Math.Min(m_TotalNumFrames - 1, Math.Floor(m_TotalNumFrames * lCurPos / lStopPos)))

                Dim pCurImage As IntPtr, CurImageSize As Integer
                ' A JPG request for the same index, searching toward the next key frame, must
                ' succeed before the BMP request below; the buffer it returns is not used.
                If Not m_AviCore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.JPG, pCurImage, CurImageSize, bCompleted, , VideoCoreBase.SearchDirection.NextKeyFrame, , , True) Then
                    Exit Sub
                End If

                If Not m_AviCore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.BMP, pCurGrabImage, CurGrabImageSize, bCompleted, , , , , True) Then
                    Exit Sub
                End If

            End If

            ' The native bytes are copied into a managed array and decoded as a bitmap. The
            ' MemoryStream is left open because a GDI+ Bitmap built from a stream needs that
            ' stream for its lifetime.
            If pCurGrabImage <> IntPtr.Zero AndAlso CurGrabImageSize > 0 Then
                Dim buf(CurGrabImageSize - 1) As Byte
                Marshal.Copy(pCurGrabImage, buf, 0, CurGrabImageSize)
                Dim ms As MemoryStream = New MemoryStream(buf)
                Dim bm As Bitmap = New Bitmap(ms)
                CurGrabImage = bm
            End If
        Catch ex As Exception
            ' Passes the failure up; ZoomPartialImage catches it and clears its result.
            Throw ex
        End Try

    End Sub


    Public Sub GetCurrentImageInRGB24(ByRef CurGrabImageAddr As IntPtr, ByRef CurGrabImageSize As Integer, ByRef RealImageWidth As Integer, ByRef RealImageHeight As Integer)
        ' Returns the core's own pointer rather than a copy, plus its size. RealImageWidth and
        ' RealImageHeight are written only for AVI-core sources in the IP format, so callers must
        ' preset them, as ZoomCurrentImage does. Errors are swallowed and leave the pointer at
        ' IntPtr.Zero.
        CurGrabImageAddr = IntPtr.Zero
        CurGrabImageSize = 0
        Try
            Dim hr As Integer, bCompleted As Boolean
            Dim pCurGrabImage As IntPtr, CurGrabImageSize2 As Integer
            If m_isWmvFile Then
                If (Not m_isFastWmvSeekModeReady OrElse (m_wmvcore Is Nothing)) Then
                    Exit Sub
                End If

                'Only if the video is in a paused stated, can the current image be grabbed by VW.
                If m_CurPlayState = PlayState.Init Then
                    Exit Sub
                ElseIf m_CurPlayState = PlayState.Paused Or m_CurPlayState = PlayState.Running Or m_CurPlayState = PlayState.Stopped Then
                    If m_MediaSeek Is Nothing Then
                        Exit Sub
                    End If
                    Dim lCurPos As Long, lStopPos As Long
                    hr = m_MediaSeek.GetPositions(lCurPos, lStopPos)
                    ' Same position-to-frame mapping as in the bitmap grab.
                    m_CurFrameIndex = m_wmvcore.CurFrameIndex(lCurPos / 10000)

                End If

                If Not m_wmvcore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.RGB24, pCurGrabImage, CurGrabImageSize2, bCompleted) Then
                    Exit Sub
                End If

            Else
                If m_AviCore Is Nothing Then
                    Exit Sub
                End If

                If m_MediaSeek Is Nothing Then
                    Exit Sub
                End If
                Dim lCurPos As Long, lStopPos As Long
                hr = m_MediaSeek.GetPositions(lCurPos, lStopPos)
                ' Same proportional frame index as in the bitmap grab: e.g. 300 frames at 50 of
                ' 200 gives frame 75.
                m_CurFrameIndex = Math.Max(0, Math.Min(m_TotalNumFrames - 1, Math.Floor(m_TotalNumFrames * lCurPos / lStopPos)))
                Dim pCurImage As IntPtr, CurImageSize As Integer

                ' As in the bitmap grab, a successful next-key-frame JPG request at this index is
                ' required before the RGB24 request.
                If Not m_AviCore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.JPG, pCurImage, CurImageSize, bCompleted, , VideoCoreBase.SearchDirection.NextKeyFrame, , , True) Then
                    Exit Sub
                End If

                If Not m_AviCore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.RGB24, pCurGrabImage, CurGrabImageSize2, bCompleted) Then
                    Exit Sub
                End If

            End If

            If pCurGrabImage <> IntPtr.Zero AndAlso CurGrabImageSize2 > 0 Then
                CurGrabImageAddr = pCurGrabImage
                CurGrabImageSize = CurGrabImageSize2

                If Not m_isWmvFile Then
                    ' For IP-format sources the true resolution is read from the JPEG header of
                    ' the same frame, since the RGB24 buffer carries no size.
                    If m_AviCore.SrcVideoFileFormat = VITypes.FileFormat.IP Then
                        'Parse Real Frame Resolution
                        Dim pRealImageWidth As IntPtr, RealImageWidthSize As Integer
                        If m_AviCore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.JPG, pRealImageWidth, RealImageWidthSize, bCompleted, , , , , True) Then
                            ' Copies at most 1000 bytes for the header parse, and fewer when the
                            ' frame is smaller; a 250-byte frame gives a 250-byte buffer.
                            Dim TmpBuf(Math.Min(1000, RealImageWidthSize) - 1) As Byte
                            System.Runtime.InteropServices.Marshal.Copy(pRealImageWidth, TmpBuf, 0, TmpBuf.Length)
                            VI.ReadJPEGResolution(TmpBuf, 0, RealImageWidth, RealImageHeight)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ' Get Current Image as an jpeg byte array. 
    Public Sub GetCurrentImageInJpeg(ByRef CurGrabImage As Byte(), ByRef RealImageWidth As Integer, ByRef RealImageHeight As Integer)
        ' The result is a managed copy of the JPEG bytes, or Nothing if any step fails. Failures
        ' are swallowed rather than rethrown, so callers can only check for Nothing.
        CurGrabImage = Nothing
        Try
            Dim hr As Integer, bCompleted As Boolean
            Dim pCurGrabImage As IntPtr, CurGrabImageSize As Integer
            If m_isWmvFile Then
                If (Not m_isFastWmvSeekModeReady OrElse (m_wmvcore Is Nothing)) Then
                    Exit Sub
                End If

                'Only if the video is in a paused stated, can the current image be grabbed by VW.
                If m_CurPlayState = PlayState.Init Then
                    Exit Sub
                ElseIf m_CurPlayState = PlayState.Paused Or m_CurPlayState = PlayState.Running Or m_CurPlayState = PlayState.Stopped Then
                    If m_MediaSeek Is Nothing Then
                        Exit Sub
                    End If
                    Dim lCurPos As Long, lStopPos As Long
                    hr = m_MediaSeek.GetPositions(lCurPos, lStopPos)
                    ' Same position-to-frame mapping as in the other grab methods.
                    m_CurFrameIndex = m_wmvcore.CurFrameIndex(lCurPos / 10000)

                End If

                If Not m_wmvcore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.JPEG, pCurGrabImage, CurGrabImageSize, bCompleted) Then
                    Exit Sub
                End If

            Else
                If m_AviCore Is Nothing Then
                    Exit Sub
                End If

                If m_MediaSeek Is Nothing Then
                    Exit Sub
                End If
                Dim lCurPos As Long, lStopPos As Long
                hr = m_MediaSeek.GetPositions(lCurPos, lStopPos)
                m_CurFrameIndex = Math.Max(0, Math.Min(m_TotalNumFrames - 1, Math.Floor(m_TotalNumFrames * lCurPos / lStopPos)))

                Dim pCurImage As IntPtr, CurImageSize As Integer
                ' As in the other grab methods, the next-key-frame JPG request must succeed first;
                ' its output is discarded.
                If Not m_AviCore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.JPG, pCurImage, CurImageSize, bCompleted, , VideoCoreBase.SearchDirection.NextKeyFrame, , , True) Then
                    Exit Sub
                End If

                If Not m_AviCore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.JPEG, pCurGrabImage, CurGrabImageSize, bCompleted, , , , , True) Then
                    Exit Sub
                End If

            End If

            If pCurGrabImage <> IntPtr.Zero AndAlso CurGrabImageSize > 0 Then
                ' ReDim allocates the exact size, so the array length equals the frame's byte
                ' count.
                ReDim CurGrabImage(CurGrabImageSize - 1)
                Marshal.Copy(pCurGrabImage, CurGrabImage, 0, CurGrabImageSize)
                If Not m_isWmvFile Then
                    If m_AviCore.SrcVideoFileFormat = VITypes.FileFormat.IP Then
                        VI.ReadJPEGResolution(CurGrabImage, 0, RealImageWidth, RealImageHeight) 'read jpeg frame's header one more time. 
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Copies the stamp bitmap's raw rows into an RGB24 buffer whose rows are ImageWidth*3 bytes,
    ''' right-aligned in the buffer's first rows. It copies from the stamp's last row upward, so in
    ''' a bottom-up buffer the stamp shows upright at the bottom right. The stamp's stride must not
    ''' exceed one image row.
    ''' </summary>
    Private Function BurnTimeStamp_RGB24(ByVal ImageAddr As IntPtr, ByVal sTimestamp As Bitmap, ByVal ImageWidth As Integer) As Boolean
        Dim b As BitmapData = Nothing, h As Integer, w As Integer, PixelSize As Integer, ImageRow As Integer
        h = sTimestamp.Height
        w = sTimestamp.Width
        PixelSize = 3
        Try
            'if the image is stored top down, then the image data in each row is reversed. 
            b = sTimestamp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, sTimestamp.PixelFormat)

            Dim RowSize As Integer, SrcRow As IntPtr, DestRow As IntPtr
            RowSize = b.Stride
            ' Example: ImageWidth 640 gives 1920-byte rows. A 200-pixel 24-bit stamp has a
            ' 600-byte stride, so copying starts at byte 1320 and row i lands at 1320 + i*1920.
            ImageRow = ImageWidth * PixelSize
            ' Starts at the stamp's bottom row and moves up one stride per step while the
            ' destination moves down one image row.
            SrcRow = New IntPtr(b.Scan0.ToInt64() + (h - 1) * RowSize)
            DestRow = New IntPtr(ImageAddr.ToInt64() + ImageRow - RowSize)
            Dim i As Integer
            For i = 0 To h - 1
                ' Whole stride bytes are copied, so the stamp's pixel layout is written into the
                ' image unchanged.
                VI.CopyMemory(DestRow, SrcRow, RowSize)
                DestRow = New IntPtr(DestRow.ToInt64() + ImageRow)
                SrcRow = New IntPtr(SrcRow.ToInt64() - RowSize)
            Next i
            Return True
        Catch ex As Exception
            Return False
        Finally
            sTimestamp.UnlockBits(b)
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing for an index outside 0..frames-1, when no offset table is loaded, or when
    ''' reading the table fails. The table holds one Int32 per entry, and frame i reads the entry at
    ''' byte (i+1)*4. Frame 0 uses m_CurFileStartTime directly.
    ''' </summary>
    Private Function GetTimestamp(ByVal FrmIdx As Integer) As String
        If FrmIdx < 0 OrElse FrmIdx >= m_TotalNumFrames OrElse m_CurFileTimeOffsets Is Nothing Then
            Return Nothing
        End If
        Dim strTimestamp As String, timeoffset As Int32 = 0, dt As DateTime
        Try
            If 0 = FrmIdx Then
                dt = m_CurFileStartTime
            Else
                ' Example: FrmIdx 2 reads bytes 12..15; an offset of 1500 gives the start time
                ' plus 1.5 seconds.
                timeoffset = BitConverter.ToInt32(m_CurFileTimeOffsets, (FrmIdx + 1) * 4)
                dt = m_CurFileStartTime.AddMilliseconds(timeoffset)
            End If
            'if the time calculated is not on the same day as the first image, take it's previous frame's time stamps.
            If dt.Day <> m_CurFileStartTime.Day Then
                ' Uses the entry after this frame's entry, minus one frame period. At 25 frames
                ' per second this subtracts 40 ms from the offset stored at (FrmIdx+2)*4.
                dt = m_CurFileStartTime.AddMilliseconds(-1000 / m_FrameRate + BitConverter.ToInt32(m_CurFileTimeOffsets, (FrmIdx + 2) * 4))
            End If
            ' Milliseconds follow a colon, e.g. 03/14/2021 09:05:07:250.
            strTimestamp = dt.ToString("MM/dd/yyyy HH:mm:ss:fff")
            Return strTimestamp

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reuses m_TimeBackground as a scratch image: it is cleared to black, the stamp is drawn in
    ''' white at its top-left, and the result is burned into the buffer. When no time stamp exists,
    ''' no Return runs and the Function yields its default, False.
    ''' </summary>
    Private Function AddTimeStamp(ByVal ImageAddr As IntPtr, ByVal ImageWidth As Integer, ByVal FrmIdx As Integer) As Boolean
        Dim g2 As Graphics = Graphics.FromImage(m_TimeBackground)
        Try
            Dim strNewTimestamp As String
            strNewTimestamp = GetTimestamp(FrmIdx)
            If Not strNewTimestamp Is Nothing Then
                g2.FillRectangle(m_BlackBrush, New Rectangle(0, 0, m_TimeBackground.Width, m_TimeBackground.Height))
                g2.DrawString(strNewTimestamp, m_Font, m_WhiteBrush, 0.0F, 0.0F) 'add current time stamp to m_TimeBackground
                If Not BurnTimeStamp_RGB24(ImageAddr, m_TimeBackground, ImageWidth) Then
                    Return False
                End If
                Return True
            End If

        Catch ex As Exception
            Return False
        Finally
            ' Only the Graphics is disposed; m_TimeBackground stays for later frames.
            g2.Dispose()
        End Try

    End Function

    ' Display the time in the status bar without writing timestamp on top of the current image. 
    Private Function DisplayTimeStamp(ByVal FrmIdx As Integer) As Boolean
        ' The label is left unchanged when time stamps are off or none exists for the frame. No
        ' value is ever assigned, so callers always receive False.
        If (m_bShowTimeStamp = True) Then
            ' Get the current Time Stamp
            Dim CurTimeStamp As String = GetTimestamp(FrmIdx)
            If Not CurTimeStamp Is Nothing Then
                lblCurrentTime.Text = CurTimeStamp
            End If
        End If
    End Function


    ' Get only the part of the image in the rectangle. 
    Private Sub ZoomPartialImage(ByRef CurGrabImage As Bitmap)
        ' Grabs the current frame and crops it to the first entry in m_Rectangles, scaled from
        ' PlayPanel coordinates to image pixels. With no rectangles the whole frame is returned. A
        ' grab failure clears the result; an empty result shows a message.
        If m_Rectangles Is Nothing Then
            MessageBox.Show(My.Resources.ErrorNoRectangle, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim bmp As Bitmap = Nothing
        Dim destRect As Rectangle = New Rectangle()

        Dim bmData As BitmapData = Nothing

        Try

            GetCurrentImageInBmp(CurGrabImage)
            If Not CurGrabImage Is Nothing Then
                If (m_Rectangles.Count > 0) Then
                    Dim oriRects As Rectangle
                    If (m_Rectangles.Item(0) Is Nothing) Then
                        oriRects = Nothing
                    Else
                        oriRects = m_Rectangles.Item(0)
                    End If
                    ' Example: a 400x300 panel and an 800x600 frame map a rectangle
                    ' (100,50,200,150) to (200,100,400,300).
                    destRect = New Rectangle(oriRects.Left / PlayPanel.Width * CurGrabImage.Width, oriRects.Top / PlayPanel.Height * CurGrabImage.Height, oriRects.Width / PlayPanel.Width * CurGrabImage.Width, oriRects.Height / PlayPanel.Height * CurGrabImage.Height)

                    Try
                        ' Locks the region as 24-bit pixels. The wrapper bitmap points into the
                        ' locked memory, so the copy must be made before UnlockBits in Finally
                        ' releases it.
                        bmData = CurGrabImage.LockBits(destRect, ImageLockMode.[ReadOnly], PixelFormat.Format24bppRgb)
                        Using wrapBmp As New System.Drawing.Bitmap(destRect.Width, destRect.Height, bmData.Stride, PixelFormat.Format24bppRgb, bmData.Scan0)
                            ' Constructing a Bitmap from an Image copies its pixels, so bmp
                            ' remains valid after the wrapper is disposed.
                            bmp = New System.Drawing.Bitmap(wrapBmp)
                        End Using
                    Catch exp1 As Exception
                    Finally
                        CurGrabImage.UnlockBits(bmData)
                    End Try
                Else
                    ' No rectangles selected, so the full frame is used as is.
                    bmp = CurGrabImage
                End If
            End If
        Catch ex As Exception
            CurGrabImage = Nothing
            Exit Sub
        End Try
        ' If the crop failed, CurGrabImage keeps the uncropped frame from the grab, and the
        ' message is shown.
        If bmp Is Nothing Then
            MessageBox.Show(My.Resources.ErrorNoImage, My.Resources.iPlayer)
        Else
            CurGrabImage = bmp
        End If
    End Sub

    Private Sub picZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picZoom.Click
        ZoomCurrentImage()
    End Sub

    Public Sub ZoomCurrentImage()
        ' w and h start at the nominal size because the RGB24 grab overwrites them only for
        ' IP-format sources.
        Dim buf As IntPtr, bufsize As Integer, w As Integer = m_Width, h As Integer = m_Height

        Try
            GetCurrentImageInRGB24(buf, bufsize, w, h)
            If buf <> IntPtr.Zero AndAlso bufsize > 0 Then
                ' The zoom window receives both the real frame size and the nominal m_Width and
                ' m_Height.
                Dim cf As New ObjectZoom(w, h, buf, bufsize, m_Width, m_Height, True, False, False)
                cf.Show()
            End If
        Catch ex As Exception
        End Try

    End Sub


    Private Sub mnuZoomTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomTool.Click
        ZoomCurrentImage()
    End Sub

    Public Sub SaveCurrentImage()
        ' The JPEG grab swallows its own errors, so a failed grab just leaves bufjpeg Nothing and
        ' no dialog appears. This Catch reports only dialog and save failures.
        Dim bufjpeg As Byte() = Nothing, w As Integer = m_Width, h As Integer = m_Height
        Try
            'Save Current Image into jpeg image
            GetCurrentImageInJpeg(bufjpeg, w, h)
            If Not bufjpeg Is Nothing Then
                Dim dg As New SaveFileDialog
                dg.Filter = "Jpeg files (*.jpg)|*.jpg"
                dg.FilterIndex = 1
                dg.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                If dg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    VI.SaveToJPEG(bufjpeg, dg.FileName)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each button swaps among three images: one on hover, one on leave and one on press.
    ''' </summary>
    Private Sub picStop_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picStop.MouseEnter
        picStop.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Stop1)
    End Sub

    Private Sub picStop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picStop.MouseLeave
        picStop.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Stop0)
    End Sub

    Private Sub picStop_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStop.MouseDown
        picStop.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Stop2)
    End Sub

    Private Sub picgo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picgo.MouseEnter
        picgo.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Play1)
    End Sub

    Private Sub picgo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picgo.MouseLeave
        picgo.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Play0)
    End Sub

    Private Sub picgo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picgo.MouseDown
        picgo.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Play2)
    End Sub


    ''' <summary>
    ''' The numbered icons come in threes per button: for fast forward, Icon12 is normal, Icon13 is
    ''' hover and Icon14 is pressed.
    ''' </summary>
    Private Sub picFastForward_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picFastForward.MouseDown
        picFastForward.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon14)
    End Sub

    Private Sub picFastForward_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFastForward.MouseEnter
        picFastForward.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon13)
    End Sub

    Private Sub picFastForward_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFastForward.MouseLeave
        picFastForward.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon12)
    End Sub

    Private Sub picNextFrame_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picNextFrame.MouseDown
        picNextFrame.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon11)
    End Sub

    Private Sub picNextFrame_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picNextFrame.MouseEnter
        picNextFrame.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon10)
    End Sub

    Private Sub picNextFrame_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picNextFrame.MouseLeave
        picNextFrame.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon9)
    End Sub

    Private Sub picPreviousFrame_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPreviousFrame.MouseDown
        picPreviousFrame.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon8)
    End Sub

    Private Sub picPreviousFrame_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreviousFrame.MouseEnter
        picPreviousFrame.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon7)
    End Sub

    Private Sub picPreviousFrame_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreviousFrame.MouseLeave
        picPreviousFrame.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon6)
    End Sub

    Private Sub PicReverse_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicReverse.MouseDown
        PicReverse.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon5)
    End Sub

    Private Sub PicReverse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicReverse.MouseEnter
        PicReverse.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon4)
    End Sub

    Private Sub PicReverse_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicReverse.MouseLeave
        PicReverse.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Icon3)
    End Sub


    Private Sub picZoom_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picZoom.MouseDown
        picZoom.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ObjectZoom_Down)
    End Sub

    Private Sub picZoom_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picZoom.MouseEnter
        picZoom.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ObjectZoom_Over)
    End Sub

    Private Sub picZoom_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picZoom.MouseLeave
        picZoom.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ObjectZoom)
    End Sub

    ''' <summary>
    ''' Clears the thumbnail list and the shown range, and marks thumbnails as not loaded so they
    ''' are loaded again. The picture boxes created by InitThumbNailPanel are left in place.
    ''' </summary>
    Private Sub ResetThumbNail()
        m_CurShownThumbNailStart = 0
        m_CurShownThumbNailEnd = 0
        m_ThumbNailArrayList.Clear()
        m_isThumbNailsLoaded = False
    End Sub

    ''' <summary>
    ''' Builds six stretch-mode picture boxes between the previous and next buttons, once per
    ''' control. All of them share OnSelectThumbNailPicBox for clicks and are kept in
    ''' m_ThumbNailPanelArrayList.
    ''' </summary>
    Private Sub InitThumbNailPanel()
        'if the panel is initialized, do not do it again.
        If m_ThumbNailPanelInit Then
            Return
        End If
        m_ValidThumbNailPanelWidth = ThumbNailPanel.Width - ThumbNailPrevBtn.Width - ThumbNailNextBtn.Width - 10
        m_ValidThumbNailPanelHeight = ThumbNailPanel.Height - 10

        Dim ThumbNailWidth As Integer, StartX As Integer, StartY As Integer, curX As Integer, ThumbNailHeight As Integer, i As Integer, NewPicBox As PictureBox
        ' The 25 accounts for five 5-pixel gaps between six boxes. A 400-wide panel with 20-wide
        ' buttons leaves 350, and (350-25)/6 = 54.17 is stored as 54.
        ThumbNailWidth = (m_ValidThumbNailPanelWidth - 25) / 6
        ThumbNailHeight = m_ValidThumbNailPanelHeight
        StartX = ThumbNailPrevBtn.Width + 5
        StartY = 5

        Try
            For i = 0 To 5
                NewPicBox = New PictureBox()
                ' The index in the name is what tells the six boxes apart, since they share one
                ' click handler.
                NewPicBox.Name = "ThumbNailPicBox_" & i
                AddHandler NewPicBox.Click, AddressOf OnSelectThumbNailPicBox
                ThumbNailPanel.Controls.Add(NewPicBox)
                NewPicBox.BorderStyle = BorderStyle.FixedSingle
                ' Boxes start 5 pixels after the previous button and step by width plus 5; with
                ' the example above they sit at 25, 84, 143 and so on.
                curX = StartX + i * (ThumbNailWidth + 5)
                NewPicBox.Width = ThumbNailWidth
                NewPicBox.Height = ThumbNailHeight
                NewPicBox.Location = New Point(curX, StartY)
                NewPicBox.SizeMode = PictureBoxSizeMode.StretchImage
                m_ThumbNailPanelArrayList.Add(NewPicBox)
            Next
            ' Set only after all six boxes are added; it stops later calls from building the strip
            ' again.
            m_ThumbNailPanelInit = True
        Catch ex As Exception
        End Try


    End Sub


#End Region

End Class
