' Handles the player's clip, download, zoom and hover-image buttons, sizes the control from a
' table of preset dimensions, and derives wall-clock timestamps for frames. GetClipPosition turns
' the pixel positions of the clip arrows beside MediaTrackBar into a frame range, and GetVideoClip
' hands that range to a GeneralMediaClip window. picStopArrow_MouseUp and SetPlaybackRange instead
' write frame positions straight into MediaTrackBar and m_StreamingTrace. Timestamps are
' m_CurFileStartTime plus either a per-frame millisecond table in m_CurFileTimeOffsets or a fixed
' FrameInterval; they feed the time label, the RGB24 overlay and the snapshot date. When
' m_StreamingTrace reports audio and m_SyncAVPlayer exists, clip end, display size and snapshots
' go through that player instead of the local decoder path.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO.Compression
Imports System.Data.OleDb

Imports Elvivex.LIB.VI
Imports Elvivex.LIB.MediaShare
Imports System.Math
Imports Elvivex.LIB.IPCType

Partial Public Class VIMediaPlayerStreamingControl_OldSkin
    Inherits System.Windows.Forms.UserControl

#Region "General Video Litos"

    ''' <summary>
    ''' Ends a drag of the stop arrow. It commits the dragged frame as the clip's stop position,
    ''' pauses playback, and passes the new clip end to the synced audio/video player.
    ''' </summary>
    Private Sub picStopArrow_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStopArrow.MouseUp
        'Redraw the arrow
        Try
            Me.picStopArrow.Refresh()
            'TrackBar mouse up
            If m_ClipTrackBarValue >= 0 Then
                ' A negative m_ClipTrackBarValue leaves the stop position unchanged. Otherwise the
                ' value is clamped to [NumDelayedFrames, m_TotalNumFrames - 1]: with 3 delayed
                ' frames and 500 frames, 1 becomes 3 and 900 becomes 499. The display index is set
                ' to the same frame, so the shown picture matches the arrow.
                Me.MediaTrackBar.StopPos = Max(m_StreamingTrace.NumDelayedFrames, Min(m_TotalNumFrames - 1, m_ClipTrackBarValue))
                m_StreamingTrace.CurrentDisplayIndex = Me.MediaTrackBar.StopPos
            End If
            ' Speed is forced to zero and the display interval is reset with that speed, so
            ' playback stays stopped after the drag.
            SetSpeed(0)
            m_StreamingTrace.ResetDisplayInterval(m_Playspeed)

            Call Clearlbls()
            ' These flags are reset only after StopPos is final; m_bNeedSearchKeyFrame is raised
            ' because the display index was just moved.
            m_TrackBarActing = False
            m_bNeedSearchKeyFrame = True
            m_bStopDown = False
            ' The synced player keeps its own clip end, so it is updated only after StopPos has
            ' been clamped.
            If (m_StreamingTrace.HasAudio AndAlso m_SyncAVPlayer IsNot Nothing) Then
                m_SyncAVPlayer.SetClipEnd(MediaTrackBar.StopPos)
                m_SyncAVPlayer.TrackBarMouseUp()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Maps the arrow picture boxes onto frame indices in [0, iTotalFrame - 1] and shows the result
    ''' in lblFileInfo. The usable track runs from MediaTrackBar.Left plus one start-arrow width to
    ''' the track's right edge minus one stop-arrow width. Both the start and the stop are read from
    ''' the right edge of their arrow.
    ''' </summary>
    Private Sub GetClipPosition(ByVal iTotalFrame As Integer, ByVal startDriven As Boolean, ByRef iStart As Integer, ByRef iStop As Integer)
        iStart = 0
        iStop = 0

        ' Min and Max here are local variables that hide the imported Math functions, which is why
        ' the lines below write Math.Max and Math.Min in full.
        Dim Min As Integer = MediaTrackBar.Left + Me.picStartArrow.Width
        Dim Max As Integer = MediaTrackBar.Left + MediaTrackBar.Width - Me.picStopArrow.Width
        Dim ArrowMin As Integer = Math.Max(Me.picStartArrow.Left + Me.picStartArrow.Width, Min)
        Dim ArrowMax As Integer = Math.Min(Me.picStopArrow.Right, Max)
        ' Example: Left 10, both arrows 8 wide and track width 420 give Min 18 and Max 422, a span
        ' of 404. With 1000 frames and the start arrow's right edge at 119, iStart = 1000 * 101 /
        ' 404 = 250. The division is done in floating point and rounded on assignment to Integer.
        ' Math.Max(1, ...) keeps a zero or negative span from dividing by zero.
        iStart = iTotalFrame * (ArrowMin - Min) / Math.Max(1, Max - Min)
        iStop = iTotalFrame * (ArrowMax - Min) / Math.Max(1, Max - Min)

        ' ArrowMin is never below Min, so iStart cannot go negative. ArrowMax can reach Max, which
        ' gives iStop = iTotalFrame, so iStop is pulled back to the last valid index.
        If iStart < 0 Then iStart = 0
        If iStop >= iTotalFrame Then iStop = iTotalFrame - 1

        ' Crossed arrows collapse to a one-frame clip. When startDriven is True the start moves
        ' onto the stop; otherwise the stop moves onto the start.
        If (iStart > iStop) Then
            If (startDriven = True) Then
                iStart = iStop
            Else
                iStop = iStart
            End If
        End If

        ' The label is one-based and inclusive: iStart 250 and iStop 499 with 1000 frames shows
        ' "Clip: 251-500 (250 frames of 1000)".
        lblFileInfo.Text = "Clip: " + (iStart + 1).ToString + "-" + (iStop + 1).ToString + " (" + (iStop - iStart + 1).ToString + " frames of " + iTotalFrame.ToString + ")"

    End Sub

    ''' <summary>
    ''' Opens a GeneralMediaClip window for the frame range between the clip arrows. If m_LSI is
    ''' missing, or no frame count can be found, it shows an error and returns.
    ''' </summary>
    Public Sub GetVideoClip()

        If m_LSI Is Nothing Then
            MessageBox.Show(My.Resources.ErrorNoValidVideo, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If


        Dim bAdmin As Boolean = False
        If m_LSI.Server IsNot Nothing Then bAdmin = m_LSI.Server.SecurityEnabled

        Dim dblFrameRate As Double = m_StreamingTrace.StreamingFrameRate
        Dim iTotalFrameNumber As Integer
        ' The stream's own frame count is used first. m_TotalNumFrames is the fallback, and only
        ' when m_FrameRate is also positive; otherwise the method stops with an error.
        If m_StreamingTrace.StreamingTotalFrameNumber > 0 Then
            iTotalFrameNumber = m_StreamingTrace.StreamingTotalFrameNumber
        Else
            If (m_TotalNumFrames > 0 And m_FrameRate > 0) Then
                iTotalFrameNumber = m_TotalNumFrames
            Else
                MessageBox.Show(My.Resources.iPlayer_ErrorNotEnoughInformation, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        Dim iStart As Integer
        Dim iStop As Integer

        ' startDriven is False, so crossed arrows resolve to the start arrow's frame.
        GetClipPosition(iTotalFrameNumber, False, iStart, iStop)

        ' A missing media file ends the method with no message, after GetClipPosition has already
        ' rewritten lblFileInfo.
        If m_CurrentMeidaFile Is Nothing Then Exit Sub
        ' The synced player is paused before the clip window is created.
        If m_StreamingTrace.HasAudio AndAlso m_SyncAVPlayer IsNot Nothing Then
            m_SyncAVPlayer.PausePlay()
        End If

        ' The stream is moved to the clip's first frame before the window is built. The 200 ms
        ' sleep runs only when a streaming thread exists, giving that thread time to run before
        ' construction.
        m_StreamingTrace.CurrentFrameIndex = iStart
        If (m_MediaStreamingThread IsNot Nothing) Then System.Threading.Thread.Sleep(200)
        ' The clip window receives the inclusive range iStart..iStop together with the shared
        ' m_StreamingTrace, m_MSBManager and the per-frame offset table m_CurFileTimeOffsets.
        Dim vClip As New GeneralMediaClip(m_CurrentMeidaFile.FullPath, iStart, iStop, True, True, m_LSI, m_StreamingTrace, m_MSBManager, Me.m_CurFileTimeOffsets, m_PanoramaCameraType, m_Camera, m_CamWaterMark)
        vClip.SetToSimplifiedMode(m_bForceMjpeg, m_bWatermark)
        ' Show is modeless, so this method returns while the clip window stays open, and the
        ' button is re-enabled right away.
        vClip.Show()
        picVideoClip.Enabled = True
    End Sub

    ''' <summary>
    ''' Disabling the button around GetVideoClip blocks a second click while the clip window is
    ''' being set up.
    ''' </summary>
    Private Sub picVideoClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picVideoClip.Click
        ResetObjSrchRefresh()
        ' Re-enabled once GetVideoClip returns.
        picVideoClip.Enabled = False
        GetVideoClip()
        picVideoClip.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens a modal GeneralMediaFileDownload for the whole current file. The method returns only
    ''' when that dialog closes.
    ''' </summary>
    Private Sub DownloadMediaFile()
        If m_CurrentMeidaFile Is Nothing Then
            MessageBox.Show(My.Resources.ErrorInvalidFileName, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim vDownload As New GeneralMediaFileDownload(m_CurrentMeidaFile.FullPath, m_LSI, m_StreamingTrace, m_MSBManager, Nothing, m_PanoramaCameraType, m_Camera)
        vDownload.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rejects an empty FullPath as well as a missing file. DownloadMediaFile itself checks only
    ''' for a missing file.
    ''' </summary>
    Private Sub picDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDownload.Click
        ResetObjSrchRefresh()
        If m_CurrentMeidaFile Is Nothing Then
            MessageBox.Show(My.Resources.ErrorInvalidFileName, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If m_CurrentMeidaFile.FullPath.Length < 1 Then
            MessageBox.Show(My.Resources.ErrorInvalidFileName, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        DownloadMediaFile()
    End Sub

    ''' <summary>
    ''' Stores the host window's screen position and size. SetiPlayerControlSize uses the position
    ''' to keep the player on screen. When both size values are positive, it also limits the player
    ''' to the parent's size.
    ''' </summary>
    Public Sub SetParentWindow(ByVal ParentWindowX As Integer, ByVal ParentWindowY As Integer, ByVal ParentWidth As Integer, ByVal ParentHeight As Integer)
        m_ParentWindowX = ParentWindowX
        m_ParentWindowY = ParentWindowY
        m_ParentWidth = ParentWidth
        m_ParentHeight = ParentHeight
    End Sub

    Private Sub AdjustPlayerSize(ByVal curWidth As Integer, ByVal curHeight As Integer)
        SetiPlayerControlSize(curWidth, curHeight)
    End Sub

    ''' <summary>
    ''' Snaps a requested size to one row of m_WebPlayerDimension (column 0 is width, column 1 is
    ''' height). It then shrinks that size to fit the screen and the parent and adjusts it for the
    ''' video's aspect ratio. The layout is changed only if the video label's size actually differs.
    ''' </summary>
    Public Sub SetiPlayerControlSize(ByVal newWidth As Integer, ByVal newHeight As Integer, Optional ByVal AspectRatio As Double = 1)
        ' The request is first clamped to the control's MinWidth..MaxWidth and
        ' MinHeight..MaxHeight.
        newWidth = Max(Me.MinWidth, Min(Me.MaxWidth, newWidth))
        newHeight = Max(Me.MinHeight, Min(Me.MaxHeight, newHeight))

        Dim tmpDiff As Integer
        Dim iMinDiff As Integer
        Dim tmpDim1 As Integer = m_WebPlayerDimension.GetLength(0)
        Dim iMinDiffIndex As Integer
        iMinDiff = 1000000000
        m_CurrentDimension = tmpDim1 - 1 ' the dimension with the biggest height

        ' Rows are walked in order, and the loop stops at the first row that is larger than the
        ' request in either dimension, so that row is chosen. Otherwise the row with the smallest
        ' summed absolute difference is remembered. Example with rows 320x240, 640x480 and 800x600
        ' and a request of 700x500: row 0 differs by 640, row 1 by 80 and is kept, and row 2 is
        ' wider, so the loop stops on row 2.
        For iCurDimen As Integer = 0 To tmpDim1 - 1
            tmpDiff = Abs(m_WebPlayerDimension(iCurDimen, 0) - newWidth) + Abs(m_WebPlayerDimension(iCurDimen, 1) - newHeight)

            If (m_WebPlayerDimension(iCurDimen, 1) > newHeight OrElse m_WebPlayerDimension(iCurDimen, 0) > newWidth) Then
                m_CurrentDimension = iCurDimen
                Exit For
            End If
            ' This test does not depend on the row. When a parent size is known and the request
            ' reaches the parent's width or height, the result is therefore always row 0.
            If m_ParentWidth > 0 AndAlso m_ParentHeight > 0 Then
                If m_ParentWidth <= newWidth OrElse m_ParentHeight <= newHeight Then
                    m_CurrentDimension = iCurDimen
                    Exit For
                End If
            End If

            If (tmpDiff < iMinDiff) Then
                iMinDiff = tmpDiff
                m_CurrentDimension = iCurDimen
            End If
        Next
        'Set new value

        newWidth = m_WebPlayerDimension(m_CurrentDimension, 0)
        newHeight = m_WebPlayerDimension(m_CurrentDimension, 1)

        ' The chosen row is limited to the screen area right of and below the parent's position,
        ' minus m_ScreenCornerMargin. When the parent's size is known, it is also limited to that
        ' size.
        newWidth = Min(m_Screen.Bounds.Width - m_ParentWindowX - m_ScreenCornerMargin, newWidth)
        newHeight = Min(m_Screen.Bounds.Height - m_ParentWindowY - m_ScreenCornerMargin, newHeight)

        If m_ParentWidth > 0 AndAlso m_ParentHeight > 0 Then
            newWidth = Min(m_ParentWidth, newWidth)
            newHeight = Min(m_ParentHeight, newHeight)
        End If

        ' The control panel's minimum size is a floor that overrides both the screen limit and the
        ' parent limit.
        newWidth = Max(controlPanel.MinimumSize.Width, newWidth)
        newHeight = Max(controlPanel.MinimumSize.Height, newHeight)
        ' When lblPlayback already has the target size, nothing is resized or redrawn.
        If (lblPlayback.Width <> newWidth OrElse lblPlayback.Height <> newHeight) Then
            ' With m_bKeepAspect and known stream dimensions, the stream's longer side keeps its
            ' computed value and the other side is derived from it. Example: a 640x360 stream at
            ' width 800 gets height 800 * 360 / 640 = 450. If that falls below MinHeight, the
            ' height becomes MinHeight and the width is recomputed from it. Portrait streams
            ' follow the same steps with the roles swapped.
            If (m_bKeepAspect AndAlso m_StreamingTrace.StreamingHeight > 0 AndAlso m_StreamingTrace.StreamingWidth > 0) Then
                If (m_StreamingTrace.StreamingHeight <= m_StreamingTrace.StreamingWidth) Then
                    newHeight = CDbl(newWidth) * m_StreamingTrace.StreamingHeight / m_StreamingTrace.StreamingWidth
                    If (newHeight < MinHeight) Then
                        newHeight = MinHeight
                        newWidth = CDbl(newHeight) * m_StreamingTrace.StreamingWidth / m_StreamingTrace.StreamingHeight
                    End If
                Else
                    newWidth = CDbl(newHeight) * m_StreamingTrace.StreamingWidth / m_StreamingTrace.StreamingHeight
                    If (newWidth < MinWidth) Then
                        newWidth = MinWidth
                        newHeight = CDbl(newWidth) * m_StreamingTrace.StreamingHeight / m_StreamingTrace.StreamingWidth
                    End If
                End If

                ' With m_bForceDrawdib and a camera whose lowercased TypeKey is longer than five
                ' characters and starts with one specific five-letter prefix, a stream of at most
                ' 704x480 is shown at its native size. This overrides every limit above. Note that
                ' the camera's TypeKey is lowercased in place.
                If m_bForceDrawdib AndAlso m_Camera IsNot Nothing Then
                    m_Camera.TypeKey = m_Camera.TypeKey.ToLower
                    If (Len(m_Camera.TypeKey) > 5) Then

                        Dim strCamera As String = m_Camera.TypeKey.Substring(0, 5).ToLower

                        If (strCamera = "bosch") Then
                            If m_StreamingTrace.StreamingWidth <= 704 AndAlso m_StreamingTrace.StreamingHeight <= 480 Then
                                newWidth = m_StreamingTrace.StreamingWidth
                                newHeight = m_StreamingTrace.StreamingHeight
                            End If
                        End If

                    End If
                End If

            End If


            ' The control's height is the video height plus the control panel. The panel is then
            ' moved directly under lblPlayback and stretched to its width, and only after that is
            ' the frame redrawn and the clip arrows placed again.
            Me.Size = New Size(newWidth, newHeight + controlPanel.Height)
            lblPlayback.Size = New Size(newWidth, newHeight)
            controlPanel.Width = newWidth
            controlPanel.Location = New Point(controlPanel.Location.X, lblPlayback.Location.Y + newHeight)
            UpdateDisplay()
            RefreshClipArrows()

        End If
    End Sub

    ''' <summary>
    ''' Redraws the current frame at lblPlayback's new size. With audio and a synced player, that
    ''' player just receives the new size. Otherwise the decoded buffer m_CurDisplayImageAddr is
    ''' used if there is a decoder, a nonzero address and a positive size; if not,
    ''' m_CurDisplayImagePtr is used when it is nonzero.
    ''' </summary>
    Private Sub UpdateDisplay()
        Dim RawImageAddr As Object = Nothing

        If m_StreamingTrace.HasAudio AndAlso m_SyncAVPlayer IsNot Nothing Then
            m_SyncAVPlayer.UpdateDisplayParam(lblPlayback.Width, lblPlayback.Height)
        Else
            If m_VIDisplay IsNot Nothing Then
                If m_ViDecoder IsNot Nothing AndAlso m_CurDisplayImageAddr <> IntPtr.Zero AndAlso m_CurDisplayImageSize > 0 Then

                    RawImageAddr = m_CurDisplayImageAddr
                Else
                    If m_CurDisplayImagePtr <> IntPtr.Zero Then RawImageAddr = m_CurDisplayImagePtr
                End If
                ' If both pointers are zero, RawImageAddr stays Nothing and is still passed on.
                ' Panorama sources are redrawn only through the unwarp path, only when m_DoUnWarp
                ' is set, and at 24 bits per pixel. Other sources go through DisplayOneImage and
                ' then DrawBox.
                If (m_PanoramaCameraType <> UNDEFIEND) Then
                    If m_DoUnWarp Then
                        Me.RefreshUnWarpImage(RawImageAddr, m_CurDisplayImageSize, m_CurDispImageWidth, m_CurDispImageHeight, 24, 0)
                    End If
                Else
                    Dim bDisplayRet As Boolean = Me.DisplayOneImage(RawImageAddr, m_CurDisplayImageSize, m_H, _
                                                    lblPlayback.Width, lblPlayback.Height, m_rTime)
                    DrawBox()
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' From here to picNextFrame, each of picgo, picStop, PicReverse, picFastForward, picVideoClip,
    ''' picPreviouseFrame and picNextFrame swaps between a pressed, a hover and a normal image from
    ''' the shared image list on MouseDown, MouseEnter and MouseLeave.
    ''' </summary>
    Private Sub picgo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picgo.MouseDown
        picgo.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Play2)
    End Sub

    Private Sub picgo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picgo.MouseEnter
        picgo.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Play1)
    End Sub

    Private Sub picgo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picgo.MouseLeave
        picgo.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Play0)
    End Sub

    Private Sub picStop_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStop.MouseDown
        picStop.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Stop2)
    End Sub

    Private Sub picStop_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picStop.MouseEnter
        picStop.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Stop1)
    End Sub

    Private Sub picStop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picStop.MouseLeave
        picStop.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Stop0)
    End Sub

    Private Sub PicReverse_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicReverse.MouseDown
        PicReverse.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon5)
    End Sub

    Private Sub PicReverse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicReverse.MouseEnter
        PicReverse.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon4)
    End Sub

    Private Sub PicReverse_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicReverse.MouseLeave
        PicReverse.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon3)
    End Sub

    Private Sub picFastForward_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picFastForward.MouseDown
        picFastForward.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon14)
    End Sub

    Private Sub picFastForward_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFastForward.MouseEnter
        picFastForward.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon13)
    End Sub

    Private Sub picFastForward_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFastForward.MouseLeave
        picFastForward.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon12)
    End Sub

    Private Sub picVideoClip_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picVideoClip.MouseDown
        picVideoClip.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.DiskPress)
    End Sub

    Private Sub picVideoClip_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picVideoClip.MouseEnter
        picVideoClip.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.DiskSel)
    End Sub

    Private Sub picVideoClip_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picVideoClip.MouseLeave
        picVideoClip.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Disk)
    End Sub

    Private Sub picPreviouseFrame_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPreviouseFrame.MouseDown
        picPreviouseFrame.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon8)
    End Sub

    Private Sub picPreviouseFrame_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreviouseFrame.MouseEnter
        picPreviouseFrame.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon7)
    End Sub

    Private Sub picPreviouseFrame_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreviouseFrame.MouseLeave
        picPreviouseFrame.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon6)
    End Sub

    Private Sub picNextFrame_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picNextFrame.MouseDown
        picNextFrame.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon11)
    End Sub

    Private Sub picNextFrame_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picNextFrame.MouseEnter
        picNextFrame.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon10)
    End Sub

    Private Sub picNextFrame_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picNextFrame.MouseLeave
        picNextFrame.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon9)
    End Sub

    ''' <summary>
    ''' Copies the stamp bitmap into a raw 24-bit buffer whose row pitch is taken as exactly
    ''' ImageWidth * 3 bytes. Each stamp row lands right-aligned: it starts iStride bytes before the
    ''' end of a buffer row. Example: ImageWidth 640 gives a pitch of 1920, and a 24-bit stamp 200
    ''' pixels wide has a stride of 600, so the first copy starts at byte 1320.
    ''' </summary>
    Private Function BurnTimeStamp_RGB24(ByVal ImageAddr As IntPtr, ByVal sTimestamp As Bitmap, ByVal ImageWidth As Integer) As Boolean
        Dim StampHeight As Integer = sTimestamp.Height
        Dim StampWidth As Integer = sTimestamp.Width
        Dim iBytesPerPixel As Integer = 3
        Dim row As Integer
        Dim TimeStampData As System.Drawing.Imaging.BitmapData = Nothing
        Dim iStride As Integer

        Dim iPitch As Integer
        Dim iSrc As Long
        Dim iDst As Long
        Try
            'Copy Time Stamp
            With sTimestamp
                TimeStampData = .LockBits(New Rectangle(0, 0, StampWidth, StampHeight), Imaging.ImageLockMode.ReadOnly, .PixelFormat)
                iStride = TimeStampData.Stride
                iPitch = ImageWidth * iBytesPerPixel
                ' Source rows are read from the stamp's last row upward while destination rows go
                ' forward from the buffer's first row. The stamp is therefore flipped relative to
                ' the buffer's row order, which shows it upright in a bottom-up buffer.
                iSrc = TimeStampData.Scan0.ToInt64 + ((StampHeight - 1) * iStride)
                iDst = ImageAddr.ToInt64 + iPitch - iStride
                'Get Time Stamp
                For row = 0 To StampHeight - 1
                    'Copy a line
                    CopyMemory(New IntPtr(iDst), New IntPtr(iSrc), iStride)
                    iDst += iPitch
                    iSrc -= iStride
                Next
            End With
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' UnlockBits is in Finally, so the bitmap lock is released even when the copy fails.
            sTimestamp.UnlockBits(TimeStampData)
        End Try
    End Function

    ''' <summary>
    ''' Returns the frame's time as text and writes the same DateTime to the ByRef m_rTime. That
    ''' parameter hides the field of the same name; AddTimeStamp passes the field itself.
    ''' </summary>
    Private Function GetTimestamp(ByVal FrmIdx As Integer, ByRef m_rTime As DateTime) As String
        ' Out-of-range frame indices return Nothing before any time is computed.
        If FrmIdx < 0 OrElse FrmIdx >= m_TotalNumFrames Then Return Nothing
        Dim bHasTimeStamp As Boolean = False
        Dim CurDispTime As DateTime
        Dim iOffsetMS As Integer = 0
        Dim strDispTimestamp As String = ""
        Try
            ' Frame 0 uses m_CurFileStartTime directly. Other frames add the Int32 millisecond
            ' offset stored at byte (FrmIdx + 1) * 4 of m_CurFileTimeOffsets, so frame 5 reads
            ' bytes 24-27. Without that table but with audio, the offset is FrameInterval *
            ' (FrmIdx - NumDelayedFrames).
            If (0 = FrmIdx) Then
                CurDispTime = m_CurFileStartTime
            ElseIf m_CurFileTimeOffsets IsNot Nothing Then
                iOffsetMS = BitConverter.ToInt32(m_CurFileTimeOffsets, (FrmIdx + 1) * 4)
                CurDispTime = m_CurFileStartTime.AddMilliseconds(iOffsetMS)
            ElseIf m_StreamingTrace.HasAudio Then
                Dim OffsetMS As Int64 = m_StreamingTrace.FrameInterval * (FrmIdx - m_StreamingTrace.NumDelayedFrames)
                CurDispTime = m_CurFileStartTime.AddMilliseconds(OffsetMS)
            End If
            ' If no source applied, CurDispTime still has zero ticks and no text is produced. A
            ' read past the table's end throws, is caught, and also yields Nothing.
            If (CurDispTime.Ticks > 0) Then
                strDispTimestamp = CurDispTime.ToString("MM/dd/yyyy HH:mm:ss:fff")
                m_rTime = CurDispTime
                bHasTimeStamp = True
            End If
        Catch ex As Exception
        End Try

        If bHasTimeStamp Then
            Return strDispTimestamp
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Uses the same time sources as GetTimestamp but returns the DateTime. Here Nothing is
    ''' DateTime's default value with zero ticks, which is what out-of-range frames, frames with no
    ''' time source and read failures all return.
    ''' </summary>
    Private Function GetImageTime(ByVal FrmIdx As Integer) As DateTime
        Dim CurDispTime As DateTime
        If FrmIdx < 0 OrElse FrmIdx >= m_TotalNumFrames Then Return Nothing
        Dim bHasTimeStamp As Boolean = False
        Dim iOffsetMS As Integer = 0
        Try
            If (0 = FrmIdx) Then
                CurDispTime = m_CurFileStartTime
                bHasTimeStamp = True
            ElseIf m_CurFileTimeOffsets IsNot Nothing Then
                iOffsetMS = BitConverter.ToInt32(m_CurFileTimeOffsets, (FrmIdx + 1) * 4)
                CurDispTime = m_CurFileStartTime.AddMilliseconds(iOffsetMS)
                ' If the offset lands on a different calendar day from the start time, the time is
                ' recomputed from the next frame's offset at byte (FrmIdx + 2) * 4, minus one
                ' frame period of 1000 / m_FrameRate ms. At 25 fps that is the next offset minus
                ' 40 ms.
                If Not CurDispTime.Day = m_CurFileStartTime.Day Then
                    CurDispTime = m_CurFileStartTime.AddMilliseconds(-1000 / m_FrameRate + BitConverter.ToInt32(m_CurFileTimeOffsets, (FrmIdx + 2) * 4))
                End If
                bHasTimeStamp = True
            ElseIf m_StreamingTrace.HasAudio Then
                Dim OffsetMS As Int64 = m_StreamingTrace.FrameInterval * (FrmIdx - m_StreamingTrace.NumDelayedFrames)
                CurDispTime = m_CurFileStartTime.AddMilliseconds(OffsetMS)
                bHasTimeStamp = True
            End If
        Catch ex As Exception
        End Try
        If bHasTimeStamp Then
            Return CurDispTime
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Draws the frame's timestamp white on black into m_TimeBackground and burns it into the raw
    ''' RGB24 buffer at ImageAddr. Returns False when there is no timestamp or the copy fails. The
    ''' Graphics object is disposed on every path.
    ''' </summary>
    Private Function AddTimeStamp(ByVal ImageAddr As IntPtr, ByVal ImageWidth As Integer, ByVal FrmIdx As Integer) As Boolean
        Dim g As Graphics = Graphics.FromImage(m_TimeBackground)
        Dim strDispTimestamp As String
        Try
            strDispTimestamp = GetTimestamp(FrmIdx, m_rTime)
            If strDispTimestamp IsNot Nothing Then

                ' draw to the surface
                g.FillRectangle(m_BlackBrush, New Rectangle(0, 0, m_TimeBackground.Width, m_TimeBackground.Height))
                ' The text is drawn at the top-left over the black fill just above. That fill
                ' clears the previous call's text, because m_TimeBackground is reused between
                ' calls.
                g.DrawString(strDispTimestamp, m_Font, m_WhiteBrush, 0.0F, 0.0F)

                If Not BurnTimeStamp_RGB24(ImageAddr, m_TimeBackground, ImageWidth) Then Return False

                Return True

            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally
            g.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Puts the frame's timestamp text in lblCurrentTime and returns False when GetTimestamp yields
    ''' Nothing. The ByRef time is updated through GetTimestamp.
    ''' </summary>
    Private Function DisplayTimeStamp(ByVal FrmIdx As Integer, ByRef m_rTime As DateTime) As Boolean
        Dim strDispTimestamp As String = GetTimestamp(FrmIdx, m_rTime)
        If strDispTimestamp IsNot Nothing Then
            Try
                lblCurrentTime.Text = strDispTimestamp
            Catch ex As Exception
            End Try
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' picMinus, picPlus and picDownload swap only between a hover image and a normal image; they
    ''' have no pressed image.
    ''' </summary>
    Private Sub picMinus_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMinus.MouseEnter
        picMinus.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.ZoomOut_Over)
    End Sub

    Private Sub picMinus_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMinus.MouseLeave
        picMinus.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.ZoomOut)
    End Sub

    Private Sub picPlus_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPlus.MouseEnter
        picPlus.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.ZoomIn_Over)
    End Sub

    Private Sub picPlus_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPlus.MouseLeave
        picPlus.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.ZoomIn)
    End Sub

    Private Sub picDownload_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDownload.MouseEnter
        picDownload.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Retrieve_over)
    End Sub

    Private Sub picDownload_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picDownload.MouseLeave
        picDownload.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Retrieve)
    End Sub

    ''' <summary>
    ''' Switches to the layout without a title section. It hides the zoom buttons and buffer
    ''' indicators, moves lblPlayback to the given point, and places the control panel directly
    ''' below it with a flat color, no border and a background image. m_bTitleHidden records that
    ''' this layout is active.
    ''' </summary>
    Public Sub HideTitleSection(ByVal iLeft As Integer, ByVal iTop As Integer)
        m_bTitleHidden = True
        picPlus.Visible = False
        picMinus.Visible = False
        lblBufferIndicator.Visible = False
        pbarBufferIndicator.Visible = False

        lblPlayback.Left = iLeft
        lblPlayback.Top = iTop
        controlPanel.Location = New Point(iLeft, lblPlayback.Location.Y + lblPlayback.Height)
        controlPanel.BackColor = Color.FromArgb(243, 244, 246)
        controlPanel.BorderStyle = Windows.Forms.BorderStyle.None
        controlPanel.BackgroundImage = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.MediaBorder)

        ' The unwarp window, if present, is kept aligned with lblPlayback, 8 pixels below its top.
        If m_GenUnWarpWindow IsNot Nothing Then
            m_GenUnWarpWindow.Location = New Point(lblPlayback.Location.X, lblPlayback.Location.Y + 8)
        End If
    End Sub

    ''' <summary>
    ''' Opens an ObjectZoom window on the current frame, taking the first image source that applies.
    ''' With audio and speed 0, and the synced player paused, playing or slider-playing, it uses a
    ''' snapshot from that player. For panorama cameras it uses the unwarp window's selected view.
    ''' For non-VI03 streams, or VI03 at m_ScalableQuality 0, it uses the already decoded buffer.
    ''' Otherwise it decodes m_CurDisplayFrame's data again.
    ''' </summary>
    Public Sub picObjectZoom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picObjectZoom.Click
        Dim ImageAddr As IntPtr = IntPtr.Zero
        Dim ReturnSize As Integer
        Dim CurWidth As Integer
        Dim CurHeight As Integer
        Dim ImageFOURCC As FourCCValue
        Dim ScalableQuality As Short
        Dim bObjectZoom As Boolean = True
        Dim ObjZoom As ObjectZoom = Nothing
        Dim sFrameIdx As Integer
        Dim RGBLen As Integer
        Dim bHasPanoramaVideo As Boolean
        CurWidth = m_CurDispImageWidth
        CurHeight = m_CurDispImageHeight
        If (m_StreamingTrace.HasAudio AndAlso m_SyncAVPlayer IsNot Nothing AndAlso m_Playspeed = 0) AndAlso _
            (m_SyncAVPlayer.Status = SyncAVPlayerStatus.Pause OrElse m_SyncAVPlayer.Status = SyncAVPlayerStatus.Play OrElse _
             m_SyncAVPlayer.Status = SyncAVPlayerStatus.TrackSliderPlay) Then
            ' A failed snapshot ends the click with no window. sFrameIdx is the frame index the
            ' player reports, and it is used later for the date.
            If Not m_SyncAVPlayer.GetSnapShot(m_CurDisplayImagePtr, ReturnSize, sFrameIdx) Then Exit Sub
            ImageAddr = m_CurDisplayImagePtr
        Else
            If (m_PanoramaCameraType <> UNDEFIEND) Then
                If (m_GenUnWarpWindow IsNot Nothing) Then
                    m_GenUnWarpWindow.GetSelectViewImage(ImageAddr, ReturnSize, ImageFOURCC, ScalableQuality, CurWidth, CurHeight)
                End If

            Else
                If (m_StreamingTrace.VideoFourCC <> FourCCValue.VI03) OrElse _
                            ((m_StreamingTrace.VideoFourCC = FourCCValue.VI03) AndAlso _
                             m_ScalableQuality = 0) Then

                    ' Without m_ViDecoder, m_CurDisplayImagePtr is used even when it is zero; the
                    ' address check further down then skips the window.
                    If m_ViDecoder IsNot Nothing Then
                        If m_CurDisplayImageAddr <> IntPtr.Zero Then
                            ImageAddr = m_CurDisplayImageAddr
                            ReturnSize = m_CurDisplayImageSize
                        End If
                    Else
                        ImageAddr = m_CurDisplayImagePtr
                        ReturnSize = m_CurDisplayImageSize
                    End If

                ElseIf m_CurDisplayFrame IsNot Nothing AndAlso m_CurDisplayFrame.MyDataObject IsNot Nothing _
                                        AndAlso m_CurDisplayFrame.MyDataLen > 0 AndAlso Me.m_ViDecoder IsNot Nothing Then
                    ' m_JP2kDec falls back to m_ViDecoder the first time it is needed. The decode
                    ' runs under m_dLock, and the ObjectZoom is created inside the same lock
                    ' directly from RawDataAddr. An exception during decoding returns with no
                    ' window.
                    If (Me.m_JP2kDec Is Nothing) Then m_JP2kDec = m_ViDecoder

                    Dim RawDataAddr As IntPtr = IntPtr.Zero
                    Try
                        SyncLock (m_dLock)
                            If (Me.m_JP2kDec.DecodingOneFrm(m_CurDisplayFrame.MyDataObject, CInt(m_CurDisplayFrame.MyDataLen), _
                                                             RawDataAddr, bHasPanoramaVideo, RGBLen, CurWidth, CurHeight, False, 0) = True) Then
                                ImageAddr = RawDataAddr
                                ReturnSize = RGBLen
                                ObjZoom = New ObjectZoom(CurWidth, CurHeight, ImageAddr, ReturnSize, m_FrameWidth, m_FrameHeight, bObjectZoom, False, False)
                            End If
                        End SyncLock
                    Catch ex As Exception
                        Return
                    End Try

                End If
            End If

        End If
        ' A window opens only for a nonzero address with a positive size. Any exception while
        ' building or showing it is swallowed.
        If ImageAddr <> IntPtr.Zero AndAlso ReturnSize > 0 Then
            Try
                If ObjZoom Is Nothing Then
                    ObjZoom = New ObjectZoom(CurWidth, CurHeight, ImageAddr, ReturnSize, m_FrameWidth, m_FrameHeight, bObjectZoom, False, False)
                End If
                ObjZoom.CameraName = GetCameraName()
                ' The date choice repeats the source condition above: snapshot frames use
                ' sFrameIdx, and all other frames use m_CurDisplayFrame.FrameIndex.
                If (m_StreamingTrace.HasAudio AndAlso m_SyncAVPlayer IsNot Nothing AndAlso m_Playspeed = 0) AndAlso _
                    (m_SyncAVPlayer.Status = SyncAVPlayerStatus.Pause OrElse m_SyncAVPlayer.Status = SyncAVPlayerStatus.Play OrElse _
                     m_SyncAVPlayer.Status = SyncAVPlayerStatus.TrackSliderPlay) Then
                    ObjZoom.ImageDate = GetImageTime(sFrameIdx)
                Else
                    ObjZoom.ImageDate = GetImageTime(CInt(m_CurDisplayFrame.FrameIndex))
                End If
                ObjZoom.ShowCameraName = m_bShowSnapshotCameraName
                ObjZoom.ShowDate = m_bShowSnapshotDate
                ObjZoom.Show()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the trackbar's clip range and moves playback to its start. The call is ignored unless 0
    ''' &lt;= start &lt;= end and the frame count is known.
    ''' </summary>
    Public Sub SetPlaybackRange(ByVal StartFrameIndex As Integer, ByVal EndFrameIndex As Integer)
        If (StartFrameIndex >= 0 AndAlso StartFrameIndex <= EndFrameIndex AndAlso m_TotalNumFrames > 0) Then
            Try
                m_TrackBarActing = True
                ' Start is clamped to [NumDelayedFrames, End - 1] and End to [Start + 1,
                ' m_TotalNumFrames - 1], with Start + 1 taking priority. So StopPos is always at
                ' least one frame after StartPos. Example with 2 delayed frames and 100 frames,
                ' requesting 0..0: start = Max(2, Min(-1, 0)) = 2 and end = Max(3, Min(99, 0)) =
                ' 3.
                StartFrameIndex = Max(m_StreamingTrace.NumDelayedFrames, Min(EndFrameIndex - 1, StartFrameIndex))
                EndFrameIndex = Max(StartFrameIndex + 1, Min(m_TotalNumFrames - 1, EndFrameIndex))
                MediaTrackBar.StartPos = StartFrameIndex
                MediaTrackBar.StopPos = EndFrameIndex
                RefreshClipArrows()

                ' The trackbar value, frame index and display index all move to the clamped start
                ' together, and then m_bMustStreamingFromKeyFrame is raised.
                MediaTrackBar.Value = MediaTrackBar.StartPos
                m_StreamingTrace.CurrentFrameIndex = StartFrameIndex
                m_StreamingTrace.CurrentDisplayIndex = StartFrameIndex
                m_bMustStreamingFromKeyFrame = True
            Catch ex As Exception

            Finally
                ' m_TrackBarActing is reset in Finally, so it returns to False even if one of the
                ' updates above throws.
                m_TrackBarActing = False
            End Try
        End If
    End Sub

#End Region

End Class
