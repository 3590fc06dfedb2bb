' Switches the main layout control between a live camera grid for one server, a player for one
' recorded file, and an empty panel, and rebuilds the ordered camera list from connected servers.
' Most switches first call CloseExistingFormItems to dispose the previous file player, camera
' forms and synch player. They then hide the target control, remove its handlers, clear its
' children, build the new content and show it again. The shared fields m_MainDataStreamManager,
' m_CurrentVIUniversalLayout, m_iPlayerStreamingControl, m_synPlayer and m_iLastLayoutType record
' what is showing, and the query methods read them. AddAdditionalTourCameras groups a list of
' camera entries by server inside a universal layout and attaches the PTZ, zoom and refresh
' handlers to each entry.
Imports Elvivex.LIB.VI
Imports Elvivex.UI
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes
Imports MonitorStation.MS



Partial Public Class MainLayoutControl


    ''' <summary>
    ''' Close, ClearLayout and CloseExistingFormItems stop, close and clear this same field, so
    ''' setting it hands the player over to those teardown paths.
    ''' </summary>
    Public Property SynchPlayer() As IntegratedSynchPlayer
        Get
            Return m_synPlayer
        End Get
        Set(value As IntegratedSynchPlayer)
            m_synPlayer = value
        End Set
    End Property
    ''' <summary>
    ''' Does nothing when no main stream manager exists.
    ''' </summary>
    Public Sub StopStream()
        If m_MainDataStreamManager IsNot Nothing Then
            m_MainDataStreamManager.StopStream()
        End If
    End Sub
    ''' <summary>
    ''' Forwards the blackout request to the shared main stream manager and does nothing when there
    ''' is none.
    ''' </summary>
    Public Shared Sub DataStreamingManagerMultiThread_BlackOut()
        If m_MainDataStreamManager IsNot Nothing Then
            m_MainDataStreamManager.Blackout()
        End If
    End Sub

    ''' <summary>
    ''' The manager is closed and then dropped. The synch player is stopped before it is closed, and
    ''' both fields end up Nothing, so a second call does nothing.
    ''' </summary>
    Public Sub Close()
        If m_MainDataStreamManager IsNot Nothing Then
            m_MainDataStreamManager.Close()
            m_MainDataStreamManager = Nothing
        End If

        If m_synPlayer IsNot Nothing Then
            m_synPlayer.StopStream()
            m_synPlayer.Close()
            m_synPlayer = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Returns true only when a file player control exists and no live universal layout is current.
    ''' ChangeToFilePlayer calls ClearLayout, which clears the layout field, so a successful file
    ''' switch makes this return true.
    ''' </summary>
    Public Function IsPlayingStreamingFile() As Boolean
        If m_iPlayerStreamingControl Is Nothing Then
            Return False
        End If

        If m_CurrentVIUniversalLayout IsNot Nothing Then
            Return False

        End If

        Return True
    End Function

    ''' <summary>
    ''' Reports only whether a synch player object is held, not whether it is actually streaming.
    ''' </summary>
    Public Function IsPlayingSynchPlayer() As Boolean
        If m_synPlayer Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Has no null check on the file player control, so callers should confirm
    ''' IsPlayingStreamingFile first. The camera is resolved from m_aryLsi by the player's CameraID.
    ''' </summary>
    Public Function GetStreamingCamLayout() As CamLayout
        Dim camLayout As New CamLayout
        camLayout.c = GetCameraFromAryLsi(m_iPlayerStreamingControl.CameraID, m_aryLsi)
        camLayout.lsi = m_iPlayerStreamingControl.LSI
        Return camLayout
    End Function

    ''' <summary>
    ''' Has the same precondition as GetStreamingCamLayout: the file player control must exist.
    ''' </summary>
    Public Function GetCurrentTimeStringFromPlayer() As String
        Return m_iPlayerStreamingControl.CurrentTime
    End Function

    ''' <summary>
    ''' Rebuilds m_aryCameras from every connected server, ordered by CameraPosition, and on the
    ''' first successful call applies the configured startup layout. A Nothing list returns early
    ''' and keeps the previous camera list.
    ''' </summary>
    Public Sub UpdateCameras(ByRef aryLsi As ArrayList, ByRef ctl As Control)
        If aryLsi Is Nothing Then
            Exit Sub
        End If
        Dim lCamLayout As CamLayout
        Dim lCurCams As Integer
        If m_aryCameras IsNot Nothing Then
            lCurCams = m_aryCameras.Count()
        End If
        m_iLastLayoutIndex = 0
        m_aryCameras = New ArrayList()
        ' Declared outside the server loop, so it keeps the highest position seen on any earlier
        ' server and never decreases. For example, after a server with positions 0 to 5, a later
        ' server with positions 0 to 1 is still scanned from 0 to 5.
        Dim highestCamPos As Integer

        For Each lsi As LocalServerItem In aryLsi
            ' Servers that are not connected, or have no Server object, contribute no cameras.
            If lsi.Status = LocalServerItem.ConnectionStatus.Connected AndAlso lsi.Server IsNot Nothing Then
                For Each cam As Camera In lsi.Server.Cameras
                    If highestCamPos < cam.CameraPosition Then
                        highestCamPos = cam.CameraPosition
                    End If
                Next
                Dim i As Integer

                ' Looping positions on the outside and cameras on the inside adds cameras in
                ' ascending CameraPosition, so positions 2, 0, 1 come out as 0, 1, 2. Cameras that
                ' share a position are added in collection order, and negative positions are never
                ' added.
                For i = 0 To highestCamPos
                    For Each cam As Camera In lsi.Server.Cameras
                        If i = cam.CameraPosition Then
                            lCamLayout = New CamLayout
                            lCamLayout.c = cam
                            lCamLayout.lsi = lsi
                            m_aryCameras.Add(lCamLayout)
                        End If
                    Next
                Next
            End If
        Next

        ' m_bNotInitialized is cleared only when a startup layout is actually applied, so later
        ' calls keep retrying, for example until enough servers have connected.
        If m_bNotInitialized Then
            If MonitorStation.m_mOptions.StartLayoutMode = MonitorStationOptions.StartLayouts.FirstCameras Then
                ' The first-cameras startup mode is applied only once the number of cameras the
                ' layout needs is no more than the number of cameras known.
                If GetCameraNumberFromLayoutIndex(MonitorStation.m_mOptions.StartLayoutID) <= m_aryCameras.Count Then
                    GenericLayoutButtonPressed(ctl, GetCameraNumberFromLayoutIndex(MonitorStation.m_mOptions.StartLayoutID),
                                               GetDisplayTypeFromLayoutIndex(MonitorStation.m_mOptions.StartLayoutID),
                                               GetLayoutTypeFromLayoutIndex(MonitorStation.m_mOptions.StartLayoutID))
                    If MonitorStation.m_mOptions.FullScreenStartup Then
                        MonitorStation.ToggleFullScreenMode()
                    End If
                    m_bNotInitialized = False

                End If
            Else
                ' In the other startup mode, each server's saved layouts are searched for the
                ' configured StartLayoutID, and each match is applied through
                ' ChangeLayoutToMultiLayoutClass.
                For Each lsi As LocalServerItem In aryLsi
                    If lsi.LayoutArray IsNot Nothing Then
                        For Each layout As LayoutClass In lsi.LayoutArray
                            If layout.LayoutID = MonitorStation.m_mOptions.StartLayoutID Then
                                ChangeLayoutToMultiLayoutClass(layout, aryLsi, ctl)
                                If MonitorStation.m_mOptions.FullScreenStartup Then
                                    MonitorStation.ToggleFullScreenMode()
                                End If
                                m_bNotInitialized = False
                            End If
                        Next
                    End If
                Next
            End If

        End If


    End Sub
    ''' <summary>
    ''' The main stream manager is closed without a null check, so it must exist before this is
    ''' called. The file player control is left untouched, which lets ChangeToFilePlayer call this
    ''' after creating its player.
    ''' </summary>
    Public Sub ClearLayout()
        m_iLastLayoutType = DisplayType.EmptyPanel
        m_MainDataStreamManager.Close()

        m_CurrentVIUniversalLayout = Nothing

        If m_synPlayer IsNot Nothing Then
            m_synPlayer.StopStream()
            m_synPlayer.Close()
            m_synPlayer = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Each Finally clears its field even when Close or Dispose throws, so later null checks treat
    ''' the item as gone. Exceptions from disposal are swallowed.
    ''' </summary>
    Public Shared Sub CloseExistingFormItems()

        ' The existing form contains and existing iplayer Form
        If m_iPlayerStreamingControl IsNot Nothing Then
            Try
                m_iPlayerStreamingControl.Dispose()
            Catch ex As Exception
            Finally
                m_iPlayerStreamingControl = Nothing
            End Try
        End If


        If m_FourCameraFM IsNot Nothing Then
            Try
                m_FourCameraFM.Close()
                m_FourCameraFM.Dispose()
            Catch ex As Exception

            Finally

                m_FourCameraFM = Nothing

            End Try
        End If

        If m_SingleCameraFM IsNot Nothing Then

            Try
                m_SingleCameraFM.Close()
                m_SingleCameraFM.Dispose()
            Catch ex As Exception
            Finally
                m_SingleCameraFM = Nothing
            End Try

        End If
        If m_synPlayer IsNot Nothing Then
            m_synPlayer.StopStream()
            m_synPlayer.Close()
            m_synPlayer = Nothing
        End If

    End Sub


    ''' <summary>
    ''' Shows one server's cameras as a grid of live streams and registers that grid with the main
    ''' stream manager.
    ''' </summary>
    Public Shared Sub ChangeLayoutToServer(ByRef lsi As LocalServerItem, ByRef ctl As Control, _
        Optional ByVal lShowTitle As Boolean = True)

        ' This static local keeps its value across calls and remembers, by reference, which Server
        ' object the current server layout shows. The catch resets it, so the next call always
        ' rebuilds.
        Static m_ServerForCurrentLayout As Server = Nothing
        ' A configured maximum of 0 is treated as 36 cameras.
        Dim maxViewableCams As Integer = IIf(MonitorStation.m_mOptions.MaximumViewableCameras = 0, 36, MonitorStation.m_mOptions.MaximumViewableCameras)
        Dim camsViewable As Integer
        Dim i As Integer
        Dim highestCamPos As Integer

        Try

            ' This runs before the same-server check, so even an early exit still closes the file
            ' player, camera forms and synch player.
            CloseExistingFormItems()

            ' Skips rebuilding when a server layout for this same Server object is already
            ' showing.
            If m_iLastLayoutType = DisplayType.ServerType AndAlso (Not m_ServerForCurrentLayout Is Nothing And Not lsi.Server Is Nothing) AndAlso m_ServerForCurrentLayout Is lsi.Server Then
                Exit Sub
            End If

            m_iLastLayoutType = DisplayType.ServerType
            m_ServerForCurrentLayout = lsi.Server
            ' The control stays hidden while it is rebuilt and is shown only at the end of the
            ' Try. If anything throws, the catch leaves it hidden.
            ctl.Visible = False

            RemoveHandles(ctl)

            ctl.Controls.Clear()

            m_lstCtl = ctl


            Dim lcamlayout As CamLayout

            Dim lAryCam As ArrayList = New ArrayList()

            'Calculate the max to be viewed on a page
            camsViewable = Math.Min(maxViewableCams, lsi.Server.Cameras.Count)

            'Find camera ID with highest number
            For Each cam As Camera In lsi.Server.Cameras
                If cam.CameraPosition > highestCamPos Then
                    highestCamPos = cam.CameraPosition
                End If
            Next

            'Add camera to the arraylist starting with CameraPosition = 0 that is set on server
            For i = 0 To highestCamPos
                For Each cam As Camera In lsi.Server.Cameras
                    If i = cam.CameraPosition Then
                        If maxViewableCams > 0 Then
                            lcamlayout = New CamLayout
                            lcamlayout.c = cam
                            lcamlayout.lsi = lsi
                            lAryCam.Add(lcamlayout)
                            maxViewableCams -= 1
                        End If
                    End If
                Next
            Next

            ' We should change to layout Gen_Unwarp if this is a 360 camera
            ' Or if this is an axis panoramic camera in a virtual 2 aspect ratio
            If lsi.Server.Cameras.Count = 1 Then
                Dim camCurr As Camera = lsi.Server.Cameras(0)
                If camCurr.CurPanoramaCameraType = IPCType.PanoramaCameraType.Standard Then
                    ChangeLayoutToGenUnwarp(camCurr, lsi, ctl, lShowTitle)
                    Return
                ElseIf Len(camCurr.MultiBroadCastIP) > 1 Then
                    If camCurr.MultiBroadCastIP.Substring(0, 2) = "1;" Then
                        ChangeLayoutToGenUnwarp(camCurr, lsi, ctl, lShowTitle)
                        Return
                    End If
                End If
            End If


            If lsi.Server.Cameras.Count = 1 Then
                DataStreamingManager.MainLayoutSingleCameraMode = True
            Else
                DataStreamingManager.MainLayoutSingleCameraMode = False
            End If

            ' Try to determine how many cameras are decoded
            If MonitorStation.m_mOptions.DecodeMotionOnly Then
                If lAryCam.Count > MonitorStation.m_mOptions.DecodeMotionCount Then
                    MediaShare.m_bEnableLiveViewLowCPUMode = True
                Else
                    MediaShare.m_bEnableLiveViewLowCPUMode = False
                End If
            Else
                MediaShare.m_bEnableLiveViewLowCPUMode = False
            End If

            'create the layout for the frontpanel
            Dim vuCurrent As VIUniversalLayout = GetFrontPanelLayout(lAryCam, ctl, CType(DispWindow.DefaultLayout(camsViewable), LAYOUT_GRID), Not lShowTitle, False)

            ' A single-camera grid under Normal or Low bandwidth streams in LiveView. Any other
            ' bandwidth mode, or more than one camera, uses HighResolutionView.
            If (MonitorStation.m_mOptions.LowBandwidth = MonitorStationOptions.BandwidthMode.Normal And lAryCam.Count = 1) Or _
                (MonitorStation.m_mOptions.LowBandwidth = MonitorStationOptions.BandwidthMode.Low And lAryCam.Count = 1) Then

                m_MainDataStreamManager.DefaultStreamingMode = StreamingMode.LiveView

            Else
                m_MainDataStreamManager.DefaultStreamingMode = StreamingMode.HighResolutionView

            End If

            ' The layout is stored in m_CurrentVIUniversalLayout only after it has been
            ' registered, and StopLive and IsPlayingStreamingFile read that field later.
            m_MainDataStreamManager.AddUniveralLayout(vuCurrent, MonitorStation.m_mOptions.MachineType, False)

            ctl.Visible = True
            m_CurrentVIUniversalLayout = vuCurrent

        Catch ex As Exception
            m_ServerForCurrentLayout = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Attached to the title-strip button in ChangeToFilePlayer. It forwards to the player's
    ''' picObjectZoom_Click with Nothing arguments and does nothing when no player exists.
    ''' </summary>
    Public Shared Sub SnapshotPlayerImage(sender As Object, e As System.EventArgs)
        If m_iPlayerStreamingControl Is Nothing Then Return
        m_iPlayerStreamingControl.picObjectZoom_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Replaces the control's content with a player for one recorded file, placed under a 25-pixel
    ''' title strip that holds buttons and a caption.
    ''' </summary>
    Public Sub ChangeToFilePlayer(ByRef strFileName As String, ByRef lsi As LocalServerItem, ByRef ctl As Control, ByVal iCameraID As Integer)

        Dim pSideText As New Panel
        Dim pSideSecond As New Panel
        Dim picSnapshot As New PictureBox
        Dim picAudio As New PictureBox
        Dim lblSide As New Label

        CloseExistingFormItems()
        m_iLastLayoutType = DisplayType.iPlayerControl
        m_lstCtl = ctl

        ' Describes the file to the player by its full path together with the server's IP address
        ' and port.
        Dim lmed As New VITypes.MediaFileFolder
        lmed.FullPath = strFileName
        lmed.IPAddress = lsi.IPAddress
        lmed.Port = lsi.Port

        Dim strFileNameIsNotProperlyachevedException As Exception

        ' The Catch below uses the Exception-typed local declared above, so any exception while
        ' building the player is caught and the items are torn down through
        ' CloseExistingFormItems.
        Try


            m_iPlayerStreamingControl = New VIMediaPlayerStreamingControl_OldSkin(lsi, lmed, iCameraID, False, False)

            m_iPlayerStreamingControl.HideSnapShot = MonitorStation.m_mOptions.HideSnapShot


            'Checks if the user has rights to clip
            If lsi.Server.AllUserData IsNot Nothing And lsi.Server.SecurityEnabled Then
                If Not lsi.Server.AllUserData.ClientSide_HasClipPermission(lsi.UserName, lsi.Password, iCameraID) Then
                    m_iPlayerStreamingControl.DisableClipping()
                End If
            End If

            'Disables audioControls if no sound is provided
            If lsi.Server.Cameras.GetCameraID(iCameraID) IsNot Nothing Then
                If lsi.Server.Cameras.GetCameraID(iCameraID).CaptureAudio = False Then
                    m_iPlayerStreamingControl.UpdateAudioControls()
                End If
            End If

            m_iPlayerStreamingControl.SetClipOptions(MonitorStation.m_mOptions.EnableWatermark, MonitorStation.m_mOptions.UseMJPEG, _
                    MonitorStation.m_mOptions.ShowSnapshotCameraName, MonitorStation.m_mOptions.ShowSnapshotDate)


            ' The title bar is not shown for the file player
            m_iPlayerStreamingControl.SetiPlayerControlSize(MonitorStation.m_mOptions.iPlayerWidth, _
                Math.Max(160, MonitorStation.m_mOptions.iPlayerHeight - 25), 1)
            m_iPlayerStreamingControl.HideTitleSection(0, 20)
            m_iPlayerStreamingControl.ShowSnapshotCameraName = MonitorStation.m_mOptions.ShowSnapshotCameraName
            m_iPlayerStreamingControl.ShowSnapshotDate = MonitorStation.m_mOptions.ShowSnapshotDate
            m_iPlayerStreamingControl.ContinuousPlay = True

            ' The title strip is not rebuilt here when the file changes, so the FileNameChanged
            ' handler deals with the change.
            AddHandler m_iPlayerStreamingControl.FileNameChanged, AddressOf FileNameChanged

            ' Called after the player exists. It closes live streaming, stops the synch player and
            ' clears the live layout field, but does not touch the new player control.
            ClearLayout()

            pSideText.BackColor = Color.FromArgb(211, 212, 214)
            pSideText.Height = 25
            pSideText.Width = m_iPlayerStreamingControl.GetWidth

            ' Set tag variable on panel, picturebox and label for easy training when lanugage change
            pSideText.Tag = "Title"

            ' Add snapshot button
            picSnapshot.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Film)
            picSnapshot.Size = New Size(20, 20)
            picSnapshot.Location = New Point(2, 2)
            tt.SetToolTip(picSnapshot, My.Resources.Snapshot)
            picAudio.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Snapshot)
            picAudio.Size = New Size(18, 18)
            AddHandler picAudio.MouseDown, AddressOf SnapshotPlayerImage
            ' Aligns the button with the strip's right edge. With a 640-pixel player width it sits
            ' at x = 619.
            picAudio.Location = New Point(pSideText.Width - 21, 3)
            pSideSecond.Width = 1
            ' A 1-pixel right-docked panel draws a separator line on the strip.
            pSideSecond.Dock = DockStyle.Right
            pSideSecond.BackColor = Color.FromArgb(178, 179, 181)

            lblSide.Font = New Font("Microsoft San Serif", 7.0!, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            lblSide.ForeColor = Color.Black
            ' The caption reads as server name, then camera name when the camera is found, then
            ' the file's display name, joined by ". ".
            lblSide.Text = lsi.Server.ServerName & ". "

            If lsi.Server.Cameras.GetCameraID(iCameraID) IsNot Nothing Then
                lblSide.Text &= lsi.Server.Cameras.GetCameraID(iCameraID).CameraName & ". "
            End If

            lblSide.Text &= GetVideoFileDisplayName(strFileName)

            lblSide.Location = New Point(28, 6)
            lblSide.AutoSize = True
            lblSide.Tag = "TextLabel"
            pSideText.Controls.Add(pSideSecond)
            pSideText.Controls.Add(picSnapshot)

            ' The snapshot button is added only when snapshots are not hidden. BringToFront keeps
            ' it above the auto-sized label.
            If Not MonitorStation.m_mOptions.HideSnapShot Then
                pSideText.Controls.Add(picAudio)
            End If
            pSideText.Controls.Add(lblSide)
            picAudio.BringToFront()

            ' The title strip is added first and the player second, in one hidden swap that
            ' follows the same pattern as the other layout switches.
            ctl.Visible = False
            RemoveHandles(ctl)
            ctl.Controls.Clear()
            ctl.Controls.Add(pSideText)
            ctl.Controls.Add(m_iPlayerStreamingControl)
            ctl.Visible = True


        Catch strFileNameIsNotProperlyachevedException
            CloseExistingFormItems()
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other switches, this one does not call CloseExistingFormItems. It closes the main
    ''' stream manager without a null check.
    ''' </summary>
    Public Shared Sub ChangeToBlank(ByRef ctl As Control)

        m_iLastLayoutType = DisplayType.EmptyPanel
        ctl.Visible = False
        RemoveHandles(ctl)
        ctl.Controls.Clear()
        m_lstCtl = ctl
        m_MainDataStreamManager.Close()


    End Sub


    ''' <summary>
    ''' Removes the current layout from the local stream manager, passing Nothing as the
    ''' replacement, then forgets it. It does nothing when no layout is current.
    ''' </summary>
    Public Shared Sub StopLive()
        If m_CurrentVIUniversalLayout IsNot Nothing Then
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Nothing)
            m_CurrentVIUniversalLayout = Nothing
        End If
    End Sub

#Region "MJPEG"

    ''' <summary>
    ''' Adds each camera entry to the server item for its server in the layout, creating that item
    ''' when needed, and then merges server items that hold no positive camera IDs into the largest
    ''' one.
    ''' </summary>
    Public Shared Sub AddAdditionalTourCameras(ByRef tmpVIUniversalLayout As VIUniversalLayout, ByVal tmpCams As ArrayList, ByRef ctl As Control, ByVal iGridType As VITypes.LAYOUT_GRID, Optional ByVal bSkipPanel As Boolean = False)
        Dim camCount As Integer
        Dim maxCamCount As Integer
        Dim ServerLayoutWithMostCams As ServerLayoutItem ' The server layout with the most cams

        For Each lCamLayout As CamLayout In tmpCams
            Dim lServerLayoutItem As ServerLayoutItem = Nothing
            ' Matches on ServerID rather than object identity. If several items match, the last
            ' one wins.
            For Each sliCurr As ServerLayoutItem In tmpVIUniversalLayout.ServerLayoutCollection.Values
                If lCamLayout.lsi.Server.ServerID = sliCurr.LSI.Server.ServerID Then
                    lServerLayoutItem = sliCurr
                End If
            Next
            If lServerLayoutItem Is Nothing Then
                lServerLayoutItem = New ServerLayoutItem(lCamLayout.lsi)
                tmpVIUniversalLayout.AddServerLayout(lServerLayoutItem)
            End If
            Dim newCamLoc As New CameraLayoutItem(lCamLayout.c.CameraID, -1, False, False, False, False)
            ' Only entries with CameraID 0 carry a TourNumber.
            If lCamLayout.c.CameraID = 0 Then
                newCamLoc.TourNumber = lCamLayout.TourNumber
            End If
            ' Draw-zoom cameras take precedence over PTZ. Continuous-move PTZ gets mouse down and
            ' up, other PTZ gets click and scroll, and every PTZ camera also gets enter, leave and
            ' movement. A negative CameraGroup locks PTZ.
            If lCamLayout.c.IPCType IsNot Nothing Then
                If lCamLayout.c.IPCType.IsDrawZoom Then
                    newCamLoc.UseDrawZoom = True
                    AddHandler newCamLoc.HandleDrawZoom, AddressOf DoDrawZoom

                ElseIf lCamLayout.c.IPCType.IsPTZ Then
                    If lCamLayout.c.IPCType.IsPTZContinuousMove Then
                        AddHandler newCamLoc.HandleSpecialMouseDown, AddressOf MainPtzFunctions.PtzMouseDown
                        AddHandler newCamLoc.HandleSpecialMouseUp, AddressOf MainPtzFunctions.PtzMouseUp
                    Else
                        AddHandler newCamLoc.HandlePtzMouseClick, AddressOf MainPtzFunctions.PtzMouseClick
                        AddHandler newCamLoc.HandleSpecialMouseScroll, AddressOf OpticalPtzMovement

                    End If
                    AddHandler newCamLoc.HandlePtzMouseEnter, AddressOf MainPtzFunctions.PtzMouseEnter
                    AddHandler newCamLoc.HandlePtzMouseLeave, AddressOf MainPtzFunctions.PtzMouseLeave
                    AddHandler newCamLoc.HandlePtzMouseMovement, AddressOf MainPtzFunctions.PtzMouseMovement
                    If lCamLayout.c.CameraGroup < 0 Then
                        newCamLoc.LockPTZ = True
                    End If
                End If
            End If

            AddHandler newCamLoc.HandleWindowDoubleClick, AddressOf SwitchCameraImage
            AddHandler newCamLoc.RefreshLayouts, AddressOf RefreshFrontDisplay
            newCamLoc.HandleZoom = MonitorStation.m_mOptions.MainScreenDigitalPtz
            newCamLoc.BeepOnMotion = MonitorStation.m_mOptions.BeepOnMotion
            newCamLoc.AudioFile = (MonitorStation.m_mOptions.MotionAudioFile)
            ' New entries inherit the current paused state.
            If m_bPaused Then
                newCamLoc.Pause = True
            End If


            newCamLoc.AspectRatio = MonitorStation.m_mOptions.AspectRatio
            lServerLayoutItem.AddCameraLayout(newCamLoc)
        Next
        Dim tmpServerLayoutItem As ServerLayoutItem
        Dim tmpServerLayoutsWithOneCam As New ArrayList
        ServerLayoutWithMostCams = Nothing
        ' Counts only entries with CameraID above 0. The strict > keeps the first server found
        ' when counts tie, and servers with a count of 0 are collected for merging.
        For Each sliCurr As ServerLayoutItem In tmpVIUniversalLayout.ServerLayoutCollection.Values
            camCount = 0
            For Each cliCurr As CameraLayoutItem In sliCurr.CameraLayoutCollection
                If cliCurr.CameraID > 0 Then
                    camCount += 1
                End If
            Next
            If camCount > maxCamCount Then
                maxCamCount = camCount
                ServerLayoutWithMostCams = sliCurr
            End If
            If camCount = 0 Then
                tmpServerLayoutsWithOneCam.Add(sliCurr)
            End If
        Next
        ' Removal happens in a separate pass over the ArrayList, so the collection being removed
        ' from is not the one being enumerated. With server A holding 3 cameras and server B
        ' holding only a CameraID 0 entry, B's entry moves to A and B's item is removed. When no
        ' server has a positive ID, the zero-count items are removed and their entries are not
        ' kept anywhere.
        For i As Integer = 0 To tmpServerLayoutsWithOneCam.Count - 1
            tmpServerLayoutItem = CType(tmpServerLayoutsWithOneCam(i), ServerLayoutItem)
            If ServerLayoutWithMostCams IsNot Nothing Then
                For Each cli As CameraLayoutItem In tmpServerLayoutItem.CameraLayoutCollection
                    ServerLayoutWithMostCams.AddCameraLayout(cli)
                Next
            End If
            tmpVIUniversalLayout.ServerLayoutCollection.Remove(tmpServerLayoutItem.Key)
        Next
    End Sub
#End Region


End Class
