' Builds the main live-view layout from a list of camera slots and creates the small header panels
' shown above each video window. GetFrontPanelLayout walks the slots in order and makes one
' CameraLayoutItem per slot, grouping the items under one ServerLayoutItem per server entry. It
' wires mouse, zoom and refresh events on each item to shared handlers and attaches a header from
' GetPanel or GetGenUnwarpPanel to the container control. After the loop it gathers the server
' layouts into a VIUniversalLayout, strips old display labels from the container and sizes the
' windows. The header builders read display options from MonitorStation.m_mOptions and register
' each camera's recording type with the camera status tracker.
Imports System.Collections.Generic
Imports Elvivex.LIB
Imports Elvivex.UI
Imports Elvivex.RES
Imports System.Windows.Forms

Partial Public Class MainLayoutControl

    ''' <summary>
    ''' Tag given to the audio on/off button that GetPanel adds for IP cameras that capture audio.
    ''' </summary>
    Private Const SOUND_TAG As String = "EnableSound"
    Private Shared f As ArrayList

    ''' <summary>
    ''' Returns Nothing when no slot is processed, for example when tmpCams is empty; otherwise
    ''' returns a new layout using grid iGridType with ctl as its container. bSkipPanel suppresses
    ''' every header panel, and bUseGenericWarp marks each item for generic unwarping and switches
    ''' headers to the unwarp style.
    ''' </summary>
    Public Shared Function GetFrontPanelLayout( _
               ByVal tmpCams As ArrayList, _
               ByRef ctl As Control, _
               ByVal iGridType As VITypes.LAYOUT_GRID, _
               Optional ByVal bSkipPanel As Boolean = False, _
               Optional ByVal bUseGenericWarp As Boolean = False) As VIUniversalLayout

        Dim vUniversalLayout As VIUniversalLayout = Nothing
        Dim serLayLastServer As ServerLayoutItem = Nothing
        ' 1-based display index handed to each CameraLayoutItem in slot order; after the loop it
        ' equals the number of items added plus one.
        Dim iDisplayCount As Integer = 1
        Dim iCurrentTourNumber As Integer = 0
        ' Keyed by the slot's lsi entry, so cameras from the same server entry are collected into
        ' one ServerLayoutItem.
        Dim hsServerLayout As New Hashtable

        Dim bUseDirectShow As Boolean
        Dim gCamLayout As CameraLayoutItem

        ' Only the first four slots may use DirectShow. With six slots, slots 1 to 4 follow
        ' VI.UseDirectShow and slots 5 and 6 get False. Blank slots also use up one of the four.
        Dim iPreviewNum As Integer = 4

        ' When the single unwarp window instance is running, a 1x1 layout is registered with the
        ' stream manager before the new layout is built.
        If (GenUnWarpWindow.SingleInstanceRunning) Then
            m_MainDataStreamManager.AddUniveralLayout(New VIUniversalLayout(VITypes.LAYOUT_GRID.OneByOne, False), MonitorStation.m_mOptions.MachineType, False)
        End If

        For Each tmpCam As CamLayout In tmpCams
            'Now we need to setup the server layout
            If Not tmpCam.lsi Is Nothing Then serLayLastServer = CType(hsServerLayout(tmpCam.lsi), ServerLayoutItem)
            If serLayLastServer Is Nothing Then
                serLayLastServer = New ServerLayoutItem(tmpCam.lsi)
                If Not tmpCam.lsi Is Nothing Then hsServerLayout.Add(tmpCam.lsi, serLayLastServer)
            End If

            ' Preview slots take their DirectShow flag from the global setting, except for PTZ
            ' cameras when the DirectX-for-PTZ option is off.
            If iPreviewNum > 0 Then
                If Not tmpCam.c Is Nothing Then
                    bUseDirectShow = VI.UseDirectShow

                    If Not tmpCam.c.IPCType Is Nothing Then
                        If tmpCam.c.IPCType.IsPTZ And (Not MonitorStation.m_mOptions.UseDXForPTZ) Then
                            'If PTZ camera is being displayed then we don't want to use direct show
                            bUseDirectShow = False
                        End If
                        ' The special unwarp flag is True only for one panorama camera type; every
                        ' other type, including None, gives False.
                        Dim bUseSpecialUnWarp As Boolean = IIf(tmpCam.c.CurPanoramaCameraType = IPCType.PanoramaCameraType.SentryScape, True, False)
                        gCamLayout = New CameraLayoutItem(tmpCam.c.CameraID, iDisplayCount, bUseDirectShow, False, tmpCam.c.IPCType.IsPTZ, bUseSpecialUnWarp)
                    Else
                        gCamLayout = New CameraLayoutItem(tmpCam.c.CameraID, iDisplayCount, bUseDirectShow, False, False, False)
                    End If
                Else
                    ' A slot with no camera becomes a blank item with camera ID 0, the ID the
                    ' header builders show as unused.
                    gCamLayout = New CameraLayoutItem(0, iDisplayCount, False, False, False, False)
                    'Create a blank item
                End If
                iPreviewNum = iPreviewNum - 1
            Else
                ' Slots after the preview allowance are built the same way, but DirectShow is
                ' always False.
                If Not tmpCam.c Is Nothing Then
                    If Not tmpCam.c.IPCType Is Nothing Then
                        Dim bUseSpecialUnWarp As Boolean = IIf(tmpCam.c.CurPanoramaCameraType = IPCType.PanoramaCameraType.SentryScape, True, False)
                        gCamLayout = New CameraLayoutItem(tmpCam.c.CameraID, iDisplayCount, False, False, tmpCam.c.IPCType.IsPTZ, bUseSpecialUnWarp)
                    Else
                        gCamLayout = New CameraLayoutItem(tmpCam.c.CameraID, iDisplayCount, False, False, False, False)
                    End If
                Else
                    gCamLayout = New CameraLayoutItem(0, iDisplayCount, False, False, False, False)
                End If
            End If
            ' Generic warp is applied to every item, blank ones included, when the caller asks for
            ' it.
            If bUseGenericWarp Then
                gCamLayout.UseGenericWarp = True
            End If
            If Not tmpCam.c Is Nothing Then
                gCamLayout.CameraName = tmpCam.c.CameraName
                ' Camera ID -1 marks a camera tour. Tours are numbered in slot order from 0, so
                ' three tour slots get 0, 1 and 2.
                If tmpCam.c.CameraID = -1 Then
                    gCamLayout.TourNumber = iCurrentTourNumber
                    iCurrentTourNumber += 1
                End If
                If Not tmpCam.c.IPCType Is Nothing Then
                    ' Draw-zoom takes precedence: a camera type flagged for draw-zoom gets no PTZ
                    ' mouse handlers even if it is also PTZ.
                    If tmpCam.c.IPCType.IsDrawZoom Then
                        gCamLayout.UseDrawZoom = True
                        AddHandler gCamLayout.HandleDrawZoom, AddressOf DoDrawZoom
                    ElseIf tmpCam.c.IPCType.IsPTZ Then
                        ' Continuous-move PTZ needs press and release events so the camera moves
                        ' while the button is held. Other PTZ types react to single clicks. Both
                        ' kinds map the scroll wheel to optical zoom.
                        If tmpCam.c.IPCType.IsPTZContinuousMove Then
                            AddHandler gCamLayout.HandleSpecialMouseDown, AddressOf MainPtzFunctions.PtzMouseDown
                            AddHandler gCamLayout.HandleSpecialMouseUp, AddressOf MainPtzFunctions.PtzMouseUp
                            AddHandler gCamLayout.HandleSpecialMouseScroll, AddressOf OpticalPtzMovement
                        Else
                            AddHandler gCamLayout.HandlePtzMouseClick, AddressOf MainPtzFunctions.PtzMouseClick
                            AddHandler gCamLayout.HandleSpecialMouseScroll, AddressOf OpticalPtzMovement
                        End If
                        AddHandler gCamLayout.HandlePtzMouseEnter, AddressOf MainPtzFunctions.PtzMouseEnter
                        AddHandler gCamLayout.HandlePtzMouseLeave, AddressOf MainPtzFunctions.PtzMouseLeave
                        AddHandler gCamLayout.HandlePtzMouseMovement, AddressOf MainPtzFunctions.PtzMouseMovement
                        ' For PTZ cameras, digital zoom follows its own option and is set only
                        ' when analog PTZ on the main screen is turned off. Otherwise HandleZoom
                        ' keeps the item's default.
                        If Not MonitorStation.m_mOptions.MainScreenAnalogPtz Then
                            gCamLayout.HandleZoom = MonitorStation.m_mOptions.MainScreenDigitalPtzForOptical
                        End If
                        ' A negative camera group locks PTZ control for this window.
                        If tmpCam.c.CameraGroup < 0 Then
                            gCamLayout.LockPTZ = True
                        End If
                    Else
                        ' Non-PTZ cameras with a known type use the plain digital-zoom option.
                        gCamLayout.HandleZoom = MonitorStation.m_mOptions.MainScreenDigitalPtz
                    End If
                End If
            End If

            ' These handlers and the motion, flash, pause and aspect settings below apply to every
            ' item, including blank and tour slots.
            AddHandler gCamLayout.HandleWindowDoubleClick, AddressOf SwitchCameraImage
            AddHandler gCamLayout.RefreshLayouts, AddressOf RefreshFrontDisplay
            gCamLayout.FlashRed = MonitorStation.m_mOptions.RedFlash
            gCamLayout.FlashTime = MonitorStation.m_mOptions.RedFlashTime
            gCamLayout.BeepOnMotion = MonitorStation.m_mOptions.BeepOnMotion
            gCamLayout.AudioFile = MonitorStation.m_mOptions.MotionAudioFile
            If m_bPaused Then gCamLayout.Pause = True
            gCamLayout.AspectRatio = MonitorStation.m_mOptions.AspectRatio
            ' The counter is advanced before the window-limit check below, so the check sees the
            ' count of items including this one.
            iDisplayCount += 1

            ' Normal headers appear only when the layout option is on and neither skip nor generic
            ' warp is requested. A slot without a camera or a server entry gets no header.
            If MonitorStation.m_mOptions.ShowLayout And _
                        Not bSkipPanel And Not bUseGenericWarp Then
                Dim headerControl As Panel
                If Not tmpCam.c Is Nothing And _
                    Not tmpCam.lsi Is Nothing Then
                    headerControl = GetPanel(tmpCam.c.CameraID, tmpCam.lsi.Server)
                    ctl.Controls.Add(headerControl)
                    gCamLayout.HeaderControl = headerControl
                End If
            Else
                ' In generic-warp mode, each slot gets an unwarp header, and the dewarping
                ' parameters are copied onto the item according to the camera's panorama type.
                If bUseGenericWarp And Not bSkipPanel Then
                    Dim bHidePanoramaButton = False
                    Select Case tmpCam.c.CurPanoramaCameraType
                        Case IPCType.PanoramaCameraType.SentryScape
                            gCamLayout.DewarpingType = IPCType.PanoramaCameraType.SentryScape
                            ' The radius, centre, 180-degree flag and position are all parsed from
                            ' the camera's MultiBroadCastIP value by the helper functions.
                            gCamLayout.SentryR = GetRadiusValue(tmpCam.c.MultiBroadCastIP)
                            gCamLayout.SentryX = GetXValue(tmpCam.c.MultiBroadCastIP)
                            gCamLayout.SentryY = GetYValue(tmpCam.c.MultiBroadCastIP)
                            gCamLayout.Use180Unwarp = Is180Unwarp(tmpCam.c.MultiBroadCastIP)
                            gCamLayout.Cam360Position = GetSentryCamPosition(tmpCam.c.MultiBroadCastIP)
                        Case IPCType.PanoramaCameraType.Immervision
                            gCamLayout.DewarpingType = IPCType.PanoramaCameraType.Immervision
                            gCamLayout.ImmervisionCameraType = GetCamType(tmpCam.c.MultiBroadCastIP)
                            gCamLayout.Cam360Position = GetCamPosition(tmpCam.c.MultiBroadCastIP)
                        Case IPCType.PanoramaCameraType.PointGrey
                            gCamLayout.DewarpingType = IPCType.PanoramaCameraType.PointGrey
                            gCamLayout.Cam360Position = GetCamPosition(tmpCam.c.MultiBroadCastIP)
                        Case IPCType.PanoramaCameraType.Internet
                            gCamLayout.DewarpingType = IPCType.PanoramaCameraType.Internet
                            gCamLayout.Cam360Position = GetCamPosition(tmpCam.c.MultiBroadCastIP)
                        Case IPCType.PanoramaCameraType.KT_Optics
                            gCamLayout.DewarpingType = IPCType.PanoramaCameraType.KT_Optics
                            gCamLayout.Cam360Position = GetCamPosition(tmpCam.c.MultiBroadCastIP)
                        Case IPCType.PanoramaCameraType.Quad
                            gCamLayout.DewarpingType = IPCType.PanoramaCameraType.Quad
                            gCamLayout.Cam360Position = GetCamPosition(tmpCam.c.MultiBroadCastIP)
                        ' This panorama type is the only one that hides the panorama-view button
                        ' on the unwarp header.
                        Case IPCType.PanoramaCameraType.ElviVexAngles
                            gCamLayout.DewarpingType = IPCType.PanoramaCameraType.ElviVexAngles
                            gCamLayout.Cam360Position = GetCamPosition(tmpCam.c.MultiBroadCastIP)
                            bHidePanoramaButton = True
                        Case IPCType.PanoramaCameraType.None
                            gCamLayout.DewarpingType = IPCType.PanoramaCameraType.None
                    End Select
                    ' The unwarp header reads tmpCam.lsi.Server, so this path expects every slot
                    ' to carry a server entry.
                    Dim unwarpControl As Panel = GetGenUnwarpPanel(tmpCam.c.CameraID, tmpCam.lsi.Server, bHidePanoramaButton)
                    ctl.Controls.Add(unwarpControl)
                    gCamLayout.HeaderControl = unwarpControl
                    gCamLayout.UnWarpDownsample = MonitorStation.m_mOptions.UnwarpDownSample
                End If

            End If

            ' The item is added before the limit test. If the limit were 16, adding the 16th item
            ' makes the count 17 and ends the loop, so at most the limit's number of items are
            ' added.
            serLayLastServer.AddCameraLayout(gCamLayout)

            'Now if we have more than the size of the screen...
            If iDisplayCount > DispWindow.MAXIUMWINDOWCOUNT Then Exit For
        Next

        ' A count above 1 means at least one item was added. Otherwise the function returns
        ' Nothing and builds no layout.
        If iDisplayCount > 1 Then
            vUniversalLayout = New VIUniversalLayout(iGridType, False)
            ' Records when the last front layout was built.
            m_dtLastLayoutTime = Now
            For Each serLayLastServer In hsServerLayout.Values
                vUniversalLayout.AddServerLayout(serLayLastServer)
            Next

            ' Old display labels are cleared before the container is handed to the new layout, so
            ' they do not remain among the new header panels.
            RemoveDisplayLabels(ctl)

            ' The container is registered with an empty caption, the blank-image colour and the
            ' shared context menu.
            vUniversalLayout.AddContainerControl(ctl, "", _
                                                 DispLayout.BlankImageColor, GetMenu)
            ' Window sizes are computed only after all server layouts and the container are in
            ' place.
            vUniversalLayout.SetWindowSize()
        End If
        Return vUniversalLayout
    End Function

    ''' <summary>
    ''' Removes every child whose Tag is the DISPLAY_LABEL object.
    ''' </summary>
    Private Shared Sub RemoveDisplayLabels(ByRef ctlMain As System.Windows.Forms.Control)
        Dim bStillRemoving As Boolean = True
        ' Removing a control while enumerating Controls would break the For Each. So each pass
        ' removes at most one label and restarts, and the loop ends after a full pass that finds
        ' none.
        Do While bStillRemoving
            bStillRemoving = False

            For Each displayLabel As System.Windows.Forms.Control In ctlMain.Controls
                ' Is compares references, so a child matches only when its Tag holds this same
                ' object, not merely an equal string.
                If displayLabel.Tag Is DISPLAY_LABEL Then
                    ctlMain.Controls.Remove(displayLabel)
                    bStillRemoving = True
                    Exit For
                End If
            Next
        Loop
    End Sub

    ''' <summary>
    ''' Builds a header that holds only a title label, with no buttons, using the same naming rules
    ''' as GetPanel.
    ''' </summary>
    Private Shared Function GetPlaybackPanel(ByVal iCameraID As Integer, _
                          ByRef s As Server) As Panel
        Dim panHeader As New Panel
        Dim strName As String = String.Empty
        ' With both server and camera names enabled, the title reads server name, then ". ", then
        ' camera name.
        If MonitorStation.m_mOptions.ShowServerName Then
            strName = strName & s.ServerName
            If MonitorStation.m_mOptions.ShowCameraName Then strName = strName & ". "
        End If

        ' The camera lookup is done before the ID checks; a Nothing result just leaves the camera
        ' part out of the title.
        Dim c As Camera = s.Cameras.GetCameraID(iCameraID)

        If MonitorStation.m_mOptions.ShowCameraName Then
            ' Unused (ID 0) and tour (ID -1) slots replace the whole title, dropping any
            ' server-name prefix. The tour title appends the name of whatever camera is looked up
            ' for ID -1.
            If iCameraID = 0 Then
                'This is an unused item
                strName = "Unused"
            ElseIf iCameraID = -1 Then
                'This is a camera tour
                strName = "Camera Tour - " & c.CameraName
            ElseIf Not c Is Nothing Then
                strName = strName & c.CameraName
            End If
        End If

        Dim lblTitle As New Label
        lblTitle.Text = strName
        lblTitle.Left = 20
        lblTitle.Top = 6
        lblTitle.Tag = "Text"
        lblTitle.Font = New Drawing.Font("Microsoft San Serif", 7, FontStyle.Regular, GraphicsUnit.Point, 0)
        lblTitle.AllowDrop = True
        lblTitle.ForeColor = MonitorStation.m_mOptions.FontColor
        lblTitle.AutoSize = True

        panHeader.Controls.Add(lblTitle)
        Return panHeader
    End Function

    ''' <summary>
    ''' Builds the 200-pixel-wide, 24-pixel-high header for a live window. It holds a status icon, a
    ''' title, and a right-aligned row of buttons whose set depends on options and camera
    ''' capabilities. It also registers the slot's recording type with the camera status tracker.
    ''' </summary>
    Private Shared Function GetPanel(ByVal iCameraID As Integer, ByRef s As Server) As Panel
        Dim panHeader As New Panel
        Dim strName As String = String.Empty
        Dim bHasAudio As Boolean = False
        Dim bIsIPPTZ As Boolean = False
        Dim bPTZLockDown As Boolean = False
        Dim bCanMoveOpticalToPreset As Boolean = False
        ' Default recording type, used when the camera is not found.
        Dim rtRecordingType As VITypes.RecordingType = VITypes.RecordingType.MotionAndContinuous

        'Properly display the camera's name that we are displaying the image for...
        Dim cTmp As Camera = s.Cameras.GetCameraID(iCameraID)

        panHeader.Height = 24
        If MonitorStation.m_mOptions.ShowServerName Then
            strName = strName & s.ServerName
            If MonitorStation.m_mOptions.ShowCameraName Then strName = strName & ". "
        End If

        If Not cTmp Is Nothing Then
            rtRecordingType = cTmp.RecordingType
            If Not cTmp.IPCType Is Nothing Then
                bIsIPPTZ = IIf(cTmp.CurPanoramaCameraType = IPCType.PanoramaCameraType.SentryScape, True, False)
                ' The preset drop-down is offered only for preset-capable types in camera group 0.
                bCanMoveOpticalToPreset = cTmp.IPCType.isPreset And cTmp.CameraGroup = 0
                bPTZLockDown = cTmp.IPCType.IsPTZ
            End If
        End If

        ' The tour recording type and the audio check are set only inside this branch, so with
        ' camera names hidden a tour keeps its looked-up or default type and no audio button is
        ' added.
        If MonitorStation.m_mOptions.ShowCameraName Then
            If iCameraID = 0 Then
                'This is an unused item
                strName = My.Resources.Unused
            ElseIf iCameraID = -1 Then
                'This is a camera tour
                strName = My.Resources.CameraTour
                rtRecordingType = VITypes.RecordingType.Continuous
            ElseIf Not cTmp Is Nothing Then
                strName = strName & cTmp.CameraName
                If cTmp.IsIPCamera Then bHasAudio = cTmp.CaptureAudio
            End If
        End If

        Dim img1 As New PictureBox
        Dim img3 As New PictureBox
        Dim img4 As New PictureBox
        Dim imgMain As New PictureBox
        Dim imgNext As PictureBox
        Dim iImageCount As Integer = 1

        panHeader.BorderStyle = BorderStyle.FixedSingle
        panHeader.ForeColor = Drawing.Color.FromArgb(41, 32, 87)
        panHeader.BackColor = MonitorStation.m_mOptions.BackColor
        panHeader.Width = 200

        ' The recording type decided above is recorded for this camera and server before any
        ' button is built.
        DataStreamingControl.CameraStatus.SetRecordType(iCameraID, s.UniqueServerID, rtRecordingType)

        'Put in the image that represents the recording 
        If iCameraID = 0 Then
            ' Unused slots get a different status icon from real cameras and tours.
            imgMain.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraNullGrey)
        Else
            imgMain.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraGray)
        End If
        imgMain.Height = 18
        imgMain.Width = 18
        imgMain.Left = 2
        imgMain.Top = 2
        imgMain.Tag = "Image"
        imgMain.SizeMode = PictureBoxSizeMode.Normal
        imgMain.Visible = True
        panHeader.Controls.Add(imgMain)

        img4.Height = 18
        img4.Width = 18
        img4.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Single_Mode)
        img4.Top = 2
        ' Buttons are placed from the right edge leftwards in 20-pixel steps: 180 for recent
        ' history, 160 for live window and 140 for the record-type button.
        img4.Left = panHeader.Width - 20
        ' iImageCount gives each button a distinct Name: 20 for this one, 40 for the next, and 60
        ' for the record-type button when it is shown.
        img4.Name = iImageCount * 20
        iImageCount += 1
        img4.Tag = REVIEW_WINDOW
        img4.SizeMode = PictureBoxSizeMode.StretchImage
        img4.Visible = True
        tt.SetToolTip(img4, My.Resources.RecentHistory)

        img3.Height = 18
        img3.Width = 18
        img3.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.MotionIndicator_off)
        img3.Top = 2
        img3.Left = panHeader.Width - 40
        img3.Tag = LIVE_WINDOW_TAG
        img3.SizeMode = PictureBoxSizeMode.StretchImage
        img3.Name = iImageCount * 20
        iImageCount += 1
        img3.Visible = True
        tt.SetToolTip(img3, My.Resources.LiveWindow)

        ' The record-type button is added only when changing a camera's recording type is enabled
        ' in the options.
        If MonitorStation.m_mOptions.CameraRecordTypeChange Then
            img1.Height = 18
            img1.Width = 18
            img1.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ChangeRecord_off)
            img1.Top = 2
            img1.Left = panHeader.Width - 60
            img1.Tag = CHANGERECORD
            img1.SizeMode = PictureBoxSizeMode.StretchImage
            img1.Visible = True
            img1.Name = iImageCount * 20
            iImageCount += 1
            tt.SetToolTip(img1, My.Resources.ForceRecordAlways)
            AddHandler img1.Click, AddressOf ChangeRecordType
            panHeader.Controls.Add(img1)
        End If

        ' History and live-window buttons are always added, and the scroll wheel over the header
        ' goes to the shared MouseWheel handler.
        AddHandler img4.Click, AddressOf Last30SecVideo
        AddHandler img3.Click, AddressOf LiveWindow
        AddHandler panHeader.MouseWheel, AddressOf MouseWheel

        panHeader.Controls.Add(img4)
        panHeader.Controls.Add(img3)

        Dim lblTitle As New Label
        lblTitle.Text = strName
        lblTitle.Left = 20
        lblTitle.Top = 4
        lblTitle.Tag = "Text"
        lblTitle.Font = New Drawing.Font("Microsoft San Serif", 7, FontStyle.Regular, GraphicsUnit.Point, 0)
        lblTitle.ForeColor = MonitorStation.m_mOptions.FontColor
        lblTitle.AutoSize = True
        tt.SetToolTip(lblTitle, strName)

        'Right here we need to add in the necessary camera aux data
        'But we need to determine whether PTZ presets is on
        panHeader.Controls.Add(lblTitle)

        ' The preset list is placed just right of the title label and filled from the presets
        ' stored for this camera ID in the matching lsi entry.
        If bCanMoveOpticalToPreset Then
            Dim cboImages As New ComboBox
            cboImages.Height = 18
            cboImages.Top = 1
            cboImages.DropDownStyle = ComboBoxStyle.DropDownList
            cboImages.Left = lblTitle.Right + 4
            cboImages.Tag = PTZ_PRESETS
            Dim colImages As ArrayList = CType(GetLsiByCameraID(m_aryLsi, iCameraID).PtzPresetsHashtable(iCameraID), ArrayList)
            If Not colImages Is Nothing Then
                Dim presetImage As IPCPreset
                For Each presetImage In colImages
                    cboImages.Items.Add(presetImage)
                Next
            End If
            ' The drop-down is added and wired only when at least one preset exists, so an empty
            ' or missing list leaves no control.
            If cboImages.Items.Count > 0 Then
                panHeader.Controls.Add(cboImages)
                AddHandler cboImages.SelectedIndexChanged, AddressOf DoCameraPtzPreset
            End If
        End If

        ' The audio toggle starts with the no-sound image and sits 20 pixels left of the
        ' live-window button, at 140.
        If bHasAudio Then
            Dim img2o As New PictureBox
            img2o.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.NoSound)
            tt.SetToolTip(img2o, My.Resources.FrontPanel_EnableDisableAudio)
            img2o.Visible = True
            img2o.Top = 2
            img2o.Height = 18
            img2o.Width = 18
            img2o.Left = img3.Left - 20
            img2o.Tag = SOUND_TAG
            img2o.Name = iImageCount * 20
            iImageCount += 1
            AddHandler img2o.Click, AddressOf TurnOnOffSound
            imgMain.SizeMode = PictureBoxSizeMode.Normal
            img2o.Enabled = True
            panHeader.Controls.Add(img2o)
        End If

        ' The lock button needs both a PTZ camera type and the PTZ lockdown option. It sits at
        ' 120, and its tag combines DISABLE_PTZ with the same number used for its Name.
        If bPTZLockDown And MonitorStation.m_mOptions.EnablePTZLockdown Then
            Dim img6b As New PictureBox
            img6b.Visible = True
            img6b.Top = 2
            img6b.Height = 18
            img6b.Width = 18
            img6b.Left = img3.Left - 40
            img6b.SizeMode = PictureBoxSizeMode.Normal
            img6b.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lock)
            img6b.Enabled = True
            img6b.Name = iImageCount * 20
            img6b.Tag = VICameraAux.GetGenericTag(DISABLE_PTZ, iImageCount * 20)
            iImageCount += 1
            tt.SetToolTip(img6b, My.Resources.LockPTZ)
            AddHandler img6b.Click, AddressOf LockUnlockPtzCamera
            panHeader.Controls.Add(img6b)
        End If

        ' One aux button is added per entry in the type's aux collection. Each gets its title,
        ' tooltip, tag and image from the aux helpers and continues the Name sequence. For
        ' example, with record-type, audio and lock buttons shown, the first aux button is named
        ' 120.
        If Not cTmp Is Nothing AndAlso _
           Not cTmp.IPCType Is Nothing AndAlso _
           Not cTmp.IPCType.CameraAuxCol Is Nothing Then

            Dim strTitle As String = String.Empty
            Dim strTooltip As String = String.Empty
            Dim ca As VICameraAux.CameraAux

            For Each ca In cTmp.IPCType.CameraAuxCol
                VICameraAux.GetAuxParameters(ca, strTitle, strTooltip)
                imgNext = New PictureBox
                tt.SetToolTip(imgNext, strTooltip)
                imgNext.Tag = VICameraAux.GetTagString(ca, iImageCount)
                imgNext.Image = ImageManagement.GetAuxImage(ca, ImageManagement.ButtonState.Normal)
                imgNext.Visible = True
                imgNext.Top = 2
                imgNext.Height = 18
                imgNext.Width = 18
                imgNext.SizeMode = PictureBoxSizeMode.Normal
                imgNext.Enabled = True
                imgNext.Name = iImageCount * 20
                iImageCount += 1
                AddHandler imgNext.Click, AddressOf SpecialAuxFunction
                panHeader.Controls.Add(imgNext)
            Next

        End If

        Return panHeader
    End Function

    ''' <summary>
    ''' Builds the 24-pixel header used in generic-warp mode. It carries panorama and quad view
    ''' switches, the recent-history button, an optional record-type button and a title. Two 1-pixel
    ''' panels draw the top and right border lines in place of a panel border.
    ''' </summary>
    Private Shared Function GetGenUnwarpPanel(ByVal iCameraID As Integer, ByRef s As Server, Optional ByVal bHidePanoramaButton As Boolean = False) As Panel
        Dim panHeader As New Panel
        Dim strName As String = String.Empty
        Dim bHasAudio As Boolean = False

        Dim rtRecordingType As VITypes.RecordingType = VITypes.RecordingType.MotionAndContinuous

        panHeader.Height = 24
        If MonitorStation.m_mOptions.ShowServerName Then
            strName = strName & s.ServerName
            If MonitorStation.m_mOptions.ShowCameraName Then strName = strName & ". "
        End If

        panHeader.BorderStyle = BorderStyle.None
        panHeader.ForeColor = Drawing.Color.Green
        panHeader.BackColor = MonitorStation.m_mOptions.BackColor
        panHeader.Width = 200
        panHeader.Left = 0
        panHeader.Top = 0
        panHeader.Visible = True

        ' Same title rules as GetPanel: ID 0 and ID -1 replace any server prefix, and a tour
        ' switches the recorded type to Continuous only when camera names are shown.
        Dim cTmp As Camera = s.Cameras.GetCameraID(iCameraID)

        If MonitorStation.m_mOptions.ShowCameraName Then
            If iCameraID = 0 Then
                'This is an unused item
                strName = My.Resources.Unused
            ElseIf iCameraID = -1 Then
                'This is a camera tour
                strName = My.Resources.CameraTour
                rtRecordingType = VITypes.RecordingType.Continuous
            ElseIf Not cTmp Is Nothing Then
                strName = strName & cTmp.CameraName
                If cTmp.IsIPCamera Then bHasAudio = cTmp.CaptureAudio
            End If
        End If

        Dim img1 As New PictureBox
        Dim img2 As New PictureBox
        Dim imgMain As New PictureBox
        Dim img4 As New PictureBox
        Dim img3 As New PictureBox

        panHeader.BorderStyle = BorderStyle.None
        panHeader.ForeColor = Drawing.Color.FromArgb(41, 32, 87)
        panHeader.BackColor = MonitorStation.m_mOptions.BackColor
        panHeader.Width = 200

        DataStreamingControl.CameraStatus.SetRecordType(iCameraID, s.UniqueServerID, rtRecordingType)

        'Put in the image that represents the recording 
        If iCameraID = 0 Then
            imgMain.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraNullGrey)
        Else
            imgMain.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraGray)
        End If
        imgMain.Height = 18
        imgMain.Width = 18
        imgMain.Left = 2
        imgMain.Top = 4
        imgMain.Tag = "Image"
        imgMain.SizeMode = PictureBoxSizeMode.Normal
        imgMain.Visible = True
        panHeader.Controls.Add(imgMain)

        Dim lblTitle As New Label
        lblTitle.Text = strName
        lblTitle.Left = 20
        lblTitle.Top = 6
        lblTitle.Tag = "Text"
        lblTitle.Font = New Drawing.Font("Microsoft San Serif", 7, FontStyle.Regular, GraphicsUnit.Point, 0)
        lblTitle.ForeColor = MonitorStation.m_mOptions.FontColor
        lblTitle.AutoSize = True

        img1.Height = 18
        img1.Width = 18
        ' The panorama and quad switches are both placed 40 pixels from the right edge, at 160.
        img1.Left = panHeader.Width - 40
        img1.Top = 4
        img1.Tag = "PanoramaView"
        img1.SizeMode = PictureBoxSizeMode.Normal
        ' The panorama switch is hidden when the caller passes bHidePanoramaButton for the
        ' panorama type that needs it.
        img1.Visible = Not bHidePanoramaButton
        AddHandler img1.Click, AddressOf SwitchToPanoramaView
        tt.SetToolTip(img1, My.Resources.PanoramaView)

        panHeader.Controls.Add(img1)

        img2.Height = 18
        img2.Width = 18
        img2.Left = panHeader.Width - 40
        img2.Top = 4
        img2.Tag = "QuadView"
        img2.SizeMode = PictureBoxSizeMode.Normal
        tt.SetToolTip(img2, My.Resources.QuadView)
        img2.Visible = True
        AddHandler img2.Click, AddressOf SwitchToQuadView
        panHeader.Controls.Add(img2)

        img4.Height = 18
        img4.Width = 18
        img4.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Single_Mode)
        img4.Top = 4
        img4.Left = panHeader.Width - 20
        ' Fixed names are used here: 60 for history and 80 for the record-type button.
        img4.Name = (3 * 20)
        img4.Tag = REVIEW_WINDOW
        img4.SizeMode = PictureBoxSizeMode.StretchImage
        img4.Visible = True
        tt.SetToolTip(img4, My.Resources.RecentHistory)
        AddHandler img4.Click, AddressOf Last30SecVideo
        panHeader.Controls.Add(img4)

        If MonitorStation.m_mOptions.CameraRecordTypeChange Then
            img3.Height = 18
            img3.Width = 18
            img3.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ChangeRecord_off)
            img3.Top = 4
            img3.Left = panHeader.Width - 60
            img3.Tag = CHANGERECORD
            img3.SizeMode = PictureBoxSizeMode.StretchImage
            img3.Visible = True
            img3.Name = (4 * 20)
            tt.SetToolTip(img3, My.Resources.ForceRecordAlways)
            AddHandler img3.Click, AddressOf ChangeRecordType
            panHeader.Controls.Add(img3)
        End If

        tt.SetToolTip(lblTitle, strName)
        'Right here we need to add in the necessary camera aux data
        panHeader.Controls.Add(lblTitle)

        ' Docked 1-pixel panels act as the top and right border lines, since this header's
        ' BorderStyle is None.
        Dim c As New Panel
        c.Height = 1
        c.Dock = DockStyle.Top
        c.BackColor = Drawing.Color.FromArgb(115, 120, 129)

        panHeader.Controls.Add(c)
        c = New Panel
        c.Width = 1
        c.Dock = DockStyle.Right
        c.BackColor = Drawing.Color.FromArgb(115, 120, 129)
        panHeader.Controls.Add(c)

        Return panHeader
    End Function

End Class
