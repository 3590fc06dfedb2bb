' Moves option values between the form's controls and the shared m_opts object, and records where
' configuration is kept. Load fills the controls from m_opts, clamping numbers into each control's
' range and turning stored modes into radio-button choices, then sets m_bLoaded and disables
' Apply. Edits to the listed controls raise one shared handler that re-enables Apply. Apply runs
' Validate and then Save, which reads the controls back into m_opts, stores the registry-or-XML
' choice and the video renderer, and calls m_opts.AutoUpdate. Three display checkboxes also write
' to m_opts as soon as loading is done, and Export writes the XML archive to a chosen file.
Imports Elvivex.LIB
Imports Elvivex.UI
Imports System.IO

Partial Public Class MonitorOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the controls back into m_opts inside one Try, then calls m_opts.AutoUpdate inside a
    ''' second, separate Try. AutoUpdate therefore still runs when the first block throws partway.
    ''' In that case the fields assigned before the throw hold the new values and the rest keep
    ''' their earlier ones.
    ''' </summary>
    Private Sub Save()
        ' The UseXML value also marks the mode. Registry mode writes an empty string, XML mode
        ' writes the path. Load reads it back and treats anything longer than one character as XML
        ' mode, so these two writes and that test must agree.
        Try 'save current config mode states
            If rdoRegistry.Checked Then
                VIConfig.VISetRegistryValue(My.Resources.DefaultRegKey, "UseXML", "")
                VIConfig.SetConfigMode(VIConfig.ConfigSource.Registry, My.Resources.DefaultRegKey, Nothing)
            Else
                VIConfig.VISetRegistryValue(My.Resources.DefaultRegKey, "UseXML", Me.txtXML.Text)
                ' In XML mode the text box path is the source, and "MonitorStation" is passed as
                ' the third argument. Registry mode passes Nothing there.
                VIConfig.SetConfigMode(VIConfig.ConfigSource.Xml_File, txtXML.Text, "MonitorStation")
            End If

            ' Three radio buttons map onto two booleans. On-screen gives analog True and optical
            ' False, PTZ overview gives the reverse, and the third button (rdoPTZNone) gives both
            ' False. Load reverses this with analog taking priority.
            If Me.rdoOnScreen.Checked Then
                m_opts.MainScreenAnalogPtz = True
                m_opts.MainScreenDigitalPtzForOptical = False
            ElseIf Me.rdoPTZOverview.Checked Then
                m_opts.MainScreenAnalogPtz = False
                m_opts.MainScreenDigitalPtzForOptical = True
            Else
                m_opts.MainScreenAnalogPtz = False
                m_opts.MainScreenDigitalPtzForOptical = False
            End If

            ' Only rdoStandardOverview sets the flag to True. The other button in its group,
            ' rdoStandardNone, falls through to False.
            If Me.rdoStandardOverview.Checked Then
                m_opts.MainScreenDigitalPtz = True
            Else
                m_opts.MainScreenDigitalPtz = False
            End If

            m_opts.ExitConfirm = Me.chkExitConfirm.Checked
            m_opts.CycleTime = Me.numCycleTime.Value
            m_opts.PTZCycleTime = Me.numPtzCycleTime.Value
            m_opts.ShowLayout = Me.chkShowLayout.Checked
            m_opts.ShowServerName = Me.chkShowServerName.Checked
            m_opts.ShowCameraName = Me.chkShowCameraName.Checked
            m_opts.DoubleClickExpand = Me.chkDoubleExpand.Checked
            m_opts.AspectRatio = Me.chkAspect.Checked
            m_opts.UseDirectShow = Me.chkAdvancedDisplay.Checked
            m_opts.LockToolbars = Me.chkLockToolbars.Checked
            m_opts.BlockLiveWindowAction = Me.chkBlockLive.Checked
            m_opts.BlockWarningPopups = Me.chkBlockPopup.Checked
            m_opts.BlockRulesMessagePopups = Me.chkBlockRulesMessage.Checked
            m_opts.BlockRulesLayoutSwitch = Me.chkBlockRulesLayoutSwitch.Checked
            m_opts.BlockRulesInstantReplay = Me.chkBlockRulesInstantReplay.Checked
            m_opts.LiveAlwaysOnTop = Me.chkLiveOnTop.Checked
            ' These two fields are stored as the opposite of their checkboxes. Load applies the
            ' same Not when filling chkMultipleLive and chkHideTree, so the round trip keeps the
            ' user's choice.
            m_opts.SingleLiveWindow = Not Me.chkMultipleLive.Checked
            m_opts.StartupArchiveTree = Not Me.chkHideTree.Checked
            m_opts.StartupFacilityMap = Me.chkLaunchFM.Checked
            m_opts.LaneViewerStartup = Me.chkLaneViewerStartup.Checked
            m_opts.DoubleClickSelect = Me.chkDoubleClick.Checked
            m_opts.AutoUpgrade = Me.chkAutoUpgrade.Checked
            m_opts.PauseMainScreenOnLive = Me.chkMainPause.Checked
            ' CInt rounds to the nearest whole number, with halves going to the even number, if
            ' the control allows decimals. For example, 2.5 becomes 2 and 3.5 becomes 4.
            m_opts.LayoutCycleTime = CInt(Me.numTour.Value)
            m_opts.UseDXForPTZ = Me.chkDxPtz.Checked
            m_opts.EnableWatermark = Me.chkWatermark.Checked
            m_opts.UseMJPEG = Me.chkForceMjpgVideoClip.Checked
            m_opts.AxisJoystickStartup = Me.chkStartJoystick.Checked
            m_opts.IntegrateFacilityMap = Me.chkIntegrateFM.Checked
            m_opts.DownsamplePlayback = Me.chkDownsample.Checked
            m_opts.RedFlash = Me.chkRedFlash.Checked
            m_opts.RedFlashTime = CInt(Me.numDuration.Value)
            m_opts.FullScreenStartup = Me.chkFullScreen.Checked
            m_opts.EnableAutoLogin = Me.chkAutoLoginEnable.Checked
            m_opts.AutoLoginUser = Me.txtUser.Text
            m_opts.AutoLoginPass = Me.txtPassword.Text
            m_opts.VerifyADLogin = Me.chkActiveDirCheck.Checked
            m_opts.CameraRecordTypeChange = Me.chkChangeRecType.Checked
            m_opts.EnableLaneViewer = Me.chkLaneViewer.Checked
            m_opts.LaneViewerLockdown = Me.chkAccessLockdown.Checked
            m_opts.FMServerName = Me.chkFMServerName.Checked
            m_opts.LayoutServerName = Me.chkLayoutServerName.Checked
            m_opts.UseMaintenaceMode = Me.chkUseMaintenance.Checked
            m_opts.RedOutlineLiveWindow = Me.chkRedLiveWindow.Checked
            m_opts.FMShow4Camera = Me.chkFourCameraFM.Checked
            m_opts.ForceRecordMinutes = CInt(Me.numForceRecMinutes.Value)
            m_opts.UseSynchCachingMode = Me.chkUseSynchCaching.Checked
            m_opts.SynchSingleCam = Me.chkSynchSingle.Checked
            m_opts.SynchQuadCam = Me.chkSynchQuad.Checked
            m_opts.SynchNineCam = Me.chkSynchNine.Checked
            m_opts.SynchSixteenCam = Me.chkSynchSixteen.Checked
            m_opts.StartPaused = Me.chkStartupPaused.Checked
            m_opts.ShowSnapshotCameraName = Me.chkSnapshotCameraName.Checked
            m_opts.ShowSnapshotDate = Me.chkSnapshotShowDate.Checked
            m_opts.EnablePTZLockdown = Me.chkLockPTZ.Checked
            ' The track bar's integer Value is stored directly. Load clamps it back into the bar's
            ' Minimum..Maximum before assigning it.
            m_opts.UnwarpDownSample = Me.tbDownsample.Value
            m_opts.ShowAssociations = Me.chkShowAssociations.Checked
            m_opts.ShowEventViewer = Me.chkShowEvents.Checked
            m_opts.UsePTZZoom = Me.chkUsePtzZoomWindow.Checked

            ' StartupFMId changes only when a facility map is selected. Otherwise it keeps its
            ' earlier value. The cast holds because Load fills this combo with FaciltyMap objects.
            If (Me.cboFacilityMap.SelectedIndex >= 0) Then
                m_opts.StartupFMId = CType(Me.cboFacilityMap.SelectedItem, FaciltyMap).FacilityMapID
            End If

            ' rdoDefault is the fall-through case, so it maps to DoNotSavePositon. Load sets all
            ' three radios explicitly from the stored enum.
            If rdoByUser.Checked Then
                m_opts.StartupType = MonitorStationOptions.StartupTypes.SaveUserPosition
            ElseIf rdoUniversal.Checked Then
                m_opts.StartupType = MonitorStationOptions.StartupTypes.SaveGlobalPosition
            Else
                m_opts.StartupType = MonitorStationOptions.StartupTypes.DoNotSavePositon
            End If

            ' In FirstCameras mode the stored ID is the position in cboStartLayout, not an ID
            ' taken from the item. For example, picking the third entry stores 2, and Load puts it
            ' back as SelectedIndex only while the list has more than 2 items.
            If rdoLayout.Checked Then
                m_opts.StartLayoutMode = MonitorStationOptions.StartLayouts.FirstCameras
                m_opts.StartLayoutName = Me.cboStartLayout.Text
                If Me.cboStartLayout.SelectedIndex >= 0 Then
                    m_opts.StartLayoutID = Me.cboStartLayout.SelectedIndex
                End If
            Else
                m_opts.StartLayoutMode = MonitorStationOptions.StartLayouts.CustomLayout
                If Me.cboCustomLayouts.SelectedIndex >= 0 Then
                    ' In custom mode the ID comes from the selected MyLayoutCombo item's
                    ' iLayoutID. In both modes the name is taken from the combo's Text.
                    m_opts.StartLayoutID = CType(cboCustomLayouts.Items(Me.cboCustomLayouts.SelectedIndex), MyLayoutCombo).iLayoutID
                End If
                m_opts.StartLayoutName = Me.cboCustomLayouts.Text
            End If

            ' If no player size is selected, SelectedIndex is -1 and the stored player size keeps
            ' its earlier value.
            Dim i As Integer = Me.cboPlayerSize.SelectedIndex
            If i >= 0 Then
                ' Val reads only the leading number, and the height is parsed from the text after
                ' the first "x". For example, "640x480" gives width 640 and height 480. If the
                ' text has no "x", IndexOf returns -1, the substring starts at 0, and the height
                ' equals the width.
                Dim s As String = CStr(Me.cboPlayerSize.Items(i))
                m_opts.iPlayerWidth = CInt(Val(s))
                m_opts.iPlayerHeight = CInt(Val(s.Substring(s.IndexOf("x") + 1)))
            End If

            m_opts.ToolbarsAlwaysOnTop = Me.chkAlwaysOnTop.Checked
            m_opts.TaskAudioFile = Me.txtTaskSoundFile.Text
            m_opts.MotionAudioFile = Me.txtMotionSoundFile.Text
            m_opts.LPRAudioFile = Me.txtLprSoundFile.Text
            m_opts.AWAudioFile = Me.txtAWSoundFile.Text
            m_opts.EventItems = CInt(Me.numEventCount.Value)

            ' The combo position is stored as it stands, including -1 when nothing is selected.
            ' Load accepts -1 through Items.Count - 1.
            m_opts.MachineType = Me.cboMachineType.SelectedIndex

            ' Always stores a count of -1, and Load treats any negative count as Always.
            ' Conditional stores the spinner value, for example 8 cameras gives a count of 8 with
            ' the flag True. Never clears only the flag, so the count keeps its previous value.
            If Me.rdoReduceAlways.Checked Then
                m_opts.DecodeMotionOnly = True
                m_opts.DecodeMotionCount = -1
            ElseIf Me.rdoReduceConditional.Checked Then
                m_opts.DecodeMotionCount = CInt(Me.numReduceCameras.Value)
                m_opts.DecodeMotionOnly = True
            Else
                m_opts.DecodeMotionOnly = False
            End If

            ' The audio groups below share the same three-way mapping: system beep, no sound, or,
            ' as the fall-through, a custom file. Load maps each stored mode back with a Select
            ' Case.
            If rdoDefaultBeep.Checked Then
                m_opts.BeepOnMotion = VITypes.AudioMode.SystemDefaultBeepAudio
            ElseIf rdoNoSound.Checked Then
                m_opts.BeepOnMotion = VITypes.AudioMode.NoAudio
            Else
                m_opts.BeepOnMotion = VITypes.AudioMode.CustomAudio
            End If

            If Me.rdoTaskDefault.Checked Then
                m_opts.CurrentAudioMode = VITypes.AudioMode.SystemDefaultBeepAudio
            ElseIf Me.rdoTaskNoSound.Checked Then
                m_opts.CurrentAudioMode = VITypes.AudioMode.NoAudio
            Else
                m_opts.CurrentAudioMode = VITypes.AudioMode.CustomAudio
            End If

            ' Stored between the audio groups; this line is independent of them.
            m_opts.CycleThroughSingleServer = Me.chkSingleServerCycle.Checked
            If Me.rdoAWSystemBeep.Checked Then
                m_opts.BeepOnAlarmWindow = VITypes.AudioMode.SystemDefaultBeepAudio
            ElseIf Me.rdoAwNoSound.Checked Then
                m_opts.BeepOnAlarmWindow = VITypes.AudioMode.NoAudio
            Else
                m_opts.BeepOnAlarmWindow = VITypes.AudioMode.CustomAudio
            End If

            If Me.rdoLprDefault.Checked Then
                m_opts.LPRAudioMode = VITypes.AudioMode.SystemDefaultBeepAudio
            ElseIf Me.rdoLprNoSound.Checked Then
                m_opts.LPRAudioMode = VITypes.AudioMode.NoAudio
            Else
                m_opts.LPRAudioMode = VITypes.AudioMode.CustomAudio
            End If

            ' The alarm sound path is copied as typed. Nothing in Save checks that the file
            ' exists.
            m_opts.AlarmSound = Me.txtAlarmSound.Text
            m_opts.AlarmLiveWindow = Me.chkAlarmLaunchLive.Checked
            m_opts.AlarmOpenFM = Me.chkAlarmFacilityMap.Checked
            m_opts.AlarmPlaySound = Me.chkAlarmSound.Checked

            ' Combo positions 0 to 4 map in order to DirectDraw, D3D9, OpenGL, VideoMemory and
            ' DirectX. Load uses the same table in reverse. If nothing is selected (-1), no case
            ' matches and DefaultViType keeps its value.
            Select Case cboDirectX.SelectedIndex
                Case 0
                    VIDisplay.DefaultViType = VITypes.VideoRenderer.DirectDraw
                Case 1
                    VIDisplay.DefaultViType = VITypes.VideoRenderer.D3D9
                Case 2
                    VIDisplay.DefaultViType = VITypes.VideoRenderer.OpenGL
                Case 3
                    VIDisplay.DefaultViType = VITypes.VideoRenderer.VideoMemory
                Case 4
                    VIDisplay.DefaultViType = VITypes.VideoRenderer.DirectX
            End Select
            ' The 3D flag is True only for the DirectX renderer, position 4. Load recomputes it
            ' the same way.
            If VIDisplay.DefaultViType = VITypes.VideoRenderer.DirectX Then
                VI.gbEnableDX3D = True
            Else
                VI.gbEnableDX3D = False
            End If

            ' The combo position is saved, not the renderer enum. With no selection the stored
            ' text is "-1".
            VIConfig.VISetConfigureValue("DirectXMode", cboDirectX.SelectedIndex.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnApply.Enabled = True
        End Try

        ' Runs even when the block above failed. Any exception from AutoUpdate is discarded.
        Try
            m_opts.AutoUpdate()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Max raises the value to min, then Min lowers it to max. For example, with a range of 1..60:
    ''' 0 gives 1, 90 gives 60 and 30 stays 30. If min exceeds max, the result is max.
    ''' </summary>
    Private Shared Function ClampValue(ByVal value As Decimal, ByVal min As Decimal, ByVal max As Decimal) As Decimal
        Return Math.Min(Math.Max(value, min), max)
    End Function

    ''' <summary>
    ''' Assigning control values here raises the shared change handler whenever a value changes, and
    ''' that handler enables Apply. For this reason Apply is disabled only after all assignments.
    ''' m_bLoaded is set last so the direct-write handlers do not copy values back into m_opts while
    ''' loading.
    ''' </summary>
    Private Sub MonitorOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()

        ' The layout list is bound only once, and the first entry is preselected so the combo has
        ' a valid index even if the stored one is out of range.
        If cboStartLayout.DataSource Is Nothing Then
            cboStartLayout.DataSource = LayoutClass.GetConfigList(True)
            If cboStartLayout.Items.Count > 0 Then
                cboStartLayout.SelectedIndex = 0
            End If
        End If

        ' An exception anywhere in this block skips the remaining assignments without a message.
        ' Apply is still disabled and m_bLoaded still set, because those lines follow the Try.
        Try
            LoadCustomLayoutCombo()

            ' Sets both radios and enables only the matching combo, so the unused layout list
            ' cannot be edited.
            If m_opts.StartLayoutMode = MonitorStationOptions.StartLayouts.FirstCameras Then
                rdoLayout.Checked = True
                rdoCustom.Checked = False
                cboStartLayout.Enabled = True
                cboCustomLayouts.Enabled = False
                ' The stored position is applied only while it fits the list. For example, with 3
                ' items a stored 5 is ignored and the first entry chosen above remains.
                If cboStartLayout.Items.Count > m_opts.StartLayoutID Then
                    cboStartLayout.SelectedIndex = m_opts.StartLayoutID
                End If
            Else
                rdoLayout.Checked = False
                rdoCustom.Checked = True
                cboStartLayout.Enabled = False
                cboCustomLayouts.Enabled = True

            End If

            Me.rdoStandardOverview.Checked = Me.m_opts.MainScreenDigitalPtz
            Me.rdoStandardNone.Checked = Not Me.m_opts.MainScreenDigitalPtz
            ' The three checks do not overlap. Analog True picks on-screen, optical alone picks
            ' PTZ overview, and neither picks none. If both are True, on-screen wins.
            If m_opts.MainScreenAnalogPtz Then
                rdoOnScreen.Checked = True
            End If
            If (Not m_opts.MainScreenAnalogPtz) And (m_opts.MainScreenDigitalPtzForOptical) Then
                rdoPTZOverview.Checked = True
            End If
            If (Not m_opts.MainScreenAnalogPtz) And (Not m_opts.MainScreenDigitalPtzForOptical) Then
                rdoPTZNone.Checked = True
            End If

            chkExitConfirm.Checked = m_opts.ExitConfirm
            ' A stored value outside the control's Minimum..Maximum is brought into that range
            ' before it is assigned.
            numCycleTime.Value = ClampValue(CDec(m_opts.CycleTime), numCycleTime.Minimum, numCycleTime.Maximum)
            numPtzCycleTime.Value = ClampValue(CDec(m_opts.PTZCycleTime), numPtzCycleTime.Minimum, numPtzCycleTime.Maximum)
            chkShowLayout.Checked = m_opts.ShowLayout
            ' The sub-options are enabled here as well as in chkShowLayout_CheckedChanged. That
            ' handler fires only when Checked actually changes, and the stored value may equal the
            ' current state.
            If chkShowLayout.Checked Then
                chkShowServerName.Enabled = True
                chkShowCameraName.Enabled = True
            Else
                chkShowServerName.Enabled = False
                chkShowCameraName.Enabled = False
            End If
            ' m_bLoaded is still False here, so the direct-write handlers leave m_opts alone while
            ' these are filled.
            chkShowServerName.Checked = m_opts.ShowServerName
            chkShowCameraName.Checked = m_opts.ShowCameraName
            chkAspect.Checked = m_opts.AspectRatio
            chkDoubleExpand.Checked = m_opts.DoubleClickExpand
            chkLockToolbars.Checked = m_opts.LockToolbars
            chkAlwaysOnTop.Checked = m_opts.ToolbarsAlwaysOnTop
            chkAdvancedDisplay.Checked = m_opts.UseDirectShow
            chkBlockLive.Checked = m_opts.BlockLiveWindowAction
            chkBlockPopup.Checked = m_opts.BlockWarningPopups
            chkBlockRulesMessage.Checked = m_opts.BlockRulesMessagePopups
            chkBlockRulesLayoutSwitch.Checked = m_opts.BlockRulesLayoutSwitch
            chkBlockRulesInstantReplay.Checked = m_opts.BlockRulesInstantReplay
            chkLiveOnTop.Checked = m_opts.LiveAlwaysOnTop
            chkMultipleLive.Checked = Not m_opts.SingleLiveWindow
            chkHideTree.Checked = Not m_opts.StartupArchiveTree

            chkLaunchFM.Checked = m_opts.StartupFacilityMap

            chkAutoUpgrade.Checked = m_opts.AutoUpgrade
            chkMainPause.Checked = m_opts.PauseMainScreenOnLive
            chkDxPtz.Checked = m_opts.UseDXForPTZ
            numTour.Value = ClampValue(CDec(m_opts.LayoutCycleTime), numTour.Minimum, numTour.Maximum)
            chkWatermark.Checked = m_opts.EnableWatermark
            chkForceMjpgVideoClip.Checked = m_opts.UseMJPEG
            chkStartJoystick.Checked = m_opts.AxisJoystickStartup

            chkLaneViewerStartup.Checked = m_opts.LaneViewerStartup
            chkIntegrateFM.Checked = m_opts.IntegrateFacilityMap
            chkDownsample.Checked = m_opts.DownsamplePlayback
            chkRedFlash.Checked = m_opts.RedFlash
            numDuration.Value = ClampValue(CDec(m_opts.RedFlashTime), numDuration.Minimum, numDuration.Maximum)
            chkFullScreen.Checked = m_opts.FullScreenStartup
            chkAutoLoginEnable.Checked = m_opts.EnableAutoLogin
            txtUser.Text = m_opts.AutoLoginUser
            txtPassword.Text = m_opts.AutoLoginPass
            chkActiveDirCheck.Checked = m_opts.VerifyADLogin
            chkChangeRecType.Checked = m_opts.CameraRecordTypeChange
            chkLaneViewer.Checked = m_opts.EnableLaneViewer
            chkAccessLockdown.Checked = m_opts.LaneViewerLockdown
            chkFMServerName.Checked = m_opts.FMServerName
            chkLayoutServerName.Checked = m_opts.LayoutServerName
            chkUseMaintenance.Checked = m_opts.UseMaintenaceMode
            chkRedLiveWindow.Checked = m_opts.RedOutlineLiveWindow
            chkFourCameraFM.Checked = m_opts.FMShow4Camera
            numForceRecMinutes.Value = ClampValue(CDec(m_opts.ForceRecordMinutes), numForceRecMinutes.Minimum, numForceRecMinutes.Maximum)
            chkUseSynchCaching.Checked = m_opts.UseSynchCachingMode
            chkSynchSingle.Checked = m_opts.SynchSingleCam
            chkSynchQuad.Checked = m_opts.SynchQuadCam
            chkSynchNine.Checked = m_opts.SynchNineCam
            chkSynchSixteen.Checked = m_opts.SynchSixteenCam
            chkStartupPaused.Checked = m_opts.StartPaused
            chkSnapshotCameraName.Checked = m_opts.ShowSnapshotCameraName
            chkSnapshotShowDate.Checked = m_opts.ShowSnapshotDate
            chkLockPTZ.Checked = m_opts.EnablePTZLockdown
            chkAlarmFacilityMap.Checked = m_opts.AlarmOpenFM
            chkAlarmLaunchLive.Checked = m_opts.AlarmLiveWindow
            chkAlarmSound.Checked = m_opts.AlarmPlaySound
            chkShowAssociations.Checked = m_opts.ShowAssociations
            txtAlarmSound.Text = m_opts.AlarmSound
            chkUsePtzZoomWindow.Checked = m_opts.UsePTZZoom
            chkShowEvents.Checked = m_opts.ShowEventViewer
            ' The track bar takes an Integer, so the clamped Decimal is converted back with CInt.
            tbDownsample.Value = CInt(ClampValue(CDec(m_opts.UnwarpDownSample), tbDownsample.Minimum, tbDownsample.Maximum))
            numEventCount.Value = ClampValue(CDec(m_opts.EventItems), numEventCount.Minimum, numEventCount.Maximum)
            ' A negative count restores Always. A count inside numReduceCameras' range is shown as
            ' stored. Any other count selects Conditional with 5 shown in the spinner.
            If (m_opts.DecodeMotionOnly) Then
                If (m_opts.DecodeMotionCount < 0) Then
                    rdoReduceAlways.Checked = True
                Else
                    rdoReduceConditional.Checked = True
                    If ((m_opts.DecodeMotionCount >= numReduceCameras.Minimum) And (m_opts.DecodeMotionCount <= numReduceCameras.Maximum)) Then
                        numReduceCameras.Value = CDec(m_opts.DecodeMotionCount)
                    Else
                        numReduceCameras.Value = CDec(5)
                    End If
                End If
            Else
                rdoReduceNever.Checked = True
            End If
            ' The facility map combo is only enabled here when launching the map at startup is
            ' checked.
            If chkLaunchFM.Checked Then
                cboFacilityMap.Enabled = True
            End If

            ' Each case sets all three radios explicitly. A value outside the three cases leaves
            ' the group unchanged.
            Select Case m_opts.StartupType
                Case MonitorStationOptions.StartupTypes.DoNotSavePositon
                    rdoDefault.Checked = True
                    rdoByUser.Checked = False
                    rdoUniversal.Checked = False
                Case MonitorStationOptions.StartupTypes.SaveGlobalPosition
                    rdoDefault.Checked = False
                    rdoByUser.Checked = False
                    rdoUniversal.Checked = True
                Case MonitorStationOptions.StartupTypes.SaveUserPosition
                    rdoDefault.Checked = False
                    rdoByUser.Checked = True
                    rdoUniversal.Checked = False
            End Select

            ' Matching uses the width only. The first entry whose leading number equals
            ' iPlayerWidth is chosen even if its height differs. If nothing matches, the combo
            ' keeps its prior selection.
            For i As Integer = 0 To cboPlayerSize.Items.Count - 1
                If Val(cboPlayerSize.Items(i)) = m_opts.iPlayerWidth Then
                    cboPlayerSize.SelectedIndex = i
                    Exit For
                End If
            Next
            ' Nothing is treated as empty. Length 0 or 1 means registry mode, and anything longer
            ' means XML mode with the value shown as the path.
            Dim s As String = VIConfig.VIGetRegistryValue(My.Resources.DefaultRegKey, "UseXML")
            If s Is Nothing Then
                s = ""
            End If
            If Len(s) > 1 Then
                rdoRegistry.Checked = False
                rdoXml.Checked = True
                txtXML.Text = s
            Else
                rdoRegistry.Checked = True
                rdoXml.Checked = False
            End If

            ' Collects the facility maps of each local server item, skipping items whose array is
            ' Nothing. This order is the order shown in the combo.
            For Each lsi As Elvivex.UI.LocalServerItem In m_aryLsi
                If Not lsi.FacilityMapArray Is Nothing Then
                    For Each fmp As Elvivex.LIB.FaciltyMap In lsi.FacilityMapArray
                        cboFacilityMap.Items.Add(fmp)
                    Next
                End If
            Next
            ' Selects the map whose ID equals StartupFMId, or else the first map when the combo
            ' has any. The first match wins if IDs repeat.
            Dim bSelected As Boolean = False
            For Each fmp As Elvivex.LIB.FaciltyMap In cboFacilityMap.Items
                If fmp.FacilityMapID = m_opts.StartupFMId Then
                    bSelected = True
                    cboFacilityMap.SelectedItem = fmp
                    Exit For
                End If
            Next
            If Not bSelected And cboFacilityMap.Items.Count > 0 Then
                cboFacilityMap.SelectedIndex = 0
            End If

            ' Each audio group sets all of its radios, and enables the file box and play button
            ' only for the custom mode. A stored value outside the three cases changes none of
            ' them.
            Select Case m_opts.BeepOnMotion
                Case VITypes.AudioMode.SystemDefaultBeepAudio
                    rdoDefaultBeep.Checked = True
                    rdoNoSound.Checked = False
                    rdoNotification.Checked = False
                    txtMotionSoundFile.Enabled = False
                    btnPlay.Enabled = False
                Case VITypes.AudioMode.NoAudio
                    rdoDefaultBeep.Checked = False
                    rdoNoSound.Checked = True
                    rdoNotification.Checked = False
                    txtMotionSoundFile.Enabled = False
                    btnPlay.Enabled = False
                Case VITypes.AudioMode.CustomAudio
                    rdoDefaultBeep.Checked = False
                    rdoNoSound.Checked = False
                    rdoNotification.Checked = True
                    txtMotionSoundFile.Enabled = True
                    btnPlay.Enabled = True
            End Select

            Select Case m_opts.CurrentAudioMode
                Case VITypes.AudioMode.SystemDefaultBeepAudio
                    rdoTaskDefault.Checked = True
                    rdoTaskNoSound.Checked = False
                    rdoTaskSound.Checked = False
                    txtTaskSoundFile.Enabled = False
                    btnTaskPlay.Enabled = False
                Case VITypes.AudioMode.NoAudio
                    rdoTaskDefault.Checked = False
                    rdoTaskNoSound.Checked = True
                    rdoTaskSound.Checked = False
                    txtTaskSoundFile.Enabled = False
                    btnTaskPlay.Enabled = False
                Case VITypes.AudioMode.CustomAudio
                    rdoTaskDefault.Checked = False
                    rdoTaskNoSound.Checked = False
                    rdoTaskSound.Checked = True
                    txtTaskSoundFile.Enabled = True
                    btnTaskPlay.Enabled = True
            End Select

            Select Case m_opts.BeepOnAlarmWindow
                Case VITypes.AudioMode.SystemDefaultBeepAudio
                    rdoAwNoSound.Checked = False
                    rdoAWSystemBeep.Checked = True
                    rdoAWSoundFile.Checked = False
                    txtAWSoundFile.Enabled = False
                    btnAWPlay.Enabled = False
                Case VITypes.AudioMode.NoAudio
                    rdoAWSystemBeep.Checked = False
                    rdoAwNoSound.Checked = True
                    rdoAWSoundFile.Checked = False
                    txtAWSoundFile.Enabled = False
                    btnAWPlay.Enabled = False
                Case VITypes.AudioMode.CustomAudio
                    rdoAWSystemBeep.Checked = False
                    rdoAwNoSound.Checked = False
                    rdoAWSoundFile.Checked = True
                    txtAWSoundFile.Enabled = True
                    btnAWPlay.Enabled = True
            End Select

            Select Case m_opts.LPRAudioMode
                Case VITypes.AudioMode.SystemDefaultBeepAudio
                    rdoLprDefault.Checked = True
                    rdoLprNoSound.Checked = False
                    rdoLprSound.Checked = False
                    txtLprSoundFile.Enabled = False
                    btnLprPlay.Enabled = False
                Case VITypes.AudioMode.NoAudio
                    rdoLprDefault.Checked = False
                    rdoLprNoSound.Checked = True
                    rdoLprSound.Checked = False
                    txtLprSoundFile.Enabled = False
                    btnLprPlay.Enabled = False
                Case VITypes.AudioMode.CustomAudio
                    rdoLprDefault.Checked = False
                    rdoLprNoSound.Checked = False
                    rdoLprSound.Checked = True
                    txtLprSoundFile.Enabled = True
                    btnLprPlay.Enabled = True
            End Select

            ' The file paths are filled whether or not their boxes were just enabled, so switching
            ' to custom later shows the saved path.
            txtTaskSoundFile.Text = m_opts.TaskAudioFile
            txtMotionSoundFile.Text = m_opts.MotionAudioFile
            txtLprSoundFile.Text = m_opts.LPRAudioFile
            txtAWSoundFile.Text = m_opts.AWAudioFile

            chkDoubleClick.Checked = m_opts.DoubleClickSelect

            ' MachineType is stored as a combo index in Save. A value outside the item range
            ' is not applied.
            If m_opts.MachineType >= -1 AndAlso m_opts.MachineType < cboMachineType.Items.Count Then
                cboMachineType.SelectedIndex = m_opts.MachineType
            End If

            ' This is the reverse of the renderer table in Save. Any renderer not listed,
            ' including DirectDraw, shows as position 0.
            Select Case VIDisplay.DefaultViType
                Case VITypes.VideoRenderer.D3D9
                    cboDirectX.SelectedIndex = 1
                Case VITypes.VideoRenderer.OpenGL
                    cboDirectX.SelectedIndex = 2
                Case VITypes.VideoRenderer.VideoMemory
                    cboDirectX.SelectedIndex = 3
                Case VITypes.VideoRenderer.DirectX
                    cboDirectX.SelectedIndex = 4
                Case Else
                    cboDirectX.SelectedIndex = 0
            End Select
            ' Opening the form recomputes the 3D flag from the current renderer even if the user
            ' never presses Apply.
            If VIDisplay.DefaultViType = VITypes.VideoRenderer.DirectX Then
                VI.gbEnableDX3D = True
            Else
                VI.gbEnableDX3D = False
            End If
            ' Hides the two popup checkboxes without changing them. Their loaded values are still
            ' read back by Save.
            If m_opts.ForceAlertsToBeSeen Then
                chkBlockPopup.Visible = False
                chkBlockRulesMessage.Visible = False
            End If
            chkSingleServerCycle.Checked = m_opts.CycleThroughSingleServer
        Catch ex As Exception


        End Try

        ' Clears the Apply state that the control assignments above turned on through the shared
        ' change handler.
        btnApply.Enabled = False

        m_bLoaded = True

    End Sub


    ''' <summary>
    ''' Shared by the controls in its Handles list, including while Load assigns them. Any such
    ''' change enables Apply and keeps the XML path box editable only in XML mode.
    ''' </summary>
    Private Sub chkExitConfirm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExitConfirm.CheckedChanged, numCycleTime.ValueChanged, chkShowCameraName.CheckedChanged, chkShowServerName.CheckedChanged, chkShowLayout.CheckedChanged, rdoDefault.CheckedChanged, cboPlayerSize.SelectedIndexChanged, chkAspect.CheckedChanged, chkAdvancedDisplay.CheckedChanged, rdoXml.CheckedChanged, rdoRegistry.CheckedChanged, chkBlockLive.CheckedChanged, numPtzCycleTime.ValueChanged, chkBlockPopup.CheckedChanged, chkLiveOnTop.CheckedChanged, chkMultipleLive.CheckedChanged, cboFacilityMap.SelectedIndexChanged, chkHideTree.CheckedChanged, chkDoubleClick.CheckedChanged, chkDoubleExpand.CheckedChanged, cboStartLayout.SelectedIndexChanged, cboCustomLayouts.SelectedIndexChanged, rdoCustom.CheckedChanged, rdoLayout.CheckedChanged, chkAutoUpgrade.CheckedChanged, txtMotionSoundFile.TextChanged, rdoNotification.CheckedChanged, rdoNoSound.CheckedChanged, rdoDefaultBeep.CheckedChanged, rdoTaskSound.CheckedChanged, txtTaskSoundFile.TextChanged, rdoTaskDefault.CheckedChanged, rdoTaskNoSound.CheckedChanged, chkMainPause.CheckedChanged, numTour.ValueChanged, chkSingleServerCycle.CheckedChanged, chkBlockRulesInstantReplay.CheckedChanged, chkBlockRulesLayoutSwitch.CheckedChanged, chkBlockRulesMessage.CheckedChanged, chkDxPtz.CheckedChanged, chkWatermark.CheckedChanged, chkForceMjpgVideoClip.CheckedChanged, cboDirectX.SelectedIndexChanged, chkStartJoystick.CheckedChanged, chkIntegrateFM.CheckedChanged, chkDownsample.CheckedChanged, rdoPTZOverview.CheckedChanged, rdoOnScreen.CheckedChanged, rdoStandardNone.CheckedChanged, rdoPTZNone.CheckedChanged, numDuration.ValueChanged, chkRedFlash.CheckedChanged, chkFullScreen.CheckedChanged, txtPassword.TextChanged, txtUser.TextChanged, chkAutoLoginEnable.CheckedChanged, chkActiveDirCheck.CheckedChanged, chkChangeRecType.CheckedChanged, chkLaneViewer.CheckedChanged, chkAccessLockdown.CheckedChanged, chkFMServerName.CheckedChanged, chkLayoutServerName.CheckedChanged, chkUseMaintenance.CheckedChanged, chkRedLiveWindow.CheckedChanged, chkFourCameraFM.CheckedChanged, numForceRecMinutes.ValueChanged, cboMachineType.SelectedIndexChanged, chkUseSynchCaching.CheckedChanged, chkSynchSingle.CheckedChanged, chkSynchSixteen.CheckedChanged, chkSynchNine.CheckedChanged, chkSynchQuad.CheckedChanged, chkStartupPaused.CheckedChanged, chkSnapshotCameraName.CheckedChanged, chkSnapshotShowDate.CheckedChanged, chkLockPTZ.CheckedChanged, tbDownsample.ValueChanged, rdoReduceNever.CheckedChanged, numReduceCameras.ValueChanged, rdoReduceConditional.CheckedChanged, rdoReduceAlways.CheckedChanged, chkLaneViewerStartup.CheckedChanged, chkAlarmLaunchLive.CheckedChanged, txtAlarmSound.TextChanged, chkAlarmSound.CheckedChanged, chkAlarmFacilityMap.CheckedChanged, chkShowAssociations.CheckedChanged, chkUsePtzZoomWindow.CheckedChanged, chkShowEvents.CheckedChanged, txtLprSoundFile.TextChanged, rdoLprDefault.CheckedChanged, rdoLprNoSound.CheckedChanged, numEventCount.ValueChanged, rdoAWSoundFile.CheckedChanged, txtAWSoundFile.TextChanged, rdoAWSystemBeep.CheckedChanged, rdoAwNoSound.CheckedChanged
        txtXML.Enabled = rdoXml.Checked
        btnApply.Enabled = True
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Apply is disabled before Save runs. Save re-enables it only from its error path.
        If Validate() Then
            btnApply.Enabled = False
            Save()
        End If
    End Sub

    ''' <summary>
    ''' Writes to m_opts immediately, before Apply, but only once Load has finished. Save later
    ''' writes the same field again from the checkbox.
    ''' </summary>
    Private Sub chkShowServerName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowServerName.CheckedChanged
        If m_bLoaded Then
            m_opts.ShowServerName = chkShowServerName.Checked
        End If
    End Sub

    Private Sub chkShowCameraName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowCameraName.CheckedChanged
        If m_bLoaded Then
            m_opts.ShowCameraName = chkShowCameraName.Checked
        End If
    End Sub

    ''' <summary>
    ''' Enabling the two name checkboxes follows this box at all times, including during Load. Only
    ''' the write to m_opts waits for m_bLoaded.
    ''' </summary>
    Private Sub chkShowLayout_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowLayout.CheckedChanged
        If chkShowLayout.Checked Then
            chkShowServerName.Enabled = True
            chkShowCameraName.Enabled = True
        Else
            chkShowServerName.Enabled = False
            chkShowCameraName.Enabled = False
        End If
        If m_bLoaded Then
            m_opts.ShowLayout = chkShowLayout.Checked
        End If
    End Sub

    ''' <summary>
    ''' Opens a save dialog limited by the XML filter from resources. Nothing happens unless the
    ''' user confirms a file name.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim SaveFileDialog As New SaveFileDialog

        SaveFileDialog.Filter = My.Resources.FileOpenDialogOptionsXML

        If SaveFileDialog.ShowDialog() = DialogResult.OK Then
            ' Success is judged by the save ending without an error and the file existing after it,
            ' so a file left at the path by a save that failed is not reported as saved.
            Dim bSaved As Boolean = False
            Try
                ' Any exception from the save is discarded and leaves bSaved False, which leads to
                ' the error message below.
                XMLArchive.SaveToXmlFile(SaveFileDialog.FileName)
                bSaved = File.Exists(SaveFileDialog.FileName)
            Catch ex As Exception
            End Try

            If bSaved Then
                MessageBox.Show(My.Resources.XmlFileSaved, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK)
            Else
                MessageBox.Show(My.Resources.ErrorXmlSaveFailed, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

End Class
