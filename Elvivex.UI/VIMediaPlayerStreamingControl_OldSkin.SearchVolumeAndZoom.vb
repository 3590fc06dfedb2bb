' Runs the search, volume and zoom features of the player control. For a time range it asks the
' server for frame indices and sets the trackbar. Object search sends a search zone and packed
' search settings to the server, then moves playback to the frame it returns, while a timer
' redraws a saved image with the search box. Volume handlers map the trackbar to the wave-out
' device's 16-bit left and right levels. Zoom handlers turn a mouse drag into fractions of the
' display, which SetDrawdibZoomParam turns into a source rectangle or normalized ROI for the
' renderer and audio/video player.
Imports Elvivex.LIB.MediaShare
Imports Elvivex.RES
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes
Imports Elvivex.LIB.IPCType
Partial Public Class VIMediaPlayerStreamingControl_OldSkin
    Inherits System.Windows.Forms.UserControl

#Region "Helper Functions"
    ''' <summary>
    ''' Asks the server which frames StartTime..EndTime covers and writes them to the ByRef indices.
    ''' If the reply is not exactly 8 bytes, or the request throws, the caller's values are kept and
    ''' only clamped. It then sets the trackbar and stream position to the start frame and sets a
    ''' flag to stream from a key frame.
    ''' </summary>
    Sub SetPlaybackRange(ByVal StartTime As Date, ByVal EndTime As Date, ByRef StartFrameIndex As Integer, ByRef EndFrameIndex As Integer)

        Dim VICmdArray(), VICmdHeaderArray() As Byte
        'Initialize a VI Command header to send to server 
        Dim CmdHeader As New CommonCMDHeader
        Dim PlaybackInfo As Boolean = False

        Dim StartFrameIndexOfPrevVideoSegment As Integer = -1, EndFrameIndexOfPrevVideoSegment As Integer = -1
        Dim strMediaFile As String = m_CurrentMeidaFile.FullPath

        ' Paths shorter than 8 characters leave the method before any request, so the ByRef
        ' indices are not touched at all.
        If strMediaFile Is Nothing = False Then
            If strMediaFile.Length < 8 Then Exit Sub
            Try
                Try
                    CmdHeader.IntParameter1 = m_CameraID
                    CmdHeader.StrParameter1 = strMediaFile
                    CmdHeader.StrParameter2 = VI.ConvertUSDateTimeString(StartTime)
                    CmdHeader.StrParameter3 = VI.ConvertUSDateTimeString(EndTime)
                    VICmdHeaderArray = VI.SetRequestHeaderObj(ClientType.Web, CommandCodes.VOD_REQUESTFRAMEINDEX, m_LSI.UserName, m_LSI.Password, m_LSI.UID, CmdHeader)
                    VICmdArray = VI.GetRemoteRequest(m_LSI.IPAddress, VICmdHeaderArray, m_LSI.Port)
                    ' The reply holds two little-endian Int32 values: the start frame at offset 0
                    ' and the end frame at offset 4. The start is raised to at least 0. The end is
                    ' lowered to the last frame when the stream's total is known.
                    If VICmdArray Is Nothing = False AndAlso VICmdArray.Length = 8 Then
                        StartFrameIndexOfPrevVideoSegment = System.Math.Max(0, BitConverter.ToInt32(VICmdArray, 0))
                        EndFrameIndexOfPrevVideoSegment = BitConverter.ToInt32(VICmdArray, 4)
                        If m_StreamingTrace.StreamingTotalFrameNumber > 0 Then
                            EndFrameIndexOfPrevVideoSegment = System.Math.Min(m_StreamingTrace.StreamingTotalFrameNumber - 1, EndFrameIndexOfPrevVideoSegment)
                        End If
                        StartFrameIndex = StartFrameIndexOfPrevVideoSegment
                        EndFrameIndex = EndFrameIndexOfPrevVideoSegment
                    End If


                Catch ex As System.Exception
                End Try
            Catch ex As System.Exception
            End Try

            Try
                '1 Check the start parameter, and set up the trackbar
                m_TrackBarActing = True

                ' Keeps start below end and at or above the delayed-frame count, then keeps end
                ' above start and within the last frame. Example with 0 delayed frames, 1000
                ' frames, start 10, end 2000: start = max(0, min(1999, 10)) = 10, and end =
                ' max(11, min(999, 2000)) = 999.
                StartFrameIndex = System.Math.Max(m_StreamingTrace.NumDelayedFrames, System.Math.Min(EndFrameIndex - 1, StartFrameIndex))
                EndFrameIndex = System.Math.Max(StartFrameIndex + 1, System.Math.Min(m_TotalNumFrames - 1, EndFrameIndex))

                If MediaTrackBar Is Nothing = False Then
                    MediaTrackBar.StartPos = StartFrameIndex
                    MediaTrackBar.StopPos = EndFrameIndex
                    MediaTrackBar.Value = MediaTrackBar.StartPos
                    RefreshClipArrows()
                End If
                m_StreamingTrace.CurrentFrameIndex = StartFrameIndex
                m_StreamingTrace.CurrentDisplayIndex = StartFrameIndex

                m_bMustStreamingFromKeyFrame = True
            Catch ex As Exception
            Finally
                m_TrackBarActing = False
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Adds a fixed 32 pixels to the picture and control panel heights.
    ''' </summary>
    Function GetHeight() As Integer
        Return lblPlayback.Height + controlPanel.Height + 32
    End Function

    Function GetWidth() As Integer
        Return lblPlayback.Width
    End Function

    Sub SetBackColor(ByRef clrNew As System.Drawing.Color)
        FP_Playback.BackColor = clrNew
    End Sub

    ''' <summary>
    ''' Draws a PTZ overlay only when the red-box flag is set. The unwarp window takes precedence
    ''' over the 360 window. Exceptions are swallowed so painting never throws.
    ''' </summary>
    Public Sub PaintVirtualPTZBox()
        Try
            If m_bRedPTZBox Then
                If m_bGenUnWarpWindow Then
                    DrawVirtualPTZOverlay(CaptureHDCFromPictureBox())
                ElseIf m_bVirtual360CameraWindow Then
                    DrawVirtual360PTZOverlay(CaptureHDCFromPictureBox())
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A rectangle with both X and Width equal to 0 counts as no selection, and nothing is drawn.
    ''' Drawing also needs m_Graphics, which exists only in Drawdib search mode.
    ''' </summary>
    Private Sub DrawBox()
        If m_bObjectSearch Then
            If m_rectObjectRect.X = 0 And m_rectObjectRect.Width = 0 Then
                Exit Sub
            Else
                If m_Graphics IsNot Nothing Then
                    DrawDispZone(m_rectObjectRect, Me.lblPlayback)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Graphics, brush and pen are created on first use, cached in fields and reused on later
    ''' calls. Because of the cache, the first picture box passed in stays the drawing target. The
    ''' rectangle is drawn as a 3-pixel orange outline.
    ''' </summary>
    Private Sub DrawDispZone(ByVal CustomRect As Rectangle, ByVal picbox As PictureBox)
        If m_GraphicsBox Is Nothing Then
            m_GraphicsBox = picbox.CreateGraphics()
        End If
        If m_bBrush Is Nothing Then
            m_bBrush = New SolidBrush(Color.FromArgb(255, 132, 8))
        End If
        If m_pPen Is Nothing Then
            m_pPen = New Pen(m_bBrush, 3)
        End If

        Dim x As Integer = CustomRect.X
        Dim y As Integer = CustomRect.Y
        Dim w As Integer = CustomRect.Width
        Dim h As Integer = CustomRect.Height

        If m_GraphicsBox IsNot Nothing Then
            m_GraphicsBox.DrawRectangle(m_pPen, CustomRect)
        End If

    End Sub

    ''' <summary>
    ''' Sends an object-search request and returns True when the server gives back a frame index in
    ''' range. The zone is sent as "left,top,right,bottom" in frame pixels. Sensitivity, precision
    ''' and a derived aperture are packed into one integer.
    ''' </summary>
    Public Function DoObjectSearch(ByVal FileToSearch As String, ByVal Sensitivity As Integer, ByVal precision As Integer, ByVal StartFrameIndex As Integer, ByVal EndFrameIndex As Integer, ByVal SearchZone As Rectangle, ByRef MotionFrameIndex As Integer) As Boolean
        DoObjectSearch = False
        Dim validateCmd As New CommonCMDHeader
        validateCmd.StrParameter1 = FileToSearch
        validateCmd.StrParameter2 = SearchZone.Left.ToString + "," + SearchZone.Top.ToString + "," + SearchZone.Right.ToString + "," + SearchZone.Bottom.ToString

        Dim sen As Integer = 0
        ' Sensitivity is clamped to 1..99. When it is 20 or less, the aperture snaps it to a
        ' multiple of 1.25 using CInt's round-half-to-even. For 10: 10/1.25 = 8, 8*1.25 = 10, so
        ' aper = 10. For 7: 5.6 rounds to 6, 7.5 rounds to 8, so aper = 8. For 3: 2.4 rounds to 2,
        ' and 2.5 rounds to 2. Above 20, aper stays at 20.
        sen = Math.Max(1, Math.Min(99, Sensitivity))
        Dim aper As Integer
        If sen <= 20 Then
            aper = Math.Max(1, CInt(CInt(sen / 1.25) * 1.25))
        Else
            aper = 20
        End If

        ' Bits 0-7 hold sensitivity, bits 8-15 precision and bits 16+ the aperture. With sen 10,
        ' precision 30 and aper 10: 10 + 7680 + 655360 = 663050. Values of 256 or more would spill
        ' into the next field.
        validateCmd.IntParameter1 = sen Or (precision << 8) Or (aper << 16)
        validateCmd.StrParameter3 = "Smart"
        validateCmd.IntParameter2 = Math.Max(0, StartFrameIndex)
        ' The frame range starts at 0 or later and ends at the last frame or earlier.
        validateCmd.IntParameter3 = Math.Min(m_TotalNumFrames - 1, EndFrameIndex)

        Dim vCmdH As Byte()
        vCmdH = VI.SetRequestHeaderObj(ClientType.Web, CommandCodes.Search_Object, m_LSI.UserName, m_LSI.Password, m_LSI.UID, validateCmd)

        Dim VICmdArray() As Byte = VI.GetRemoteRequest(m_LSI.IPAddress, vCmdH, m_LSI.Port)
        ' The first 4 bytes of the reply are read as the result. A negative value, or a value
        ' beyond the frame count, makes the method return False.
        If VICmdArray IsNot Nothing Then
            MotionFrameIndex = BitConverter.ToInt32(VICmdArray, 0)
            If MotionFrameIndex >= 0 AndAlso MotionFrameIndex <= m_TotalNumFrames Then
                DoObjectSearch = True
            End If
        End If
    End Function


    ''' <summary>
    ''' Same request as DoObjectSearch with the same command code and "Smart" tag. Here sensitivity
    ''' is sent unclamped, and the caller's area percentage fills bits 16+ in place of the derived
    ''' aperture.
    ''' </summary>
    Public Function DoSmartSearch(ByVal FileToSearch As String, ByVal Sensitivity As Integer, ByVal AreaPercentage As Integer, ByVal precision As Integer, ByVal StartFrameIndex As Integer, ByVal EndFrameIndex As Integer, ByVal SearchZone As Rectangle, ByRef MotionFrameIndex As Integer) As Boolean
        DoSmartSearch = False
        Dim validateCmd As New CommonCMDHeader
        validateCmd.StrParameter1 = FileToSearch
        validateCmd.StrParameter2 = SearchZone.Left.ToString + "," + SearchZone.Top.ToString + "," + SearchZone.Right.ToString + "," + SearchZone.Bottom.ToString
        validateCmd.StrParameter3 = "Smart"

        Dim sen As Integer = 0
        sen = Sensitivity 

        validateCmd.IntParameter1 = sen Or (precision << 8) Or (AreaPercentage << 16)
        validateCmd.IntParameter2 = Math.Max(0, StartFrameIndex)
        validateCmd.IntParameter3 = Math.Min(m_TotalNumFrames - 1, EndFrameIndex)

        Dim vCmdH As Byte()
        vCmdH = VI.SetRequestHeaderObj(ClientType.Web, CommandCodes.Search_Object, m_LSI.UserName, m_LSI.Password, m_LSI.UID, validateCmd)

        Dim VICmdArray() As Byte = VI.GetRemoteRequest(m_LSI.IPAddress, vCmdH, m_LSI.Port)
        If VICmdArray IsNot Nothing Then
            MotionFrameIndex = BitConverter.ToInt32(VICmdArray, 0)
            If MotionFrameIndex >= 0 AndAlso MotionFrameIndex <= m_TotalNumFrames Then
                DoSmartSearch = True
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' The options dialog stores its settings in configuration. The values are reloaded only when
    ''' the user clicks OK.
    ''' </summary>
    Private Sub picSearchOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSearchOptions.Click
        Dim optionDlg As New ObjectSearchOptions
        If optionDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            LoadSearchOptions()
        End If
    End Sub

    ''' <summary>
    ''' Reads sensitivity and speed from configuration, using "10" and "100" when missing or empty.
    ''' Val gives 0 for text that is not numeric. Quality is 30% of the speed, capped at 30: a speed
    ''' of 100 gives 30, and 50 gives 15.
    ''' </summary>
    Private Sub LoadSearchOptions()
        Dim tempValue As String = ""

        tempValue = VIConfig.VIGetConfigureValue("ObjectSearchSensitivity")
        If tempValue Is Nothing OrElse tempValue.Length() < 1 Then
            tempValue = "10"
        End If
        m_iSearchSensitivity = CInt(Val(tempValue))
        tempValue = VIConfig.VIGetConfigureValue("ObjectSearchSpeed")
        If tempValue Is Nothing OrElse tempValue.Length() < 1 Then
            tempValue = "100"
        End If
        Dim ss As Integer = CInt(Val(tempValue))
        m_iSearchQuality = CInt(ss * 0.3)
        If m_iSearchQuality > 30 Then
            m_iSearchQuality = 30
        End If
    End Sub

    ''' <summary>
    ''' Turns object-search mode on or off. Turning it on with a DirectShow display rebuilds the
    ''' display in Drawdib mode, drawing on a GDI device context from the picture box, so the timer
    ''' can paint frames and the box by hand. Turning it off releases that context, disposes the
    ''' Graphics and hands the window handle back to DirectShow.
    ''' </summary>
    Private Sub picSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSearch.Click
        ResetObjSrchRefresh()
        m_bObjectSearch = Not m_bObjectSearch


        If m_bObjectSearch Then
            If m_UseDirectX AndAlso TypeOf m_VIDisplay Is VIDisplayDShow Then
                Try

                    If m_VIDisplay IsNot Nothing Then
                        m_VIDisplay.Close()
                        m_VIDisplay = Nothing
                    End If
                    m_bForceDrawdib = True
                    If m_Graphics Is Nothing Then
                        m_Graphics = Me.lblPlayback.CreateGraphics()
                    End If
                    ' The HDC stays held in m_H until search mode is turned off. That is why the
                    ' off branch calls ReleaseHdc before Dispose.
                    m_H = m_Graphics.GetHdc()
                    m_VIDisplay = GetVIDisplay(m_FrameWidth, m_FrameHeight)
                    If m_SyncAVPlayer IsNot Nothing Then
                        m_SyncAVPlayer.ForceDrawdib(m_H, m_VIDisplay)
                    End If
                Catch ex As Exception

                End Try
            End If
            Me.picSearchNext.Visible = True

            Me.picSearchOptions.Visible = True

        Else

            ' Turning search mode off depends on this condition, not on the display type. The
            ' search buttons are hidden either way.
            If m_UseDirectX AndAlso (m_FrameWidth <= 2000 OrElse m_FrameHeight <= 1800 OrElse m_StreamingTrace.VideoFourCC = FourCCValue.Scaleable) Then
                Try
                    If m_VIDisplay IsNot Nothing Then
                        m_VIDisplay.Close()
                        m_VIDisplay = Nothing
                    End If
                    m_bForceDrawdib = False
                    If m_Graphics IsNot Nothing Then
                        m_Graphics.ReleaseHdc(m_H)
                        m_Graphics.Dispose()
                        m_Graphics = Nothing
                    End If
                    m_VIDisplay = GetVIDisplay(m_FrameWidth, m_FrameHeight)
                    m_H = Me.lblPlayback.Handle
                    If m_SyncAVPlayer IsNot Nothing Then
                        m_SyncAVPlayer.RecoverDirectShow(m_H, m_VIDisplay)
                    End If
                Catch ex As Exception
                End Try
            End If

            Me.picSearchNext.Visible = False
            Me.picSearchOptions.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Searches forward from the current frame for change inside the selected box, moves playback
    ''' to the first hit and shows the frame number. Without a selected box it shows an error and
    ''' returns.
    ''' </summary>
    Private Sub picSearchNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSearchNext.Click
        If m_rectObjectRect.X = 0 And m_rectObjectRect.Width = 0 Then
            MessageBox.Show(My.Resources.ErrorNoRangeSelected, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Static locals keep their values between clicks. StartFrameIndex holds the last hit, so
        ' the next search starts there or later. It goes back to 0 when a search finds nothing.
        Static StartFrameIndex As Integer = 0
        m_ObjectSearchRedrawFlag = True

        Me.TimerObjectSearchModeDisplay.Enabled = True

        Dim resultFrameIndex As Integer = 0
        Dim FrameStep As Integer = 5
        Static LastSearchResult As Integer = -1
        If m_StreamingTrace Is Nothing Then
            Exit Sub
        End If
        Dim orgWidth, orgHeight As Integer
        If m_StreamingTrace.VideoFourCC = FourCCValue.Scaleable Then
            orgWidth = m_StreamingTrace.ScalableWidth
            orgHeight = m_StreamingTrace.ScalableHeight
        Else
            orgWidth = m_StreamingTrace.StreamingWidth
            orgHeight = m_StreamingTrace.StreamingHeight
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim orgSearchRect As Rectangle
        ' Converts the box from picture-box pixels to frame pixels. Example: X = 100 in a 400-wide
        ' box on a 1280-wide frame gives 100*1280/400 = 320. Scalable streams use the scalable
        ' size instead of the streaming size.
        orgSearchRect.X = CInt((Me.m_rectObjectRect.X * orgWidth) / Me.lblPlayback.Width)
        orgSearchRect.Y = CInt((Me.m_rectObjectRect.Y * orgHeight) / Me.lblPlayback.Height)
        orgSearchRect.Width = CInt((Me.m_rectObjectRect.Width * orgWidth) / Me.lblPlayback.Width)
        orgSearchRect.Height = CInt((Me.m_rectObjectRect.Height * orgHeight) / Me.lblPlayback.Height)
        ' If playback still sits within 5 frames of the last hit, it moves 5 frames ahead so the
        ' same hit is not found again.
        If LastSearchResult >= 0 AndAlso Math.Abs(LastSearchResult - m_StreamingTrace.CurrentFrameIndex) < 5 Then
            m_StreamingTrace.CurrentFrameIndex += 5
        End If
        ' Saves the frame now on screen into m_CurDisplayImagePtr, pausing first if it is playing.
        ' The timer repaints that copy while the search box is shown.
        If m_SyncAVPlayer IsNot Nothing AndAlso m_SyncAVPlayer.Status = SyncAVPlayerStatus.Playing Then
            m_SyncAVPlayer.PausePlay()
            Dim newImageAddr As IntPtr = IntPtr.Zero
            m_SyncAVPlayer.GetCurDispImage(newImageAddr)
            If newImageAddr <> IntPtr.Zero Then
                VI.CopyMemory(m_CurDisplayImagePtr, newImageAddr, m_CurDisplayImageSize)
            End If
        ElseIf m_CurDisplayImagePtr <> IntPtr.Zero Then
            VI.CopyMemory(m_CurDisplayImagePtr, m_CurDisplayImageAddr, m_CurDisplayImageSize)
        End If
        Try
            ' Searches up to the total frame count. The sensitivity and quality come from
            ' LoadSearchOptions.
            If DoObjectSearch(m_CurrentMeidaFile.FullPath _
                              , m_iSearchSensitivity _
                              , m_iSearchQuality _
                              , Math.Max(m_StreamingTrace.CurrentFrameIndex, StartFrameIndex) _
                              , m_TotalNumFrames _
                              , orgSearchRect _
                              , resultFrameIndex) Then
                Me.Cursor = Cursors.Default
                ' Diplay Result
                LastSearchResult = resultFrameIndex
                m_StreamingTrace.CurrentDisplayIndex = resultFrameIndex
                ' Stops playback at the hit and resets the display interval for the new speed.
                SetSpeed(0)
                m_StreamingTrace.ResetDisplayInterval(m_Playspeed)
                Clearlbls()
                lblResult.Text = My.Resources.Player_ObjectSearchFound & resultFrameIndex
                StartFrameIndex = resultFrameIndex
                ' Passes minus the 5-frame step to the frame-stepping handler. The trackbar is
                ' then moved to the hit, with a floor of 0.
                HandlePreNextFrame(-FrameStep)
                Me.MediaTrackBar.Value = Math.Max(resultFrameIndex, 0)

                If m_CurDisplayImagePtr <> IntPtr.Zero Then
                    VI.CopyMemory(m_CurDisplayImagePtr, m_CurDisplayImageAddr, m_CurDisplayImageSize)
                End If
            Else
                Me.Cursor = Cursors.Default
                MessageBox.Show(My.Resources.WarningNoObjectSearchFound, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                StartFrameIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Keeps the player output and the unwarp window sized to the picture box. The unwarp window is
    ''' kept 8 pixels shorter.
    ''' </summary>
    Private Sub lblPlayback_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPlayback.SizeChanged
        If m_SyncAVPlayer IsNot Nothing Then
            m_SyncAVPlayer.UpdateDisplayParam(Me.lblPlayback.Width, Me.lblPlayback.Height)
        End If
        If m_GenUnWarpWindow IsNot Nothing Then
            m_GenUnWarpWindow.Width = Me.lblPlayback.Width
            m_GenUnWarpWindow.Height = Me.lblPlayback.Height - 8
        End If
    End Sub

    ''' <summary>
    ''' Runs only for non-panoramic cameras, and only after a search has set the redraw flag. Each
    ''' tick it repaints the saved frame and draws the search box on top, so the box stays visible
    ''' over the paused image.
    ''' </summary>
    Private Sub TimerObjectSearchModeDisplay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerObjectSearchModeDisplay.Tick
        If m_PanoramaCameraType <> PanoramaCameraType.NullCamera Then
            Exit Sub
        End If
        Try
            If m_ObjectSearchRedrawFlag AndAlso m_CurDisplayImagePtr <> IntPtr.Zero Then
                If m_VIDisplay IsNot Nothing Then
                    DisplayOneImage(m_CurDisplayImagePtr, m_CurDisplayImageSize, m_H, Me.lblPlayback.Width, Me.lblPlayback.Height, m_rTime)
                End If
                DrawBox()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the camera by ID in the server's list on the first call and caches it in m_Camera.
    ''' Later calls return the cached name. If there is no match, no server info or an exception, it
    ''' returns an empty string.
    ''' </summary>
    Private Function GetCameraName() As String
        Try
            If m_Camera Is Nothing Then
                If m_LSI Is Nothing OrElse m_LSI.Server Is Nothing Then
                    Exit Try
                End If
                For Each newCamera As Camera In m_LSI.Server.Cameras
                    If newCamera.CameraID = m_CameraID Then
                        m_Camera = newCamera
                        Return newCamera.CameraName

                    End If
                Next

            Else
                Return m_Camera.CameraName
            End If

        Catch ex As Exception

        End Try
        Return String.Empty
    End Function

#Region "Volumn Control"
    ''' <summary>
    ''' While the button is held, mouse moves change the volume. MouseUp clears the flag.
    ''' </summary>
    Private Sub Sound_Track_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sound_Track.MouseDown
        Me.m_ttGlobal.SetToolTip(Me.Sound_Track, Me.Sound_Track.Value.ToString())
        m_bIsSoundTrackAction = True
    End Sub

    Private Sub Sound_Track_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sound_Track.MouseEnter
        Me.m_ttGlobal.SetToolTip(Me.Sound_Track, My.Resources.Volume)
    End Sub

    Private Sub Sound_Track_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sound_Track.MouseLeave
        Me.m_ttGlobal.SetToolTip(Me.Sound_Track, "")
    End Sub

    Private Sub Sound_Track_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sound_Track.MouseMove
        If m_bIsSoundTrackAction = True Then
            ' Maps the cursor's X position to a value on the trackbar. Example: X = 60 on a
            ' 120-pixel-wide bar with Maximum 100 gives 50.
            Sound_Track.Value = (e.X / Sound_Track.Width) * Sound_Track.Maximum
            m_VolumeValue = Me.Sound_Track.Value
            SetVolume()
            Me.m_ttGlobal.SetToolTip(Me.Sound_Track, Me.m_VolumeValue.ToString())

        End If
    End Sub

    Private Sub Sound_Track_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Sound_Track.MouseUp
        m_bIsSoundTrackAction = False
        Me.m_ttGlobal.SetToolTip(Me.Sound_Track, "")
    End Sub

    ''' <summary>
    ''' Unmuting restores the level that SetVolume last wrote to m_PrevVolume, including balance.
    ''' The trackbar value is not changed.
    ''' </summary>
    Private Sub BTN_Mute_Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Mute_Off.Click

        BTN_Mute_On.Enabled = True
        BTN_Mute_Off.Enabled = False
        BTN_Mute_On.Visible = True
        BTN_Mute_Off.Visible = False
        VIWave.waveOutSetVolume(IntPtr.Zero, m_PrevVolume)
    End Sub

    ''' <summary>
    ''' Muting writes 0 to both channels. The last real level is still in m_PrevVolume for unmuting.
    ''' </summary>
    Private Sub BTN_Mute_On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Mute_On.Click
        BTN_Mute_On.Enabled = False
        BTN_Mute_Off.Enabled = True
        BTN_Mute_On.Visible = False
        BTN_Mute_Off.Visible = True
        VIWave.waveOutSetVolume(IntPtr.Zero, 0)
    End Sub

    ''' <summary>
    ''' Runs only once, guarded by m_bIsVolumeInit. It reads the device volume onto a 0..100 scale.
    ''' Anything below a quarter of the range is raised to it: with 0..100 the floor is 25, so a
    ''' device level of 10 becomes 25 before it is written back.
    ''' </summary>
    Private Sub InitVolume()
        If m_bIsVolumeInit = True Then
            Exit Sub
        End If
        Me.Sound_Track.Minimum = 0
        Me.Sound_Track.Maximum = 100
        
        GetVolume()
        
        Me.Sound_Track.Value = m_VolumeValue
        If (Me.Sound_Track.Value < CInt(Me.Sound_Track.Minimum + (Me.Sound_Track.Maximum - Me.Sound_Track.Minimum) / 4)) Then
            m_VolumeValue = Me.Sound_Track.Minimum + (Me.Sound_Track.Maximum - Me.Sound_Track.Minimum) / 4
            Me.Sound_Track.Value = m_VolumeValue
        End If
        SetVolume()
        'Set this to true to make sure this action will be execute once.
        m_bIsVolumeInit = True
    End Sub

    ''' <summary>
    ''' The wave-out volume packs the left channel in the low 16 bits and the right channel in the
    ''' high 16 bits. Balance is the right share scaled to 0..100, with 50 when both are equal.
    ''' Volume is the louder channel scaled to 0..100. If the call fails, both stay 0, so balance
    ''' becomes 50 and volume 0.
    ''' </summary>
    Private Sub GetVolume()
        Dim left As Long
        Dim right As Long
        Dim v As UInteger
        Dim ret As Integer = VIWave.waveOutGetVolume(IntPtr.Zero, v)
        If ret = 0 Then
            left = Convert.ToInt64(v) And &HFFFF
            right = (Convert.ToInt64(v) >> 16) And &HFFFF
        End If
        If right = left Then
            m_BalanceValue = 50
        Else
            ' Example: left 65535 and right 32768 give 32768*100 \ 98303 = 33.
            m_BalanceValue = (right * Sound_Track.Maximum) \ (right + left)
        End If
        ' Multiplication happens before integer division here. A louder channel of 65535 gives
        ' 65535*100 \ 65535 = 100.
        m_VolumeValue = CInt(Math.Max(right, left) * Sound_Track.Maximum \ &HFFFF)
        Sound_Track.Value = m_VolumeValue
    End Sub

    ''' <summary>
    ''' Scales the 0..100 volume to 0..65535 for the louder channel and lowers the other channel by
    ''' the balance. The result is packed as left low and right high, written to the device and kept
    ''' in m_PrevVolume for unmute.
    ''' </summary>
    Private Sub SetVolume()
        ' A volume of 50 gives 50*65535/100 = 32767.5, which becomes 32768 when stored in the
        ' Long.
        Dim vol As Long = m_VolumeValue * &HFFFF / Sound_Track.Maximum
        Dim left, right As Long
        ' With balance 50 or less, left is full and right is scaled down. At 33, right =
        ' vol*33/67. At 0, right is 0. With balance above 50, right is full and left is reduced in
        ' the same way.
        If m_BalanceValue > 50 Then
            right = vol
            left = (vol * (Sound_Track.Maximum - m_BalanceValue)) / m_BalanceValue
        Else
            left = vol
            right = (vol * m_BalanceValue) / (Sound_Track.Maximum - m_BalanceValue)
        End If
        Dim v As UInteger = Convert.ToUInt32((left And &HFFFF) + ((right << 16) And &HFFFF0000))
        VIWave.waveOutSetVolume(IntPtr.Zero, v)
        m_PrevVolume = v
    End Sub
#End Region


    ''' <summary>
    ''' Sets the mute button images from the shared image list when the control loads.
    ''' </summary>
    Private Sub VIMediaPlayerStreamingControl_OldSkin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BTN_Mute_On.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Sound)
        Me.BTN_Mute_Off.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.NoSound)
    End Sub

#Region "Blit Zoom"
    ''' <summary>
    ''' Stores a region of interest as fractions of the frame. All zeros means no ROI, which
    ''' SetDrawdibZoomParam also uses for the real-size zoom.
    ''' </summary>
    Private Sub SetNormalizedROI(ByVal fsx As Double, ByVal fsy As Double, ByVal fw As Double, ByVal fh As Double)
        m_ROIfsx = fsx
        m_ROIfsy = fsy
        m_ROIfw = fw
        m_ROIfh = fh
    End Sub

    Private Sub ResetNormalizedROI()
        m_ROIfsx = 0
        m_ROIfsy = 0
        m_ROIfw = 0
        m_ROIfh = 0
    End Sub

    ''' <summary>
    ''' A left-button press starts a zoom drag from this point. Any button sets the pressed flag,
    ''' and the point is saved only for non-panoramic cameras.
    ''' </summary>
    Private Sub lblPlayback_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblPlayback.MouseDown
        bMousePressed = True
        If m_PanoramaCameraType = PanoramaCameraType.NullCamera Then


            If e.Button = Windows.Forms.MouseButtons.Left Then
                m_bZoomRegion = True
            End If
            m_RegionX = e.X
            m_RegionY = e.Y
        End If
    End Sub

    Private Sub lblPlayback_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblPlayback.MouseMove
        If Not bMousePressed Then
            Exit Sub
        End If
        If m_PanoramaCameraType <> PanoramaCameraType.NullCamera Then
            Exit Sub
        End If
        If m_bZoomRegion Then

            m_bHighLight = True
            ' Turns the drag start and the current point into fractions of the picture box, 0..1.
            ' SetDrawdibZoomParam later uses these fractions.
            m_ZoomFactorX = (m_RegionX) / Me.lblPlayback.Width
            m_ZoomFactorY = (m_RegionY) / Me.lblPlayback.Height
            m_ZoomFactorX2 = e.X / Me.lblPlayback.Width
            m_ZoomFactorY2 = e.Y / Me.lblPlayback.Height

        Else
            m_bHighLight = False
        End If
        ' Highlights only when the drag goes right and down from the start point. Other directions
        ' leave the last highlight as it was.
        If m_ZoomFactorX < m_ZoomFactorX2 And m_ZoomFactorY < m_ZoomFactorY2 And m_bHighLight Then
            If m_VIDisplay IsNot Nothing Then
                If TypeOf m_VIDisplay Is VIDisplayDShow Then
                    Dim VIDShow As VIDisplayDShow
                    VIDShow = DirectCast(m_VIDisplay, VIDisplayDShow)
                    VIDShow.HighlightRegion(m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                ElseIf TypeOf m_VIDisplay Is VIDisplayDX3D Then
                    Dim VIDShow As VIDisplayDX3D
                    VIDShow = DirectCast(m_VIDisplay, VIDisplayDX3D)
                    VIDShow.SetHighLightRegion(m_H, True, m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works out the new source rectangle for zoom type 2, real size, or type 3, zoom into the
    ''' dragged region. It then passes it to the audio/video player when the stream has audio. Type
    ''' 1 changes nothing here.
    ''' </summary>
    Private Sub SetDrawdibZoomParam()
        Dim orgWidth, orgHeight As Integer
        If m_StreamingTrace.VideoFourCC = FourCCValue.Scaleable Then
            orgWidth = m_StreamingTrace.ScalableWidth
            orgHeight = m_StreamingTrace.ScalableHeight
        Else
            orgWidth = m_FrameWidth
            orgHeight = m_FrameHeight
        End If


        If m_Zoomtype = 1 Then
            '1-Hard and Soft blit ZoomIn
        ElseIf m_Zoomtype = 2 Then
            '-----2- Soft real size---------
            m_CurSrcRect.X = 0
            m_CurSrcRect.Y = 0
            m_CurSrcRect.Width = orgWidth
            m_CurSrcRect.Height = orgHeight
        ElseIf m_Zoomtype = 3 Then
            '---------3-----------------
            ' Soft Zoom
            Dim Zl As Integer = CInt(m_CurSrcRect.X + m_ZoomFactorX * m_CurSrcRect.Width)
            Dim Zh As Integer
            Dim Zt As Integer = CInt(m_CurSrcRect.Y + m_ZoomFactorY * m_CurSrcRect.Height)
            Dim Zb As Integer

            ' Zoom type 3 applies the drag fractions inside the current source rectangle, so
            ' repeated zooms nest. Example with a 1280x720 rectangle at 0,0 and fractions
            ' 0.25..0.75: left 320, top 180, right min(1279, 960) = 960 and bottom 540. That gives
            ' X 320, Y 180, width 641, height 361.
            Zh = CInt(Math.Min(orgWidth - 1, m_CurSrcRect.X + m_ZoomFactorX2 * m_CurSrcRect.Width))
            Zb = CInt(Math.Min(orgHeight - 1, m_CurSrcRect.Y + m_ZoomFactorY2 * m_CurSrcRect.Height))

            m_CurSrcRect.X = Math.Max(0, Zl)
            m_CurSrcRect.Y = Math.Max(0, Zt)
            m_CurSrcRect.Width = Zh - Zl + 1
            m_CurSrcRect.Height = Zb - Zt + 1
        End If

        ' For scalable streams, the rectangle is also stored as fractions of the frame. The
        ' example above gives 0.25, 0.25, about 0.50 and about 0.50. Type 2 clears the ROI to all
        ' zeros.
        If m_StreamingTrace.VideoFourCC = FourCCValue.Scaleable Then
            If m_Zoomtype = 2 Then
                m_ROIfsx = 0
                m_ROIfsy = 0
                m_ROIfw = 0
                m_ROIfh = 0
            ElseIf m_Zoomtype = 3 Then
                m_ROIfsx = CDbl(m_CurSrcRect.X / orgWidth)
                m_ROIfsy = CDbl(m_CurSrcRect.Y / orgHeight)
                m_ROIfw = CDbl(m_CurSrcRect.Width / orgWidth)
                m_ROIfh = CDbl(m_CurSrcRect.Height / orgHeight)
            End If
        End If
        ' Only the audio/video player gets the new rectangle here. Scalable streams pass the
        ' normalized ROI, or reset it for type 2. Other streams pass the pixel rectangle.
        If m_StreamingTrace.HasAudio Then
            If m_SyncAVPlayer IsNot Nothing Then

                If m_StreamingTrace.VideoFourCC = FourCCValue.Scaleable Then
                    If m_Zoomtype = 2 Then
                        m_SyncAVPlayer.CurSrcRect = m_CurSrcRect
                        m_SyncAVPlayer.ResetNormalizedROI()
                    ElseIf m_Zoomtype = 3 Then
                        m_SyncAVPlayer.SetNormalizedROI(m_ROIfsx, m_ROIfsy, m_ROIfw, m_ROIfh)
                    End If
                Else
                    m_SyncAVPlayer.CurSrcRect = m_CurSrcRect
                End If
            End If
        End If
    End Sub
#End Region

End Class
