' Clip selection, previous/next file navigation, current-frame capture, timestamp text and
' burning, zoom and save of the current frame, and thumbnail panel setup for the media player
' control. Two arrow picture boxes are dragged over MediaTrackBar: MouseDown sets a drag flag,
' MouseMove maps the arrow position to a trackbar value and seeks, and MouseUp sends the result to
' m_GenLPlayer through SetClipStart or SetClipEnd. BTN_Clip then reads the trackbar StartPos and
' StopPos to build the clip dialog. Every frame grab reads the player's displayed frame index and
' asks m_VICore for that frame in BMP, DIB or JPEG form, and zoom and save build on these grabs.
' m_CurPlayState is kept in step with each PausePlay call so the other handlers see the player's
' real state.
Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Imports Elvivex.LIB

Partial Public Class VIMediaPlayerLocalControl
    Inherits System.Windows.Forms.UserControl

    ' Clip frames
    Public Sub BTN_Clip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Clip.Click

        ' Called before any check, so the play/pause button is toggled even when no player is
        ' loaded or playback is stopped.
        BTN_PlayPause_Toggle(False)

        ' The button is enabled again only after ShowDialog returns, so it stays unavailable while
        ' the modal clip dialog is open.
        BTN_Clip.Enabled = False
        If m_GenLPlayer Is Nothing Then
            Return
        End If

        If m_CurPlayState = PlayState.Stopped Then
            Return
        End If

        ' Issue Pause before doing the CUT
        m_GenLPlayer.PausePlay()
        ' Kept in step with the PausePlay call so the other handlers treat the player as paused
        ' while the clip dialog is open.
        m_CurPlayState = PlayState.Paused

        ' An earlier clip dialog is closed and released before a new one is made. Errors from
        ' Close are swallowed, and Finally clears the field in every case.
        Try
            If (Not m_fClip Is Nothing) Then
                m_fClip.Close()
            End If
        Catch Exp As Exception
        Finally
            m_fClip = Nothing
        End Try

        ' These values are in trackbar units, which the arrow handlers set as a share of
        ' m_TotalNumFrames, whatever the variable names say.
        Dim m_ClipStartSec As Integer = MediaTrackBar.StartPos
        Dim m_ClipStopSec As Integer = MediaTrackBar.StopPos

        Dim m_bAudioClip As Boolean = True

        ' The extension is the text after the last dot, lowercased, so "clip.AVI" gives "avi". If
        ' there is no dot, LastIndexOf returns -1 and the whole path is compared instead.
        If Not m_CurFile Is Nothing AndAlso m_CurFile.Length > 5 Then
            Dim sFileExt As String = m_CurFile.Substring(m_CurFile.LastIndexOf(".") + 1).ToLower
            ' Force the clip stop to be after its start
            If sFileExt = "avi" OrElse sFileExt = "vida" Then
                Dim StartMsec As Long = m_ClipStartSec
                Dim StopMsec As Long = m_ClipStopSec
                ' Only avi and vida files get this: a start and stop both at 120 become 120 and
                ' 121, so the range is never empty or reversed.
                If StopMsec <= StartMsec Then StopMsec = StartMsec + 1
                m_ClipStopSec = CInt(StopMsec)
            End If

            ' The clip always takes audio and the Center panorama type, and it gets the current
            ' file's time offset table. ShowDialog blocks until the user closes the clip window.
            m_fClip = New GeneralMediaClip(m_CurFile, m_ClipStartSec, m_ClipStopSec, m_bAudioClip, False, Nothing, Nothing, Nothing, m_CurFileTimeOffsets, IPCType.PanoramaCameraType.Center, Nothing, Nothing)
            m_fClip.ShowDialog()
        End If

        BTN_Clip.Enabled = True
    End Sub

    ''' <summary>
    ''' The throttle time is reset here, so the first repaint happens only on a move more than 100
    ''' ms after the press.
    ''' </summary>
    Private Sub picStartArrow_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStartArrow.MouseDown

        m_bStartDown = True

        m_PrevClipArrowUpdateTime = DateTime.Now
    End Sub

    Private Sub picStartArrow_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStartArrow.MouseMove

        Try

            ' The cursor is converted to controlPanel client coordinates, so it can be compared
            ' with the Left and Right values of the trackbar and arrows.
            Dim nCurTrackbarXPos As Integer = controlPanel.PointToClient(Cursor.Position).X

            ' Reset before the drag check, so it stays -1 when the mouse moves over the arrow
            ' without the button held.
            m_ClipTrackBarValue = -1

            If m_bStartDown Then

                ' The X position is clamped in order: not left of the trackbar, at least one arrow
                ' width left of the stop arrow's Left, and not past the trackbar's Right. With the
                ' stop arrow at Left 400 and Width 12, the start arrow can go no further than 387.
                If nCurTrackbarXPos < MediaTrackBar.Left Then
                    nCurTrackbarXPos = MediaTrackBar.Left
                End If
                If nCurTrackbarXPos >= (picStopArrow.Left - picStopArrow.Width) Then
                    nCurTrackbarXPos = (picStopArrow.Left - picStopArrow.Width - 1)
                End If
                If nCurTrackbarXPos >= MediaTrackBar.Right Then
                    nCurTrackbarXPos = MediaTrackBar.Right
                End If

                Dim curUpdateTime As DateTime = DateTime.Now

                ' Moving and repainting the arrow happen at most once every 100 ms. The value
                ' below is still worked out on each move, from wherever the arrow last stopped.
                If curUpdateTime.Subtract(m_PrevClipArrowUpdateTime).TotalMilliseconds > 100 Then
                    picStartArrow.Location = New Point(nCurTrackbarXPos, CLIP_ARROW_Y)
                    picStartArrow.Refresh()
                    m_PrevClipArrowUpdateTime = curUpdateTime
                End If

                ' Arrow pixels in nMinPos..nMaxPos are mapped linearly to 0..m_TotalNumFrames.
                ' With trackbar Left 10 and Width 500 and arrows 12 wide, the range is 22..498
                ' (476 px). A start arrow at Left 100 has its right edge at 112, giving
                ' 952*(112-22)/476 = 180.
                Dim nMinPos As Integer = MediaTrackBar.Left + picStartArrow.Width
                Dim nMaxPos As Integer = MediaTrackBar.Left + MediaTrackBar.Width - picStopArrow.Width

                Dim nArrowLeft As Integer = Math.Max(picStartArrow.Left + picStartArrow.Width, nMinPos)
                Dim nArrowRight As Integer = Math.Min(picStopArrow.Left, nMaxPos)

                ' The start arrow's right edge is used. Math.Max(1, ...) keeps the divisor above
                ' zero when the trackbar is no wider than the two arrows.
                m_ClipTrackBarValue = CDbl(m_TotalNumFrames) * (nArrowLeft - nMinPos) / Math.Max(1, (nMaxPos - nMinPos))

                ' Value and StartPos are both moved so the display follows the arrow, and then
                ' TrackBarSeekingProcess runs with the new position.
                MediaTrackBar.Value = m_ClipTrackBarValue
                MediaTrackBar.StartPos = m_ClipTrackBarValue

                TrackBarSeekingProcess()

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Releasing the start arrow commits the range start to the player and marks playback Running.
    ''' It also turns the progress timer back on.
    ''' </summary>
    Private Sub picStartArrow_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStartArrow.MouseUp

        If m_GenLPlayer Is Nothing Then
            Return
        End If
        Try
            m_bStartDown = False
            picStartArrow.Refresh()
            m_GenLPlayer.TrackBarMouseUp(False)
            m_GenLPlayer.SetClipStart(MediaTrackBar.StartPos)
            m_CurPlayState = PlayState.Running
            TimerPlayProgress.Enabled = True
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same press handling as the start arrow: it sets the stop drag flag and resets the repaint
    ''' throttle.
    ''' </summary>
    Private Sub picStopArrow_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStopArrow.MouseDown

        m_bStopDown = True
        m_PrevClipArrowUpdateTime = DateTime.Now

    End Sub

    Private Sub picStopArrow_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStopArrow.MouseMove

        Try

            Dim nCurTrackbarXPos As Integer = controlPanel.PointToClient(Cursor.Position).X

            If m_bStopDown Then

                ' Clamped in order: no further right than the trackbar's right edge minus the
                ' arrow width, at least one pixel right of the start arrow's right edge, and not
                ' left of the trackbar. The last clamp wins if they conflict.
                If nCurTrackbarXPos > MediaTrackBar.Left + MediaTrackBar.Width - picStopArrow.Width Then
                    nCurTrackbarXPos = MediaTrackBar.Left + MediaTrackBar.Width - picStopArrow.Width
                End If

                If nCurTrackbarXPos <= (picStartArrow.Left + picStartArrow.Width) Then
                    nCurTrackbarXPos = (picStartArrow.Left + picStartArrow.Width + 1)
                End If

                If nCurTrackbarXPos <= MediaTrackBar.Left Then
                    nCurTrackbarXPos = MediaTrackBar.Left
                End If

                Dim curUpdateTime As DateTime = DateTime.Now
                If curUpdateTime.Subtract(m_PrevClipArrowUpdateTime).TotalMilliseconds > 100 Then

                    ' The drawn position is held one more pixel inside the trackbar's Right than
                    ' the clamp above.
                    picStopArrow.Location = New Point(Math.Min((MediaTrackBar.Right - picStopArrow.Width - 1), nCurTrackbarXPos), CLIP_ARROW_Y)
                    picStopArrow.Refresh()
                    m_PrevClipArrowUpdateTime = curUpdateTime

                End If

                Dim nMinPos As Integer = MediaTrackBar.Left + picStartArrow.Width
                Dim nMaxPos As Integer = MediaTrackBar.Left + MediaTrackBar.Width - picStopArrow.Width

                Dim nArrowLeft As Integer = Math.Max(picStartArrow.Left + picStartArrow.Width, nMinPos)
                Dim nArrowRight As Integer = Math.Min(picStopArrow.Left, nMaxPos)

                ' The stop arrow's left edge is used. In the start-arrow example, a stop arrow at
                ' Left 400 gives 952*(400-22)/476 = 756.
                m_ClipTrackBarValue = CDbl(m_TotalNumFrames) * (nArrowRight - nMinPos) / Math.Max(1, (nMaxPos - nMinPos))

                MediaTrackBar.Value = m_ClipTrackBarValue
                MediaTrackBar.StopPos = m_ClipTrackBarValue
                TrackBarSeekingProcess()

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the start arrow, releasing the stop arrow pauses playback, commits the range end and
    ''' sets the play/pause button to match the Paused state.
    ''' </summary>
    Private Sub picStopArrow_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStopArrow.MouseUp

        If m_GenLPlayer Is Nothing Then
            Return
        End If
        Try
            m_bStopDown = False
            picStopArrow.Refresh()
            m_GenLPlayer.PausePlay()
            m_GenLPlayer.SetClipEnd(MediaTrackBar.StopPos)
            m_CurPlayState = PlayState.Paused
            BTN_PlayPause_Toggle(False)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Hides both arrows and widens the clip range back to the whole trackbar, 0 to Maximum.
    ''' </summary>
    Private Sub Reset_picArrows()

        picStartArrow.Visible = False
        picStartArrow.Refresh()
        picStopArrow.Visible = False
        picStopArrow.Refresh()

        MediaTrackBar.StartPos = 0
        MediaTrackBar.StopPos = MediaTrackBar.Maximum

    End Sub

    ''' <summary>
    ''' Moves the control to 300,300 and records the play panel's normal size. It also records how
    ''' much height the rest of the control uses: a 600-high control with a 480-high panel reserves
    ''' 120.
    ''' </summary>
    Private Sub realPlayer()
        Me.Left = 300
        Me.Top = 300

        m_NormalDisplayWidth = PlayPanel.Width
        m_NormalDisplayHeight = PlayPanel.Height
        m_FormHeightReserved = Me.Height - m_NormalDisplayHeight
    End Sub


    ' Prev/Next File

    Public Sub BTN_PrevFile_Click(sender As Object, e As System.EventArgs) Handles BTN_PrevFile.Click
        ' The index must be 1..Count-1 so that a previous entry exists. It is moved before the
        ' file is checked, so a file that no longer exists is skipped over on the next click.
        If m_CurFileNodeIndex <= 0 OrElse m_CurFileNodeIndex >= m_FileNodesArray.Count Then
            Return
        End If
        m_CurFileNodeIndex -= 1
        Try
            ' DirectCast needs each entry to be a FileInfo. Any other type throws, and the Catch
            ' below swallows the error with the index already moved.
            Dim fileItem As System.IO.FileInfo = DirectCast(m_FileNodesArray(m_CurFileNodeIndex), System.IO.FileInfo)
            If fileItem IsNot Nothing AndAlso fileItem.FullName IsNot Nothing Then
                If System.IO.File.Exists(fileItem.FullName) Then
                    OpenMediaFile(fileItem.FullName, 0, 0, False)
                    RaiseEvent FileNameChanged(fileItem.FullName)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


    Public Sub BTN_NextFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_NextFile.Click
        ' The index must be 0..Count-2 so that a next entry exists. As with the previous button,
        ' it moves even when the file is not found.
        If m_CurFileNodeIndex < 0 OrElse m_CurFileNodeIndex >= (m_FileNodesArray.Count - 1) Then
            Return
        End If
        m_CurFileNodeIndex += 1
        Try
            Dim fileItem As System.IO.FileInfo = DirectCast(m_FileNodesArray(m_CurFileNodeIndex), System.IO.FileInfo)
            If fileItem IsNot Nothing AndAlso fileItem.FullName IsNot Nothing Then
                If System.IO.File.Exists(fileItem.FullName) Then
                    OpenMediaFile(fileItem.FullName, 0, 0, False)
                    RaiseEvent FileNameChanged(fileItem.FullName)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "About"

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        ' The About box is opened modeless, so each click opens another one.
        Dim dlg_About As New AboutDialog()
        dlg_About.Show()

    End Sub
#End Region

    ''' <summary>
    ''' Grabs the player's displayed frame as a BMP at full quality, copies the unmanaged bytes into
    ''' a managed array and decodes them into a Bitmap. Unlike the RGB24 and JPEG grabs, errors are
    ''' passed on to the caller.
    ''' </summary>
    Public Sub GetCurrentImageInBmp(ByRef CurGrabImage As Bitmap)

        ' Cleared first, so the caller gets Nothing on every early return.
        CurGrabImage = Nothing
        Dim ForceUpdateCache As Boolean
        Dim CurGrabImageAddr As IntPtr = IntPtr.Zero
        Dim CurGrabImageSize As Integer

        Try
            If m_GenLPlayer Is Nothing OrElse m_VICore Is Nothing Then
                Return
            End If
            m_CurFrameIndex = m_GenLPlayer.CurDisplayFrameIndex
            If Not m_VICore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.BMP, CurGrabImageAddr, CurGrabImageSize, ForceUpdateCache, False, VideoCoreBase.SearchDirection.Backward, False, False, True, MediaShare.ScalableQuality.Full, False) Then
                Return
            End If

            If CurGrabImageAddr <> IntPtr.Zero AndAlso CurGrabImageSize > 0 Then
                ' An upper bound of size-1 gives exactly CurGrabImageSize bytes.
                Dim jpgbuf(CurGrabImageSize - 1) As Byte
                Marshal.Copy(CurGrabImageAddr, jpgbuf, 0, CurGrabImageSize)
                ' The MemoryStream stays open, which GDI+ needs for as long as the Bitmap built on
                ' it is in use.
                Dim ms As New IO.MemoryStream(jpgbuf)
                Dim img As New Bitmap(ms)
                CurGrabImage = img
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns the core's own DIB pointer and size, not a copy. Width and height are overwritten
    ''' only for HIDEF sources; otherwise they keep whatever the caller passed in. Errors are
    ''' swallowed and leave a zero pointer and size.
    ''' </summary>
    Public Sub GetCurrentImageInRGB24(ByRef CurGrabImageAddr As IntPtr, ByRef CurGrabImageSize As Integer, ByRef RealImageWidth As Integer, ByRef RealImageHeight As Integer)

        Dim ForceUpdateCache As Boolean
        Dim pDib As IntPtr = IntPtr.Zero
        CurGrabImageAddr = IntPtr.Zero
        CurGrabImageSize = 0
        Dim NumDibBytes As Integer

        Try
            If m_GenLPlayer Is Nothing OrElse m_VICore Is Nothing Then
                Return
            End If
            m_CurFrameIndex = m_GenLPlayer.CurDisplayFrameIndex
            If Not m_VICore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.DIB, pDib, NumDibBytes, ForceUpdateCache, False, VideoCoreBase.SearchDirection.Backward, False, False, True, MediaShare.ScalableQuality.Full, False) Then
                Return
            End If

            If pDib <> IntPtr.Zero AndAlso NumDibBytes > 0 Then
                CurGrabImageAddr = pDib
                CurGrabImageSize = NumDibBytes
                If m_VICore.SrcVideoFileFormat = VITypes.FileFormat.HIDEF_FILE_FORMAT Then
                    Dim pJpeg As IntPtr = IntPtr.Zero
                    Dim NumBytes As Integer

                    ' For HIDEF sources, a quarter-quality raw JPEG of the same frame is fetched
                    ' only to read its header for the true resolution.
                    If m_VICore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.RAW_JPEG, pJpeg, NumBytes, ForceUpdateCache, False, VideoCoreBase.SearchDirection.Backward, False, False, True, MediaShare.ScalableQuality.Quater, False) Then
                        ' At most the first 1000 bytes are copied for header parsing. A 400-byte
                        ' JPEG gives a 400-byte buffer.
                        Dim bImageHeaderBuf(Math.Min(1000, NumBytes) - 1) As Byte
                        Marshal.Copy(pJpeg, bImageHeaderBuf, 0, bImageHeaderBuf.Length)
                        VI.ReadJPEGResolution(bImageHeaderBuf, 0, RealImageWidth, RealImageHeight)
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Copies the displayed frame's full-quality JPEG into a new managed array. Width and height
    ''' are read from the JPEG header only for HIDEF sources. Errors are swallowed, and the caller
    ''' sees Nothing only if they happen before the array is made.
    ''' </summary>
    Public Sub GetCurrentImageInJpeg(ByRef CurGrabImage As Byte(), ByRef RealImageWidth As Integer, ByRef RealImageHeight As Integer)

        CurGrabImage = Nothing

        Dim ForceUpdateCache As Boolean
        Dim CurGrabImageAddr As IntPtr = IntPtr.Zero
        Dim CurGrabImageSize As Integer

        Try
            If m_GenLPlayer Is Nothing OrElse m_VICore Is Nothing Then
                Return
            End If
            m_CurFrameIndex = m_GenLPlayer.CurDisplayFrameIndex
            If Not m_VICore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.JPEG, CurGrabImageAddr, CurGrabImageSize, ForceUpdateCache, False, VideoCoreBase.SearchDirection.Backward, False, False, True, MediaShare.ScalableQuality.Full, False) Then
                Return
            End If

            If CurGrabImageAddr <> IntPtr.Zero AndAlso CurGrabImageSize > 0 Then
                ReDim CurGrabImage(CurGrabImageSize - 1)
                Marshal.Copy(CurGrabImageAddr, CurGrabImage, 0, CurGrabImageSize)

                If m_VICore.SrcVideoFileFormat = VITypes.FileFormat.HIDEF_FILE_FORMAT Then
                    VI.ReadJPEGResolution(CurGrabImage, 0, RealImageWidth, RealImageHeight)
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

#Region "Add time Stamp"

    ''' <summary>
    ''' Copies the timestamp bitmap row by row into an RGB24 buffer whose rows are ImageWidth*3
    ''' bytes, with no padding assumed. The bitmap's last row goes to the right end of the buffer's
    ''' first row, and each later source row moves up while the destination moves forward. At width
    ''' 640 with a 300-byte stride, the first write lands at byte 1620.
    ''' </summary>
    Private Function BurnTimeStamp_RGB24(ByVal ImageAddr As IntPtr, ByVal sTimestamp As Bitmap, ByVal ImageWidth As Integer) As Boolean

        Dim Rows As Integer = sTimestamp.Height
        Dim Cols As Integer = sTimestamp.Width

        Dim NBytes As Integer = 3
        Dim bmData As BitmapData = Nothing

        Try

            bmData = sTimestamp.LockBits(New Rectangle(0, 0, Cols, Rows), System.Drawing.Imaging.ImageLockMode.ReadOnly, sTimestamp.PixelFormat)
            Dim Xbits As Integer = bmData.Stride

            Dim StartLocation As Integer = ImageWidth * NBytes
            ' Starts at the bitmap's bottom row, because the destination buffer is filled from its
            ' first stored row.
            Dim addr As Long = bmData.Scan0.ToInt64() + (Rows - 1) * Xbits
            Dim MediaWrite As Long = ImageAddr.ToInt64() + StartLocation - Xbits

            For r As Integer = 0 To Rows - 1
                ' A whole stride is copied for each row, so the timestamp bitmap's pixel format
                ' must have the same 3-byte layout as the target.
                VI.CopyMemory(New IntPtr(MediaWrite), New IntPtr(addr), Xbits)
                MediaWrite += StartLocation
                addr -= Xbits
            Next

            Return True

        Catch ex As Exception
            Return False
        Finally
            sTimestamp.UnlockBits(bmData)
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing for frames outside 0..m_TotalNumFrames-1. The first and last frames use the
    ''' file's start and end times. Other frames use the offset table if there is one, or else a
    ''' fixed frame interval when the file has audio. In any other case, or on an error, there is no
    ''' timestamp.
    ''' </summary>
    Private Function GetTimestamp(ByVal FrmIdx As Integer) As String

        If FrmIdx < 0 OrElse FrmIdx >= m_TotalNumFrames Then
            Return Nothing
        End If

        Dim Retval As Boolean = False
        Dim curTime As DateTime
        Dim Offset As Integer = 0
        Dim strCurrentTime As String = ""

        Try

            If 0 = FrmIdx Then
                curTime = m_CurFileStartTime
                strCurrentTime = curTime.ToString("HH:mm:ss:fff")
                Retval = True
            ElseIf (m_TotalNumFrames - 1) = FrmIdx Then
                curTime = m_CurFileEndTime
                strCurrentTime = curTime.ToString("HH:mm:ss:fff")
                Retval = True
            ElseIf Not m_CurFileTimeOffsets Is Nothing Then
                ' Each offset is a 4-byte Int32 of milliseconds from the start time, read at byte
                ' (FrmIdx+1)*4. Frame 10 reads bytes 44..47.
                Offset = BitConverter.ToInt32(m_CurFileTimeOffsets, (FrmIdx + 1) * 4)
                curTime = m_CurFileStartTime.AddMilliseconds(Offset)

                If curTime.Day <> m_CurFileStartTime.Day Then
                    ' If the offset crosses into another day, the next frame's offset minus one
                    ' frame period is used instead. At 25 fps that period is 40 ms.
                    curTime = m_CurFileStartTime.AddMilliseconds(-1000 / m_FrameRate + BitConverter.ToInt32(m_CurFileTimeOffsets, (FrmIdx + 2) * 4))
                End If

                strCurrentTime = curTime.ToString("HH:mm:ss:fff")
                Retval = True
            ElseIf m_bHasAudio Then
                ' Example: a 40 ms interval at frame 25 gives 1000 ms after the start time.
                Dim FrmTimeMs As Long = m_FrameIntervalMs * FrmIdx
                curTime = m_CurFileStartTime.AddMilliseconds(FrmTimeMs)
                strCurrentTime = curTime.ToString("HH:mm:ss:fff")
                Retval = True
            End If

        Catch ex As Exception

        End Try

        If Retval Then
            Return strCurrentTime
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Draws the timestamp white on black into the shared m_TimeBackground bitmap and burns it into
    ''' the frame. When no timestamp exists, the code falls through to the end and returns the
    ''' default False. The Graphics object is disposed on every path.
    ''' </summary>
    Private Function AddTimeStamp(ByVal ImageAddr As IntPtr, ByVal ImageWidth As Integer, ByVal FrmIdx As Integer) As Boolean

        Dim g As Graphics = Graphics.FromImage(m_TimeBackground)

        Try

            Dim sTime As String = GetTimestamp(FrmIdx)

            If Not sTime Is Nothing Then

                ' The whole background is cleared first, so a shorter string leaves no trace of
                ' the one drawn before.
                g.FillRectangle(m_BlackBrush, New Rectangle(0, 0, m_TimeBackground.Width, m_TimeBackground.Height))
                g.DrawString(sTime, m_Font, m_WhiteBrush, 0.0F, 0.0F)

                If Not BurnTimeStamp_RGB24(ImageAddr, m_TimeBackground, ImageWidth) Then
                    Return False
                End If

                Return True
            End If

        Catch ex As Exception
            Return False
        Finally
            g.Dispose()
        End Try

    End Function

#End Region

    Private Sub DisplayTimeStamp(ByVal FrmIdx As Integer)

        ' The label shows "file start   /   frame time" only when timestamps are turned on and
        ' both strings exist.
        If m_bShowTimeStamp Then

            Dim sTime As String = GetTimestamp(FrmIdx)

            If Not sTime Is Nothing AndAlso Not m_sFileStartTime Is Nothing Then
                lblStartTime.Text = m_sFileStartTime & ("   /   " & sTime)
            End If
        End If

    End Sub

    ''' <summary>
    ''' This overload takes text that is already formatted and ignores m_bShowTimeStamp. Len returns
    ''' 0 for Nothing, so a missing string is skipped.
    ''' </summary>
    Private Sub DisplayTimeStamp(ByVal sTimestamp As String)

        If Len(sTimestamp) > 0 AndAlso Not m_sFileStartTime Is Nothing Then
            lblStartTime.Text = m_sFileStartTime & ("   /   " & sTimestamp)

        End If

    End Sub

    ''' <summary>
    ''' Replaces CurGrabImage with the current frame, cropped to the first selection rectangle if
    ''' one exists. The rectangle is mapped from play panel pixels to image pixels: a 1280x960 frame
    ''' on a 640x480 panel scales (50,40,100,80) to (100,80,200,160).
    ''' </summary>
    Private Sub ZoomPartialImage(ByRef CurGrabImage As Bitmap)

        If m_Rectangles Is Nothing Then
            MessageBox.Show(My.Resources.ErrorNoRectangle, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim OutputImage As Bitmap = Nothing
        Dim rectSelected As Rectangle = New Rectangle
        Dim bmData As System.Drawing.Imaging.BitmapData = Nothing

        Try

            GetCurrentImageInBmp(CurGrabImage)

            If Not CurGrabImage Is Nothing Then

                If (m_Rectangles.Count > 0) Then
                    Dim item As Rectangle = CType(m_Rectangles.Item(0), Rectangle)
                    Dim scaleX As Double = CurGrabImage.Width / Me.PlayPanel.Width
                    Dim scaleY As Double = CurGrabImage.Height / Me.PlayPanel.Height

                    rectSelected = New Rectangle(CInt(item.Left * scaleX), CInt(item.Top * scaleY), CInt(item.Width * scaleX), CInt(item.Height * scaleY))

                    Try
                        ' The selected region is locked as 24-bit RGB. A rectangle outside the
                        ' image throws here, the inner Catch swallows it, and the no-image message
                        ' follows.
                        bmData = CurGrabImage.LockBits(rectSelected, System.Drawing.Imaging.ImageLockMode.ReadOnly, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                        Using tmpImage As New Bitmap(rectSelected.Width, rectSelected.Height, bmData.Stride, PixelFormat.Format24bppRgb, bmData.Scan0)
                            ' The outer Bitmap copies the pixels, because tmpImage only wraps the
                            ' locked memory that Finally releases.
                            OutputImage = New Bitmap(tmpImage)
                        End Using
                    Catch Exp As Exception
                    Finally
                        CurGrabImage.UnlockBits(bmData)
                    End Try

                Else
                    OutputImage = CurGrabImage
                End If

            End If

        Catch ex As Exception
            ' On an outer error the caller gets Nothing and no message is shown.
            CurGrabImage = Nothing
            Return
        End Try

        If OutputImage Is Nothing Then
            MessageBox.Show(My.Resources.ErrorNoImage, My.Resources.iPlayer)
            Return
        End If

        CurGrabImage = OutputImage

    End Sub

    Private Sub BTN_Zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Zoom.Click
        ZoomCurrentImage()
    End Sub

    Public Sub ZoomCurrentImage()

        ' The width and height start as the stored size and are replaced only when the RGB24 grab
        ' reads a HIDEF JPEG header. The zoom window is given the core's DIB pointer directly and
        ' opened modeless.
        Dim pDib As IntPtr = IntPtr.Zero
        Dim bZoomSavePartialImage As Boolean = True
        Dim CurGrabImageSize As Integer
        Dim RealImageWidth As Integer = m_Width
        Dim RealImageHeight As Integer = m_Height

        Try

            GetCurrentImageInRGB24(pDib, CurGrabImageSize, RealImageWidth, RealImageHeight)
            If pDib <> IntPtr.Zero AndAlso CurGrabImageSize > 0 Then
                Dim PopImage As ObjectZoom = New ObjectZoom(RealImageWidth, _
                                                            RealImageHeight, _
                                                            pDib, _
                                                            CurGrabImageSize, _
                                                            m_Width, _
                                                            m_Height, _
                                                            bZoomSavePartialImage, _
                                                            False, _
                                                            m_bDrawDib)
                PopImage.Show()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub mnuZoomTool_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuZoomTool.Click
        ZoomCurrentImage()
    End Sub

    ''' <summary>
    ''' Fetches the displayed frame as JPEG bytes and, if any are returned, asks for a .jpg path and
    ''' writes them with VI.SaveToJPEG. Errors, including write errors, are shown in a message box.
    ''' </summary>
    Public Sub SaveCurrentImage()

        Dim RealImageWidth As Integer = m_Width
        Dim RealImageHeight As Integer = m_Height

        Try

            Dim bImageToSave() As Byte = Nothing
            GetCurrentImageInJpeg(bImageToSave, RealImageWidth, RealImageHeight)

            If Not bImageToSave Is Nothing Then

                Dim dlgSaveImage As New SaveFileDialog
                dlgSaveImage.Filter = "Jpeg files (*.jpg)|*.jpg"
                dlgSaveImage.FilterIndex = 1

                If dlgSaveImage.ShowDialog() = DialogResult.OK Then
                    VI.SaveToJPEG(bImageToSave, dlgSaveImage.FileName)
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the thumbnail range and loaded list, then hides the panel and its arrows. The picture
    ''' boxes are hidden rather than removed, so InitThumbNailPanel's set can be reused.
    ''' </summary>
    Private Sub ResetThumbNail()

        m_CurShownThumbNailStart = 0
        m_CurShownThumbNailEnd = 0

        m_ThumbNailArrayList.Clear()

        Try

            If m_ThumbNailPanelInit AndAlso Not m_ThumbNailPanelArrayList Is Nothing AndAlso m_ThumbNailPanelArrayList.Count > 0 Then

                For Idx As Integer = 0 To m_ThumbNailPanelArrayList.Count - 1
                    Dim PicBoxPtr As VIMediaPlayerLocalControl.ThumbNailPicBoxUnit = m_ThumbNailPanelArrayList.Item(Idx)
                    If Not PicBoxPtr Is Nothing Then
                        PicBoxPtr.m_picbox.Visible = False
                    End If
                Next

            End If

        Catch Exp As Exception
        End Try

        m_isThumbNailsLoaded = False
        ThumbNailPanel.Visible = False
        ThumbNailNextpbox.Visible = False
        ThumbNailPrevpbox.Visible = False

    End Sub

    ''' <summary>
    ''' Runs only once: m_ThumbNailPanelInit is set after all MaxNumThumbNails boxes are built. An
    ''' 800x90 panel with 20-wide prev/next boxes gives a 750x80 area and 107-wide boxes, and
    ''' CInt(750/107+0.5) shows 8 of them.
    ''' </summary>
    Private Sub InitThumbNailPanel()

        If m_ThumbNailPanelInit Then
            Return
        End If

        m_bPrev = False
        m_bNext = False

        m_ValidThumbNailPanelWidth = ThumbNailPanel.Width - ThumbNailPrevpbox.Width - ThumbNailNextpbox.Width - 10
        m_ValidThumbNailPanelHeight = ThumbNailPanel.Height - 10

        ' Boxes use a 4:3 shape from the usable height: CInt(80*4/3) = 107.
        Dim PicWidth As Integer = CInt(m_ValidThumbNailPanelHeight * 4.0 / 3.0)

        Dim picbox As VIMediaPlayerLocalControl.ThumbNailPicBoxUnit

        Dim PicboxHeight As Integer = m_ValidThumbNailPanelHeight
        Dim PicBoxLeft As Integer = ThumbNailPrevpbox.Width + 5
        Dim PicBoxTop As Integer = 5

        m_picboxWidth = PicWidth

        Try

            m_NumThumbNailsShown = CInt(m_ValidThumbNailPanelWidth / m_picboxWidth + 0.5)
            m_CurShownThumbNailStart = 0
            m_CurShownThumbNailEnd = m_NumThumbNailsShown - 1

            For i As Integer = 0 To MaxNumThumbNails - 1

                picbox = New VIMediaPlayerLocalControl.ThumbNailPicBoxUnit()

                picbox.m_ThumbNailIndex = -1
                picbox.m_picbox = New PictureBox
                ' The name is the box's slot index as text, which is what tells one box from
                ' another when the shared handlers fire.
                picbox.m_picbox.Name = i.ToString()

                AddHandler picbox.m_picbox.Click, AddressOf Me.OnSelectThumbNailPicBox
                AddHandler picbox.m_picbox.MouseEnter, AddressOf Me.MouseEnterSelectThumbNailPicBox
                AddHandler picbox.m_picbox.MouseLeave, AddressOf Me.MouseleaveSelectThumbNailPicBox
                ThumbNailPanel.Controls.Add(picbox.m_picbox)

                picbox.m_picbox.BorderStyle = BorderStyle.Fixed3D

                ' Boxes are laid out left to right with 5-pixel gaps, starting just past the
                ' previous arrow. With PicBoxLeft 25 and width 107, box 2 starts at 249.
                Dim CurLeft As Integer = (PicBoxLeft + i * (PicWidth + 5))
                picbox.m_picbox.Width = PicWidth
                picbox.m_picbox.Height = PicboxHeight
                picbox.m_picbox.Location = New Point(CurLeft, PicBoxTop)
                picbox.m_picbox.BackColor = Color.White
                picbox.m_picbox.SizeMode = PictureBoxSizeMode.StretchImage

                m_ThumbNailPanelArrayList.Add(picbox)

            Next

            ' If building a box throws part way, this is never reached, so a later call builds a
            ' whole new set of boxes.
            m_ThumbNailPanelInit = True

        Catch Exp As Exception
        End Try

    End Sub

End Class
