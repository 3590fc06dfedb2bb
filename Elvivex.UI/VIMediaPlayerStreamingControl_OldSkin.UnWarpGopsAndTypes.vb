' Handles the playback surface's mouse-up zoom and object-search selection, embeds a panorama
' unwarp window over the playback area, and runs several request/reply exchanges with the
' recording server. Each server exchange follows the same path: fill a CommonCMDHeader, wrap it
' with SetRequestHeaderObj using the login credentials, send it with GetRemoteRequest, then parse
' the returned byte array field by field with BitConverter. The unwarp helpers share
' m_GenUnWarpWindow and m_DoUnWarp. LaunchUnWarpWindow creates and shows the window,
' RefreshUnWarpImage feeds it frames while m_DoUnWarp is set, and UnWarpRelease disposes it. A
' nested TrackBar subclass maps slider positions to clip frame indices.
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes
Imports Elvivex.LIB.VI
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Elvivex.RES.Resources

Partial Public Class VIMediaPlayerStreamingControl_OldSkin
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Finishes a drag that began at the press point m_RegionX/m_RegionY, only while bMousePressed
    ''' is set. Panorama cameras skip all zoom handling, and only the pressed flag is cleared.
    ''' </summary>
    Private Sub lblPlayback_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblPlayback.MouseUp
        If Not bMousePressed Then
            Exit Sub
        End If
        If m_PanoramaCameraType = IPCType.PanoramaCameraType.None Then
            ' Highlight and zoom state are cleared on every release, so zoom is applied below only
            ' if this release sets a new zoom type.
            m_bZoomRegion = False
            m_bHighLight = False
            m_Zoomtype = 0

            Dim iX As Integer
            Dim iY As Integer
            iX = e.X
            iY = e.Y


            Dim g As Graphics
            Dim rectZoom As Rectangle
            Dim v As VIDisplayDShow = Nothing
            Dim g_v As VIDisplayDrawDib = Nothing
            Dim m_v As VIDisplayDX3D = Nothing

            If m_bObjectSearch Then
                ' Builds a normalised rectangle from the two corners, whatever the drag direction.
                ' For example, a press at (100,50) and a release at (40,80) give x=40, y=50, width
                ' 60, height 30.
                rectZoom = New Rectangle(System.Math.Min(m_RegionX, iX), System.Math.Min(m_RegionY, iY), System.Math.Abs(m_RegionX - iX), System.Math.Abs(m_RegionY - iY))
                g = Me.lblPlayback.CreateGraphics
                Me.DrawDispZone(rectZoom, Me.lblPlayback)
                Me.m_rectObjectRect = rectZoom
                g.Dispose()
            Else
                ' A click without movement changes nothing, so m_Zoomtype stays 0 and no display
                ' call is made.
                If (iX <> m_RegionX OrElse iY <> m_RegionY) Then
                    If e.Button = MouseButtons.Left Then
                        ' A left drag to the right selects a region. The corners are turned into
                        ' fractions of the control size, and the far corner is capped at 1 in case
                        ' the release is outside the control. For example, on a 640x480 label, a
                        ' drag from (160,120) to (480,360) gives 0.25, 0.25, 0.75 and 0.75.
                        If m_RegionX < iX Then
                            m_Zoomtype = 3
                            m_ZoomFactorX = CDbl(m_RegionX) / CDbl(Me.lblPlayback.Width)
                            m_ZoomFactorY = CDbl(System.Math.Min(m_RegionY, iY)) / CDbl(Me.lblPlayback.Height)
                            m_ZoomFactorX2 = System.Math.Min(1, CDbl(iX) / CDbl(Me.lblPlayback.Width))
                            m_ZoomFactorY2 = System.Math.Min(1, CDbl(System.Math.Max(m_RegionY, iY)) / CDbl(Me.lblPlayback.Height))

                        Else
                            ' A left drag to the left resets the view to the full frame, using the
                            ' 0..1 range on both axes.
                            m_Zoomtype = 2
                            m_ZoomFactorX = 0
                            m_ZoomFactorY = 0
                            m_ZoomFactorX2 = 1
                            m_ZoomFactorY2 = 1
                            m_bHighLight = False

                        End If
                    End If
                End If

                Try

                    ' Dispatches on the concrete display type, because each renderer exposes its
                    ' own zoom calls. The DX3D variant also takes the handle m_H.
                    If Me.m_Zoomtype > 0 AndAlso Not (m_VIDisplay Is Nothing) Then
                        If TypeOf m_VIDisplay Is VIDisplayDShow Then
                            v = DirectCast(m_VIDisplay, VIDisplayDShow)

                            If m_Zoomtype = 1 Then
                                v.ProcessZoomIn(m_ZoomFactorX, m_ZoomFactorY)
                            ElseIf m_Zoomtype = 2 Then
                                v.ProcessZoomOut(m_ZoomFactorX, m_ZoomFactorY)
                            ElseIf m_Zoomtype = 3 Then
                                v.ProcessZoomRegion(m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                            End If


                        ElseIf TypeOf m_VIDisplay Is VIDisplayDX3D Then
                            m_v = DirectCast(m_VIDisplay, VIDisplayDX3D)
                            ' Clears any DX3D highlight before zooming so it does not stay drawn
                            ' over the new view.
                            m_v.SetHighLightRegion(Me.m_H, False, 0.0, 0.0, 1.0, 1.0)
                            ' MJ2C streams on a DX3D display are zoomed through the same
                            ' SetDrawdibZoomParam path as DrawDib displays, not through the DX3D
                            ' zoom calls.
                            If Me.m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.MJ2C Then
                                Me.SetDrawdibZoomParam()
                            Else
                                If m_Zoomtype = 1 Then
                                    m_v.ProcessZoomIn(m_H, m_ZoomFactorX, m_ZoomFactorY)
                                ElseIf m_Zoomtype = 2 Then
                                    m_v.ProcessZoomOut(m_H, m_ZoomFactorX, m_ZoomFactorY, True)
                                ElseIf m_Zoomtype = 3 Then
                                    m_v.ProcessZoomRegion(m_H, m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                                End If
                                ' Passes the current source rectangle to the synchronised A/V
                                ' player when audio is present, so that player uses the same crop.
                                If (m_StreamingTrace.HasAudio AndAlso Not m_SyncAVPlayer Is Nothing) Then
                                    m_SyncAVPlayer.SetCurSrcRect(Me.m_CurSrcRect)
                                End If
                            End If

                        ElseIf TypeOf Me.m_VIDisplay Is VIDisplayDrawDib Then
                            Me.SetDrawdibZoomParam()
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' Resets the type so the next release starts with no pending zoom.
                If m_Zoomtype > 0 Then
                    m_Zoomtype = 0
                End If
            End If
        End If
        Me.bMousePressed = False
    End Sub

    ''' <summary>
    ''' Disposes both unwarp windows independently. Each reference is set to Nothing in Finally even
    ''' if Dispose throws, so a later LaunchUnWarpWindow always builds a new window.
    ''' </summary>
    Private Sub UnWarpRelease()
        If Not Me.m_UnWarpCombinationWindow Is Nothing Then
            Try
                Me.m_UnWarpCombinationWindow.Dispose()
            Catch ex As Exception

            Finally
                m_UnWarpCombinationWindow = Nothing
            End Try
        End If

        If Not Me.m_GenUnWarpWindow Is Nothing Then
            Try
                Me.m_GenUnWarpWindow.Dispose()
            Catch ex As Exception

            Finally
                m_GenUnWarpWindow = Nothing
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Sets m_DoUnWarp first so RefreshUnWarpImage starts forwarding frames. An existing window is
    ''' reused; otherwise one is built for the current panorama camera type. A type with no matching
    ''' branch leaves the window Nothing, and nothing is shown.
    ''' </summary>
    Private Sub LaunchUnWarpWindow()
        Me.m_DoUnWarp = True
        If Me.m_GenUnWarpWindow Is Nothing Then
            If Me.m_PanoramaCameraType = IPCType.PanoramaCameraType.SentryVision Then
                Me.m_GenUnWarpWindow = New Sentry360UnWarpWindow(m_CenterX, m_CenterY, m_Radius, m_CameraOrientation, False, 1)
            ElseIf Me.m_PanoramaCameraType = IPCType.PanoramaCameraType.ImmerVision Then
                Me.m_GenUnWarpWindow = New ImmerVisionUnWarpWindow(m_CameraRPLIndex, m_CameraOrientation, 1)
            ElseIf Me.m_PanoramaCameraType = IPCType.PanoramaCameraType.Vivotek360 Then
                Me.m_GenUnWarpWindow = New Vivotek360UnWarpWindow(m_CameraOrientation, 1)
            ElseIf Me.m_PanoramaCameraType = IPCType.PanoramaCameraType.Panogenic360 Then
                Me.m_GenUnWarpWindow = New Panogenics360UnWarpWindow(m_CameraOrientation, 1)
            ElseIf Me.m_PanoramaCameraType = IPCType.PanoramaCameraType.OnCam360 Then
                Me.m_GenUnWarpWindow = New OnCam360UnWarpWindow(m_CameraOrientation, 1)
            ElseIf Me.m_PanoramaCameraType = IPCType.PanoramaCameraType.Vind360 Then
                Me.m_GenUnWarpWindow = New VIActi360UnWarpWindow(m_CameraOrientation, 1)
            End If

        End If

        If Not Me.m_GenUnWarpWindow Is Nothing Then
            Try
                ' The form must stop being top-level before WinForms allows it to be added to this
                ' control's Controls collection as a child.
                Me.m_GenUnWarpWindow.TopLevel = False
                ' Sits 8 pixels below the playback label's top and is 8 pixels shorter, so its
                ' bottom edge lines up with the label. Anchoring on all four sides keeps it sized
                ' with the control.
                Me.m_GenUnWarpWindow.Location = New System.Drawing.Point(Me.lblPlayback.Location.X, Me.lblPlayback.Location.Y + 8)
                Me.m_GenUnWarpWindow.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Me.m_GenUnWarpWindow.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Left _
            Or System.Windows.Forms.AnchorStyles.Right

                Me.m_GenUnWarpWindow.Width = Me.lblPlayback.Width
                Me.m_GenUnWarpWindow.Height = Me.lblPlayback.Height - 8

                Me.Controls.Add(Me.m_GenUnWarpWindow)
                ' Hides the playback label so the unwarped view replaces it, not overlays it.
                Me.lblPlayback.Visible = False
                Me.m_GenUnWarpWindow.Show()
                Me.m_GenUnWarpWindow.BringToFront()
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Forwards one decoded frame to the unwarp window. It does nothing when unwarp is off or when
    ''' the image, size, width or height is empty or non-positive.
    ''' </summary>
    Private Sub RefreshUnWarpImage(ByVal CurImage As Object, ByVal CurImageSize As Integer, ByVal CurImageWidth As Integer, ByVal CurImageHeight As Integer, _
         ByVal CurImageBpp As Int16, ByVal CurImageFourcc As Elvivex.LIB.MediaShare.FourCCValue)
        If Me.m_DoUnWarp Then
            If CurImage Is Nothing Then Exit Sub
            If CurImageSize <= 0 Then Exit Sub
            If CurImageWidth <= 0 Then Exit Sub
            If CurImageHeight <= 0 Then Exit Sub

            ' When the window has been disposed elsewhere, for example closed by the user, unwarp
            ' is switched off and the stale reference dropped, so later frames are ignored.
            If Not Me.m_GenUnWarpWindow Is Nothing AndAlso Me.m_GenUnWarpWindow.IsDisposed AndAlso Me.m_GenUnWarpWindow.IsDisposed Then
                Me.m_DoUnWarp = False
                Me.m_GenUnWarpWindow = Nothing
            End If


            If Not Me.m_GenUnWarpWindow Is Nothing Then
                ' The window's method takes bpp and FourCC before width and height, which is a
                ' different order from this method's own parameters.
                Me.m_GenUnWarpWindow.SphereRefreshImages(CurImage, CurImageSize, _
                                                         CurImageBpp, CurImageFourcc, CurImageWidth, CurImageHeight)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Requests the frames of a recorded file from the server, starting at StartFrameIndex. It
    ''' parses each returned frame into a VideoFrame and appends it to CurVideoFrameList. It returns
    ''' True when a reply of at least 14 bytes is parsed to the end. CurVideoFrameList is ByRef and
    ''' starts as Nothing. It stays Nothing if no frame had data, and it keeps the frames already
    ''' added when parsing stops early with False.
    ''' </summary>
    Private Function GetVideoGops(ByVal IPAddress As String, ByVal CommandPort As Integer, ByVal UserName As String, ByVal UserPassword As String, ByVal UserID As Long, _
                                  ByVal filename As String, _
                                 ByRef StartFrameIndex As Integer, ByRef CurVideoFrameList As List(Of VideoFrame)) As Boolean
        ' A file name shorter than 4 characters is rejected before any network call.
        If Len(filename) < 4 Then
            Return False
        End If

        Dim RetVal As Boolean = False

        Dim CurCmdHeader As New Elvivex.LIB.CommonCMDHeader
        Dim RequestMsgToServer As Byte()
        Dim ReplyMsgFromServer() As Byte
        Dim iBuffIndex As Integer = 0
        Dim iTotalReturnedBytes As Integer
        Dim iReturnedFrameSize As Integer
        Dim iFramesCount As Int16
        Dim iFramesEntriesBytes As Integer
        Dim iReplyMsgType As Int16
        Dim iReplyStatus As Integer

        Dim iNumOfEntriesInBuff As Integer
        Dim iNumOfEntriesInFrameList As Integer

        Dim iNumOfEntries As Integer

        Dim iFrameIndex As Integer
        Dim u64timestamp As Int64
        Dim iEntrySize As Integer
        Dim MediaTimeStamp As DateTime
        Dim IsKey As Boolean = False
        Dim RcvdFrame As Byte() = Nothing
        Dim CurVideoFrame As VideoFrame = Nothing

        Dim iFlag As Integer
        Dim iMetaData As Integer
        Dim iStartFrameIndex As Integer
        Dim iHeaderAudioOffset As Integer
        Dim iHeaderAudioFrameLen As Integer
        CurVideoFrameList = Nothing
        Try
            CurCmdHeader.StrParameter1 = filename
            CurCmdHeader.IntParameter1 = StartFrameIndex

            RequestMsgToServer = SetRequestHeaderObj(VITypes.ClientType.NONVNM_APP, VITypes.CommandCodes.CMD_NONVNM_GET_VIDEOGOP_ROITHEADER, _
                                                                 UserName, UserPassword, UserID, _
                                                                 CurCmdHeader)
            ReplyMsgFromServer = GetRemoteRequest(IPAddress, RequestMsgToServer, CommandPort)
            ' 14 bytes is the fixed reply header read next: total length (4), message type (2), a
            ' status field with the cursor moved 4, and the server's start frame index with the
            ' cursor moved 4.
            If (Not ReplyMsgFromServer Is Nothing) AndAlso (ReplyMsgFromServer.Length() >= 14) Then
                iTotalReturnedBytes = BitConverter.ToInt32(ReplyMsgFromServer, iBuffIndex)
                iBuffIndex += 4
                iReplyMsgType = BitConverter.ToInt16(ReplyMsgFromServer, iBuffIndex)
                iBuffIndex += 2
                iReplyStatus = BitConverter.ToInt16(ReplyMsgFromServer, iBuffIndex)
                iBuffIndex += 4
                iStartFrameIndex = BitConverter.ToInt16(ReplyMsgFromServer, iBuffIndex)
                iBuffIndex += 4

                ' Loops up to the total length declared by the server. Each entry is a 4-byte
                ' flag, a 4-byte data size, an 8-byte tick count and then the frame bytes.
                While (iBuffIndex < iTotalReturnedBytes)
                    iFlag = BitConverter.ToInt32(ReplyMsgFromServer, iBuffIndex)
                    iBuffIndex += 4
                    iReturnedFrameSize = BitConverter.ToInt32(ReplyMsgFromServer, iBuffIndex)
                    iBuffIndex += 4
                    u64timestamp = BitConverter.ToInt64(ReplyMsgFromServer, iBuffIndex)
                    iBuffIndex += 8
                    ' The 64-bit value is used directly as DateTime ticks.
                    MediaTimeStamp = New DateTime(u64timestamp)
                    IsKey = False
                    ' A flag at or above either threshold marks a key frame, and the threshold is
                    ' subtracted to leave the frame index. For example, 16777261 becomes 45 with
                    ' IsKey True.
                    If (iFlag >= 50331648) Then
                        iFlag -= 50331648
                        IsKey = True
                    ElseIf iFlag >= 16777216 Then
                        IsKey = True
                        iFlag -= 16777216
                    End If



                    ' Entries with zero data size consume only their 16-byte header and add no
                    ' frame.
                    If iReturnedFrameSize > 0 Then
                        ' Stops with False when the declared frame size runs past the end of the
                        ' received buffer, not reading beyond it.
                        If iReturnedFrameSize > ReplyMsgFromServer.Length() - iBuffIndex Then
                            Return False
                        End If

                        ' One scratch buffer is reused for every frame and only reallocated when a
                        ' larger frame arrives. The copy length, not the buffer length, bounds the
                        ' data passed on.
                        If RcvdFrame Is Nothing OrElse RcvdFrame.Length() < iReturnedFrameSize Then
                            ReDim RcvdFrame(iReturnedFrameSize - 1)
                        End If
                        System.Array.Copy(ReplyMsgFromServer, iBuffIndex, RcvdFrame, 0, iReturnedFrameSize)
                        iBuffIndex += iReturnedFrameSize
                        CurVideoFrame = New VideoFrame
                        CurVideoFrame.AddArray2Array(RcvdFrame, 0, iReturnedFrameSize, IsKey, MediaTimeStamp, CLng(iFlag), Nothing)
                        If CurVideoFrameList Is Nothing Then
                            CurVideoFrameList = New List(Of VideoFrame)
                        End If
                        CurVideoFrameList.Add(CurVideoFrame)
                        ' Stops at the first frame whose index reaches the start index reported by
                        ' the server. Earlier frames in the reply are kept in the list.
                        If iFlag >= iStartFrameIndex Then
                            Exit While
                        End If
                    End If
                End While
                RetVal = True

            End If

        Catch ex As Exception

        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Both overloads switch to the simple clip mode and store the watermark and forced-MJPEG
    ''' choices.
    ''' </summary>
    Public Sub SetClipOptions(ByVal bWatermark As Boolean, ByVal bForceMjpeg As Boolean, ByVal bShowCameraName As Boolean, ByVal bShowDate As Boolean)
        m_bUseSimple = True
        m_bWatermark = bWatermark
        m_bForceMjpeg = bForceMjpeg

    End Sub
    Public Sub SetClipOptions(ByVal bWatermark As Boolean, ByVal bForceMjpeg As Boolean)
        m_bUseSimple = True
        m_bWatermark = bWatermark
        m_bForceMjpeg = bForceMjpeg
    End Sub

    ''' <summary>
    ''' Picks the decode quality for MJ2C streams from the stream size. For example, 2048x1536 gives
    ''' High, 1920x1080 gives Medium because the width is under 2000, and 800x600 gives Low. Other
    ''' codecs and unknown sizes leave m_ScalableQuality unchanged.
    ''' </summary>
    Protected Sub AdjustScalableQuality()
        If Me.m_StreamingTrace Is Nothing OrElse (Me.m_StreamingTrace.VideoFourCC <> MediaShare.FourCCValue.MJ2C) Then Exit Sub
        If m_StreamingTrace.StreamingWidth <= 0 OrElse m_StreamingTrace.StreamingHeight <= 0 Then Exit Sub
        If m_StreamingTrace.StreamingWidth >= 2000 AndAlso m_StreamingTrace.StreamingHeight >= 1000 Then
            m_ScalableQuality = MediaShare.ScalableQuality.High
        ElseIf m_StreamingTrace.StreamingWidth >= 1000 AndAlso m_StreamingTrace.StreamingHeight >= 800 Then
            m_ScalableQuality = MediaShare.ScalableQuality.Medium

        Else
            m_ScalableQuality = MediaShare.ScalableQuality.Low
        End If
    End Sub
    ''' <summary>
    ''' Renders one frame into the whole control area, cropped from the source by m_CurSrcRect, at
    ''' 24 bpp. When the global flag is set, the camera-title watermark is burned into the image
    ''' buffer first. Returns False when no display exists.
    ''' </summary>
    Private Function DisplayOneImage(ByVal ImageData As Object, ByVal ImageDataSize As Integer, ByVal DispHandle As IntPtr, _
                                     ByVal CtrlWidth As Integer, ByVal CtrlHeight As Integer, ByVal lTime As System.DateTime) As Boolean
        If m_VIDisplay Is Nothing Then
            Return False
        End If
        If VI.gDoCameraTitleWaterMark Then
            CameraTitleWatermark(ImageData, ImageDataSize, Me.m_CurDispImageWidth, Me.m_CurDispImageHeight, lTime)
        End If

        Return Me.m_VIDisplay.Draw(ImageData, ImageDataSize, DispHandle, 0, 0, CtrlWidth, CtrlHeight, m_CurSrcRect.X, m_CurSrcRect.Y, m_CurSrcRect.Width, m_CurSrcRect.Height, m_CurDispImageWidth, m_CurDispImageHeight, 0, 24, False)
    End Function
    ''' <summary>
    ''' Stamps the camera title and time into an RGB24 buffer, skipping empty or non-positive input.
    ''' The watermark object is created on the first call and reused, so its camera name, position
    ''' and colour are fixed at that time until m_CamWaterMark is reset.
    ''' </summary>
    Private Sub CameraTitleWatermark(ByVal lImgData As Object, ByVal lImgSize As Integer,
                 ByVal width As Integer, ByVal height As Integer, ByVal cTime As DateTime)
        If lImgData Is Nothing Then Exit Sub
        If lImgSize <= 0 Then Exit Sub
        If width <= 0 Then Exit Sub
        If height <= 0 Then Exit Sub

        If m_CamWaterMark Is Nothing Then
            m_CamWaterMark = New Elvivex.LIB.CameraTitleWatermark(width, height, 24, m_Camera.CameraName, m_CamWaterMarkPosition, m_CamWaterMarkColor, True)
        End If
        Dim bRet As Boolean = m_CamWaterMark.BurnTitleRGB24(lImgData, cTime, width, height, False)
    End Sub

    ''' <summary>
    ''' Asks the server for motion-based frames of the current file for this camera. It saves each
    ''' returned JPEG image to disk, named by the number sent with it.
    ''' </summary>
    Private Sub GetMotionEventFrames()
        Dim CurCmdHeader As New Elvivex.LIB.CommonCMDHeader
        Dim RequestMsgToServer() As Byte
        Dim ReplyMsgFromServer() As Byte
        Dim bRet As Boolean
        Dim snddata As String = ""
        CurCmdHeader.IntParameter1 = m_CameraID
        CurCmdHeader.IntParameter2 = 160
        CurCmdHeader.IntParameter3 = 120
        CurCmdHeader.StrParameter1 = m_CurrentMeidaFile.FullPath
        Dim tmp As Integer = 0
        ' Builds a comma list of frame indices in steps of 20. The check comes after appending, so
        ' a long file sends at most 12 values, 0,20,...,220.
        For i As Integer = 0 To m_TotalNumFrames - 1 Step 20
            If (i > 0) Then
                snddata += ","
            End If
            tmp = i
            snddata += tmp.ToString
            If (i > 200) Then
                Exit For
            End If
        Next
        CurCmdHeader.StrParameter2 = snddata

        RequestMsgToServer = SetRequestHeaderObj(VITypes.ClientType.NONVNM_APP, VITypes.CommandCodes.CMD_NONVNM_GET_INDEX_BY_MOTION, _
                                                             m_LSI.UserName, m_LSI.Password, m_LSI.UID, _
                                                             CurCmdHeader)
        ReplyMsgFromServer = GetRemoteRequest(m_LSI.IPAddress, RequestMsgToServer, m_LSI.Port)
        bRet = False
        ' Needs more than the 6-byte reply header of total length (4) and image count (2).
        If ReplyMsgFromServer Is Nothing OrElse ReplyMsgFromServer.Length <= 8 Then
            Exit Sub
        End If

        Dim MsgLen As Int32
        Dim LastMsgLen As Int32
        Dim FrameNum As Int16
        Dim num As Int32
        Dim sndidx = 0
        Dim imglen As Int32
        Dim ClipFileName As String

        MsgLen = BitConverter.ToInt32(ReplyMsgFromServer, 0)
        FrameNum = BitConverter.ToInt16(ReplyMsgFromServer, 4)

        sndidx = 6
        Dim m_ImageBuffer As Byte() = Nothing

        ' Parses only when the declared length equals the bytes received.
        If (MsgLen = ReplyMsgFromServer.Length) Then
            Try
                For i As Integer = 1 To FrameNum
                    ' Each entry's length includes its own 8-byte header of length and number, so
                    ' imglen is the payload size and sndidx advances by the full entry length.
                    MsgLen = BitConverter.ToInt32(ReplyMsgFromServer, sndidx)
                    imglen = MsgLen - 8
                    num = BitConverter.ToInt32(ReplyMsgFromServer, sndidx + 4)
                    ' Stops at the first entry whose payload would run past the end of the reply.
                    If imglen > ReplyMsgFromServer.Length - (sndidx + 8) Then
                        Exit For
                    End If
                    If (imglen > 0) Then
                        ' The image buffer grows only when a larger image arrives. imglen, not the
                        ' buffer length, is passed on when saving.
                        If ((m_ImageBuffer Is Nothing) OrElse (m_ImageBuffer.Length < imglen)) Then
                            ReDim m_ImageBuffer(imglen - 1)
                        End If

                        System.Array.Copy(ReplyMsgFromServer, sndidx + 8, m_ImageBuffer, 0, imglen)
                        SaveToJPEGEx(m_ImageBuffer, imglen, "d:\temp\" & num & ".jpg")
                    End If
                    sndidx += MsgLen
                Next


            Catch ex As Exception

            End Try
        End If


    End Sub
    ''' <summary>
    ''' Builds a synchronised multi-camera clip from a fixed camera list and time range. It blocks
    ''' the calling thread, polling Progress every 50 ms until it reaches 100. It waits a further
    ''' 100 ms before closing the generator.
    ''' </summary>
    Private Sub GetSyncPlayerClip()
        Dim ClipName As String = "f:\synclip.avi"
        Dim NumSubClips As Integer = 2

        Dim CameraList As New ArrayList
        CameraList.Add(562607146)
        CameraList.Add(774215121)
        CameraList.Add(70667409)
        CameraList.Add(1072722044)

        Dim StartTime As DateTime = New DateTime(2012, 3, 19, 8, 9, 0)
        Dim StopTime As New DateTime(2012, 3, 19, 8, 19, 0)
        Dim SyncClipHandler As New SyncPlayerClipGenerator(ClipName, NumSubClips, _
                                                           CameraList, m_LSI, StartTime, StopTime, SyncPlayerClipGenerator.SyncPlayerClipResolution.NORMAL, 3, True, True)
        SyncClipHandler.HandleClip()
        While True
            Thread.Sleep(50)
            If SyncClipHandler.Progress >= 100 Then
                Thread.Sleep(100)
                Exit While
            End If
        End While
        SyncClipHandler.Close()
    End Sub

    ''' <summary>
    ''' Fetches the frames up to index 20 of the current file and writes them into an MJPEG AVI file
    ''' through GenWriter.
    ''' </summary>
    Private Sub GetMjpgVideoGopsTest()
        Dim CurVideoFrameList As List(Of VideoFrame) = Nothing
        Dim iFirstFrameIndex As Integer = 20
        Dim bStatus As Boolean = False
        bStatus = GetVideoGops(m_LSI.IPAddress, m_LSI.Server.CommandPort, m_LSI.UserName, m_LSI.Password, m_LSI.UID, m_CurrentMeidaFile.FullPath, iFirstFrameIndex, CurVideoFrameList)
        If bStatus Then
            ' The rate argument is 10 times m_FrameRate, so 7.5 fps is passed as 75. The same
            ' value is given for every frame written below.
            Dim CurController As New GenWriter("f:\test.avi", _
             Me.m_FrameWidth, _
              Me.m_FrameHeight, _
              CInt(10 * Me.m_FrameRate), _
              STOP_OFFSET, _
              MediaShare.FourCCValue.MJPG, _
              24, _
              FileFormat.ElvivexAVI, _
              FileTypeFormat.VideoAudioFile, _
              3, _
              False, 0, AudioFormatTag.WAVE_FORMAT_UNKNOWN, IPCType.PanoramaCameraType.None, Nothing, False)
            Try
                Dim i As Integer
                Dim oneFrame As VideoFrame
                ' Throws when GetVideoGops succeeded but returned no frames, since the list is
                ' then Nothing. The exception is swallowed and the writer is still closed.
                For i = 0 To CurVideoFrameList.Count() - 1
                    oneFrame = CurVideoFrameList(i)
                    CurController.WriteOneFrameToAviFile(oneFrame.MyDataObject, oneFrame.MyDataLen, oneFrame.CaptureTime, _
                                                         oneFrame.IsKey, STOP_OFFSET, CInt(10 * Me.m_FrameRate), _
                                                         Me.m_FrameWidth, _
                                                         Me.m_FrameHeight, 0)
                Next

            Catch ex As Exception

            End Try
            CurController.Close()
        End If

    End Sub
    ''' <summary>
    ''' Asks the server whether its LPR driver is ready. A first byte of 1 means ready. Any other
    ''' first byte means the remaining bytes are read as an ASCII error message. No reply, or an
    ''' empty one, returns False with ErrMsg empty.
    ''' </summary>
    Private Function ProbeLPRDriver(ByRef ErrMsg As String) As Boolean
        Dim ReturnedMsgFromServer() As Byte
        Dim CurCmdHeader As New CommonCMDHeader
        Dim RequestMsgToServer() As Byte
        Dim RetVal As Boolean = False
        ErrMsg = ""
        RequestMsgToServer = Elvivex.LIB.VI.SetRequestHeaderObj(VITypes.ClientType.NONVNM_APP, VITypes.CommandCodes.CMD_NONVNM_IsLPRDriverReady, _
                                                             m_LSI.UserName, m_LSI.Password, m_LSI.UID, _
                                                             CurCmdHeader)
        ReturnedMsgFromServer = Elvivex.LIB.VI.GetRemoteRequest(m_LSI.IPAddress, RequestMsgToServer, m_LSI.Port)
        If (Not ReturnedMsgFromServer Is Nothing) AndAlso (ReturnedMsgFromServer.Length() >= 1) Then
            If ReturnedMsgFromServer(0) = 1 Then
                RetVal = True
            Else
                ErrMsg = System.Text.Encoding.ASCII.GetString(ReturnedMsgFromServer, 1, ReturnedMsgFromServer.Length() - 1)
            End If
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' Requests one thumbnail of the current file, sending 20, 480 and 360 as the integer
    ''' parameters. The whole reply is treated as JPEG bytes and written to a file.
    ''' </summary>
    Private Sub GetOneResizedThumbNail()
        Dim CurCmdHeader As New Elvivex.LIB.CommonCMDHeader
        Dim RequestMsgToServer() As Byte
        Dim ReplyMsgFromServer() As Byte
        CurCmdHeader.StrParameter1 = m_CurrentMeidaFile.FullPath
        CurCmdHeader.IntParameter1 = 20
        CurCmdHeader.IntParameter2 = 480
        CurCmdHeader.IntParameter3 = 360

        RequestMsgToServer = SetRequestHeaderObj(VITypes.ClientType.NONVNM_APP, VITypes.CommandCodes.CMD_NONVNM_GET_ONE_RESIZED_MEDIA_THUMBNAIL, _
                                                             m_LSI.UserName, m_LSI.Password, m_LSI.UID, _
                                                             CurCmdHeader)
        ReplyMsgFromServer = GetRemoteRequest(m_LSI.IPAddress, RequestMsgToServer, m_LSI.Port)
        If Not (ReplyMsgFromServer Is Nothing) AndAlso ReplyMsgFromServer.Length > 0 Then
            SaveToJPEGEx(ReplyMsgFromServer, ReplyMsgFromServer.Length(), "d:\temp\test.jpg")
        End If

    End Sub

#Region " MediaClipTrackBar class"

    ''' <summary>
    ''' TrackBar that marks a clip's start and stop. Each marker is kept in three forms: a position
    ''' on a fixed 240-step scale above MIN_VALUE, the matching absolute slider value, and a frame
    ''' index. The frame indices depend on NumTotalFrames, so it should be set before positions are
    ''' assigned.
    ''' </summary>
    Public Class MediaClipTrackBar
        Inherits TrackBar

        ''' <summary>
        ''' Positions on the 240-step scale, clamped to MIN_VALUE..MAX_VALUE.
        ''' </summary>
        Dim m_iStartPosition As Integer
        Dim m_iStopPosition As Integer
        ''' <summary>
        ''' Matching values in the slider's Minimum..Maximum range.
        ''' </summary>
        Dim m_AbsStartPosition As Integer
        Dim m_AbsStopPosition As Integer
        Dim m_StartFrameIndex As Integer
        Dim m_StopFrameIndex As Integer
        Dim m_NumTotalFrames As Integer

        Property StartFrameIndex() As Integer
            Get
                Return m_StartFrameIndex
            End Get
            Set(ByVal Value As Integer)
                m_StartFrameIndex = Value
            End Set
        End Property
        Property StopFrameIndex() As Integer
            Get
                Return m_StopFrameIndex
            End Get
            Set(ByVal Value As Integer)
                m_StopFrameIndex = Value
            End Set
        End Property
        ''' <summary>
        ''' Setting this always resets the start index to 0. A positive count also sets the stop
        ''' index to the last frame, while zero or a negative value leaves the count and stop index
        ''' unchanged.
        ''' </summary>
        Property NumTotalFrames() As Integer
            Get
                Return m_NumTotalFrames
            End Get
            Set(ByVal Value As Integer)
                m_StartFrameIndex = 0
                If Value > 0 Then
                    m_NumTotalFrames = Value
                    m_StopFrameIndex = m_NumTotalFrames - 1
                End If
            End Set
        End Property

        Property StartPos() As Integer
            Get
                Return m_iStartPosition
            End Get
            Set(ByVal Value As Integer)
                m_iStartPosition = Math.Max(MIN_VALUE, Math.Min(MAX_VALUE, Value))
                ' Maps the 240-step position linearly onto the slider range. For example, with
                ' Minimum 0 and Maximum 480, a value 60 steps above MIN_VALUE gives 120.
                m_AbsStartPosition = CInt(Me.Minimum + (Me.Maximum - Me.Minimum) * (m_iStartPosition - MIN_VALUE) / 240)
                ' The frame index uses the same proportion of the frame count, clamped to
                ' 0..NumTotalFrames-1. For example, with 1200 frames, 120 steps above MIN_VALUE
                ' gives frame 600.
                m_StartFrameIndex = CInt(Math.Max(0, Math.Min(m_NumTotalFrames - 1, (m_NumTotalFrames * (Value - MIN_VALUE) / 240))))

            End Set
        End Property

        Property StopPos() As Integer
            Get
                Return m_iStopPosition
            End Get
            Set(ByVal Value As Integer)
                m_iStopPosition = Math.Max(MIN_VALUE, Math.Min(MAX_VALUE, Value))
                m_AbsStopPosition = CInt(Me.Minimum + (Me.Maximum - Me.Minimum) * (m_iStopPosition - MIN_VALUE) / 240)
                m_StopFrameIndex = CInt(Math.Max(0, Math.Min(m_NumTotalFrames - 1, (m_NumTotalFrames * (Value - MIN_VALUE) / 240))))

            End Set
        End Property

        Property AbsStartPos() As Integer
            Get
                Return m_AbsStartPosition
            End Get
            Set(ByVal Value As Integer)
                ' Clamps to the slider range, then converts proportionally to a frame index. For
                ' example, with range 0..100 and 500 frames, a value of 25 gives frame 125.
                m_AbsStartPosition = Math.Max(Me.Minimum, Math.Min(Me.Maximum, Value))
                m_StartFrameIndex = CInt(Math.Max(0, Math.Min(m_NumTotalFrames - 1, (m_NumTotalFrames * (Value - Me.Minimum) / (Me.Maximum - Me.Minimum)))))

            End Set
        End Property

        Property AbsStopPos() As Integer
            Get
                Return m_AbsStopPosition
            End Get
            Set(ByVal Value As Integer)
                m_AbsStopPosition = Math.Max(Me.Minimum, Math.Min(Me.Maximum, Value))
                m_StopFrameIndex = CInt(Math.Max(0, Math.Min(m_NumTotalFrames - 1, (m_NumTotalFrames * (Value - Me.Minimum) / (Me.Maximum - Me.Minimum)))))

            End Set
        End Property

    End Class

#End Region

#Region "Delegates"

    ''' <summary>
    ''' Signature for handlers notified with a new file name.
    ''' </summary>
    Public Delegate Sub FileNameChangedEventHandler(ByVal strFileName As String)

#End Region


#Region " StreamingGopInfo structure "

    Private Structure StreamingGopInfo
        Dim StartFrameIndex As Integer

    End Structure

#End Region


End Class
