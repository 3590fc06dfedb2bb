' Implements the context-menu and toolbar actions for the monitor station's camera grid, plus the
' shared code that rebuilds that grid. Most handlers read the shared tag
' CameraLayoutItem.m_CurrentLayoutItem and split it on underscores. They accept it only when it
' has exactly four parts, then resolve a server, camera or layout item from it and send a
' command-channel request, open a window, or change the grid. A rebuild clears the controls in
' m_lstCtl, builds a new layout with GetFrontPanelLayout, registers it with
' m_MainDataStreamManager, and then swaps it into m_CurrentVIUniversalLayout. Printing hands a
' decoded bitmap to the PrintPage handler through the shared field m_bmpPrint.
Imports System.Drawing.Printing
Imports Elvivex.UI
Imports Elvivex.LIB
Imports System.Drawing.Imaging
Imports System.IO

Partial Public Class MainLayoutControl

    Private Shared m_iLastLayoutType As DisplayType
    Private m_iLastLayoutIndex As Integer
    ''' <summary>
    ''' Holds the cameras for one instance; nothing in this part reads it, because the handlers here
    ''' are Shared and use GetCameraArrayUniversal instead.
    ''' </summary>
    Private m_aryCameras As ArrayList
    Private Shared m_lcLastLayout As LayoutClass
    ''' <summary>
    ''' The connected servers as LocalServerItem entries. Every lookup here (GetLsiByLsiID,
    ''' GetLsiByCameraID, GetCameraFromAryLsi) searches this list, so it must be filled before any
    ''' handler runs.
    ''' </summary>
    Public Shared m_aryLsi As ArrayList
    Private Shared m_lstCtl As Control 'the graphical control that contains the graphics, this in the case of WPF would be the grid, in winforms a tablelayoutpanel
    ''' <summary>
    ''' The layout currently on screen. ThreadedRefresh and SwitchCameraImage read its
    ''' LayoutGridType, and PauseImage walks its ServerLayoutCollection, so it must be non-null once
    ''' the grid has been built.
    ''' </summary>
    Private Shared m_CurrentVIUniversalLayout As VIUniversalLayout = Nothing
    Private Shared m_tmpVIUniversalLayout As VIUniversalLayout = Nothing 'the temporary viuniversaLayout, to be swapped into m_CurrentVIUniversalLayout after this class produces it
    Public Shared m_FourCameraFM As FailityMapShow_4Camera = Nothing
    Public Shared m_SingleCameraFM As FacilityMapShow = Nothing
    Private Shared m_iPlayerStreamingControl As VIMediaPlayerStreamingControl_OldSkin = Nothing
    Public Shared m_iLastSelectedServerID As Integer = 0
    Private Shared m_bPaused As Boolean
    ''' <summary>
    ''' Set by PauseImage to the time of the most recent pause toggle.
    ''' </summary>
    Private Shared m_dtLastLayoutTime As Date
    Private Shared tt As New ToolTip
    Public Shared m_bNeedRefresh As Boolean = False 'used by the VIUniversalLayoutManager to fire off an event when we need it to.  We update this boolean in the thread where this variable is set, and this boolean should never be set to true outside of that scope.

    Private Shared m_synPlayer As IntegratedSynchPlayer
    ''' <summary>
    ''' Every layout built in this part is handed to this manager through AddUniveralLayout before
    ''' it becomes current, and PauseImage asks it to reset the pause state of one server layout.
    ''' </summary>
    Private Shared m_MainDataStreamManager As New DataStreamingManagerMultiThread

    ''' <summary>
    ''' Tag and menu text values; PTZ_PRESETS is the Tag given to the preset combo box that
    ''' DoCameraPtzPreset creates.
    ''' </summary>
    Public Const LIVE_WINDOW_TAG As String = "LiveWindow"
    Public Const REVIEW_WINDOW As String = "Recorded"
    Public Const PAUSE As String = "Pause"
    Public Const MOTION_INDICATOR As String = "Motion Indicator"
    Public Const CHANGERECORD As String = "Change Record Type"
    Public Const PANORAMA As String = "Panorama"
    Public Const PTZ_PRESETS As String = "PTZ Presets"
    Public Const DISABLE_PTZ As String = "Disable PTZ"

    Private Const DISPLAY_LABEL As String = "DISPLAY"
    ''' <summary>
    ''' Carries the bitmap from PrintImage to the PrintPage handler, which cannot take it as an
    ''' argument; only one print can be pending at a time.
    ''' </summary>
    Private Shared m_bmpPrint As Bitmap

    ''' <summary>
    ''' Sends a DrawZoom PTZ command, with strParam2 as its parameter, for the given camera. The
    ''' search goes through the servers in list order, skips any with no Server object, and Exit For
    ''' means only the first server that knows the camera ID gets the command; if none does, nothing
    ''' is sent.
    ''' </summary>
    Public Shared Sub DoDrawZoom(ByVal iCameraID As Integer, ByVal strParam2 As String)
        For Each lsi As LocalServerItem In MainLayoutControl.m_aryLsi
            If lsi.Server IsNot Nothing AndAlso lsi.Server.Cameras.GetCameraID(iCameraID) IsNot Nothing Then
                Elvivex.UI.CommandChannelCommands.SendPTZCommand(lsi, iCameraID, 50, 0, "DrawZoom", strParam2, "")
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' This will only run if it is in our special Management Display mode
    ''' </summary>
    Public Shared Sub DoCameraPtzPreset(ByVal Sender As Object, ByVal e As System.EventArgs)

        ' The layout-item tag splits into four fields. Index 1 is the server ID, index 2 the
        ' camera ID and index 3 the layout item ID; for example "X_7_12_300" gives server 7,
        ' camera 12 and item 300. Any other field count makes the handler do nothing.
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then
                Try
                    Dim oCam As Camera = GetCameraFromAryLsi(CInt(aryTags(2)), m_aryLsi)

                    Dim lsi As LocalServerItem = GetLsiByLsiID(m_aryLsi, CLng(aryTags(1)))
                    ' The selected combo item is cast straight to IPCPreset, so every item in the
                    ' box must be an IPCPreset; if not, the exception is swallowed by the Catch
                    ' below and no command is sent.
                    Dim oPreset As IPCPreset = DirectCast(CType(Sender, ComboBox).Items(CType(Sender, ComboBox).SelectedIndex), IPCPreset)
                    ' Recalls the preset on the camera, sending both the preset ID and its name
                    ' with the PTZ command.
                    Elvivex.UI.CommandChannelCommands.SendPTZCommand(lsi, oCam.CameraID, 50, 0, "RecallPreset", oPreset.PresetID.ToString, oPreset.PresetName)
                    ' After the recall, the sender combo box is replaced by a fresh one with the
                    ' same position, width, items and handler, and the new box shows the preset
                    ' name as its text.
                    Dim cbNew As New ComboBox


                    Dim cbOriginal As ComboBox = CType(Sender, ComboBox)
                    cbNew.Left = cbOriginal.Left
                    cbNew.Width = cbOriginal.Width
                    cbNew.Height = 18
                    cbNew.Top = 1
                    cbNew.Text = oPreset.PresetName
                    cbNew.DropDownStyle = ComboBoxStyle.DropDownList
                    cbNew.Tag = PTZ_PRESETS
                    For Each v In cbOriginal.Items
                        cbNew.Items.Add(v)
                    Next
                    ' Hooking this same method keeps the preset box working after each
                    ' replacement, since the original box is removed from its parent below.
                    AddHandler cbNew.SelectedIndexChanged, AddressOf DoCameraPtzPreset

                    'We need to destroy the old one

                    Dim parentcontrol As Control = cbOriginal.Parent
                    ' The new box is added to the same parent the original was in. A sender with
                    ' no parent throws here, and the Catch swallows the exception.
                    parentcontrol.Controls.Remove(cbOriginal)
                    parentcontrol.Controls.Add(cbNew)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only raises the flag; the rebuild itself happens later in ThreadedRefresh, on the thread the
    ''' layout runs on.
    ''' </summary>
    Public Shared Sub RefreshFrontDisplay()
        m_bNeedRefresh = True
    End Sub

    ''' <summary>
    ''' This refresh runs in the same thread that the video layout runs on.  If it is single threaded, it is the original thread
    ''' If it is is multithreaded, this refresh runs in the thread that the video layout runs in
    ''' </summary>
    Public Shared Sub ThreadedRefresh()

        Try
            ' Captures the current cameras and grid type before anything is torn down, so the
            ' rebuilt layout keeps the same cameras in the same grid arrangement.
            Dim aryCameras = GetCameraArrayUniversal()
            Dim gridType = m_CurrentVIUniversalLayout.LayoutGridType

            ' Old tiles are disposed, their handlers detached and the container emptied before the
            ' new layout is built into the same container.
            For Each ctl As System.Windows.Forms.Control In m_lstCtl.Controls
                ctl.Dispose()
            Next

            RemoveHandles(m_lstCtl)
            m_lstCtl.Controls.Clear()

            ' The new layout is built into the temporary field first, registered with the
            ' streaming manager, and only then made current. If any step throws,
            ' m_CurrentVIUniversalLayout still points at the previous layout object.
            m_tmpVIUniversalLayout = GetFrontPanelLayout(aryCameras, m_lstCtl, gridType, False, False)


            m_MainDataStreamManager.AddUniveralLayout(m_tmpVIUniversalLayout, m_mOptions.MachineType, False)

            m_lstCtl.Visible = True

            'Swap the new layout and the old layout
            m_CurrentVIUniversalLayout = m_tmpVIUniversalLayout

        Catch ex As Exception
        Finally
            'We are finished with the refresh
            m_bNeedRefresh = False
        End Try

    End Sub

    ''' <summary>
    ''' Toggles forced full-frame recording for the camera under the cursor. The local CameraStatus
    ''' flag is flipped, and the server is sent FullFrame when recording was not forced or None when
    ''' it was.
    ''' </summary>
    Public Shared Sub ChangeRecordType(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then
                Dim oCam As Camera = GetCameraFromAryLsi(CInt(aryTags(2)), m_aryLsi)
                Dim lsi As LocalServerItem = GetLsiByLsiID(m_aryLsi, CLng(aryTags(1)))
                ' A camera ID of -1 in the tag means the camera must be found through the layout
                ' item in field 3. The server is then chosen by whichever server owns that camera
                ' rather than by field 1; if no server owns it, the handler returns without
                ' changing anything.
                If CLng(aryTags(2)) = -1 Then
                    Dim cli As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                    lsi = GetLsiByCameraID(m_aryLsi, cli.CameraID)
                    If lsi Is Nothing Then Return
                    oCam = lsi.Server.Cameras.GetCameraID(cli.CameraID)
                End If

                ' The current state is read before it is inverted, so bIsForced describes the
                ' state before this click and decides both the new flag and the mode sent.
                Dim bIsForced As Boolean = DataStreamingControl.CameraStatus.IsForceRecord(oCam.CameraID, lsi.Server.UniqueServerID)
                DataStreamingControl.CameraStatus.SetForceRecord(oCam.CameraID, lsi.Server.UniqueServerID, Not bIsForced)

                Elvivex.UI.CommandChannelCommands.ForceRecordMode(oCam.CameraID, IIf(bIsForced, ForcedRecordMode.None, ForcedRecordMode.FullFrame), lsi)

                ' When forcing is turned on, the camera's entry in m_hshForceNowCameras gets the
                ' configured undo time. For example, with ForceRecordMinutes = 10, a new or
                ' existing entry ends with iMinutesTilUndo = 10. Turning it off clears the entry.
                If Not bIsForced Then

                    'to turn off, we don't set this last value (it's set to null before submission)

                    Dim v As ForceRecordValue = DirectCast(m_hshForceNowCameras(oCam.CameraID), ForceRecordValue)
                    If v Is Nothing Then
                        v = New ForceRecordValue
                        v.iCameraID = oCam.CameraID
                        v.iMinutesTilUndo = m_mOptions.ForceRecordMinutes
                    Else
                        v.iMinutesTilUndo = m_mOptions.ForceRecordMinutes
                    End If
                    m_hshForceNowCameras(oCam.CameraID) = v
                Else
                    m_hshForceNowCameras(oCam.CameraID) = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles between the normal grid and a single-camera view. The static locals live across
    ''' calls, and because the sub is Shared they are common to every instance; they remember the
    ''' camera list and grid type to restore when leaving single view.
    ''' </summary>
    Public Shared Sub SwitchCameraImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Static m_CamAryDoubleClicked As ArrayList
        Static m_gridType As VITypes.LAYOUT_GRID

        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then

                ' In single-camera view, a second activation rebuilds the saved grid, just as
                ' ThreadedRefresh does, and then resets the state to EmptyPanel so that the next
                ' activation enters single view again.
                If m_iLastLayoutType = DisplayType.DoubleClickCamera Then
                    If m_CamAryDoubleClicked IsNot Nothing Then
                        RemoveHandles(m_lstCtl)
                        m_lstCtl.Controls.Clear()

                        m_tmpVIUniversalLayout = GetFrontPanelLayout(m_CamAryDoubleClicked, m_lstCtl, m_gridType, False, False)
                        m_MainDataStreamManager.AddUniveralLayout(m_tmpVIUniversalLayout, m_mOptions.MachineType, False)

                        m_lstCtl.Visible = True
                        'Swap the new layout and the old layout
                        m_CurrentVIUniversalLayout = m_tmpVIUniversalLayout
                        m_iLastLayoutType = DisplayType.EmptyPanel
                        m_CamAryDoubleClicked = Nothing
                    End If
                Else
                    ' The current grid is saved before switching, so the restore above can rebuild
                    ' it with the same grid type.
                    m_CamAryDoubleClicked = GetCameraArrayUniversal()
                    m_gridType = m_CurrentVIUniversalLayout.LayoutGridType

                    Dim cam As Camera = GetCameraFromAryLsi(CInt(aryTags(2)), m_aryLsi)
                    ' If the camera cannot be found, the handler returns before m_iLastLayoutType
                    ' changes, so the next activation tries entering single view again.
                    If cam Is Nothing Then
                        Return
                    End If
                    ' With associations shown, a numeric ProxyServer value greater than zero is
                    ' treated as another camera's ID, and that camera is shown instead. For
                    ' example, ProxyServer "15" shows camera 15; "0" or a non-numeric value leaves
                    ' the original camera.
                    If m_mOptions.ShowAssociations And Val(cam.ProxyServer) > 0 Then
                        cam = GetCameraFromAryLsi(CInt(Val(cam.ProxyServer)), m_aryLsi)
                    End If

                    Dim lsi As LocalServerItem = GetLsiByLsiID(m_aryLsi, CLng(aryTags(1)))
                    ChangeLayoutToCamera(cam, lsi, m_lstCtl, True)
                    m_iLastLayoutType = DisplayType.DoubleClickCamera
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Marks the layout item as supporting warping before launching its unwarp window. The order
    ''' matters, because the flag is set first and the launch comes second; a null layout item
    ''' throws here.
    ''' </summary>
    Public Shared Sub UnwarpImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then

                Dim iCameraID As Integer = CInt(aryTags(2))
                Dim cli As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))

                cli.SupportWarping = True
                cli.LaunchUnWarpWindow()

            End If
        End If

    End Sub

    Public Shared Sub SwitchToQuadView(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then

                Dim iCameraID As Integer = CInt(aryTags(2))
                Dim cli As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                If cli IsNot Nothing AndAlso cli.GenericWarpWindow IsNot Nothing Then
                    ' The switch happens only when the requested view differs from the current
                    ' one, so choosing Quad while already in Quad does nothing. The type is stored
                    ' before QuadPanoramaViewSwitch is called.
                    If cli.WarpDisplayType <> UnWarpCombinationWindow_Live.DisplayViewType.Quad Then
                        cli.WarpDisplayType = UnWarpCombinationWindow_Live.DisplayViewType.Quad
                        If cli.GenericWarpWindow IsNot Nothing Then
                            cli.GenericWarpWindow.QuadPanoramaViewSwitch()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Public Shared Sub SwitchToPanoramaView(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then

                Dim iCameraID As Integer = CInt(aryTags(2))
                Dim cli As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                If cli IsNot Nothing AndAlso cli.GenericWarpWindow IsNot Nothing Then
                    ' Mirror of SwitchToQuadView: nothing happens if the view is already Panorama
                    ' or the item has no warp window.
                    If cli.WarpDisplayType <> UnWarpCombinationWindow_Live.DisplayViewType.Panorama Then
                        cli.WarpDisplayType = UnWarpCombinationWindow_Live.DisplayViewType.Panorama
                        If cli.GenericWarpWindow IsNot Nothing Then
                            cli.GenericWarpWindow.QuadPanoramaViewSwitch()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the PTZ lock after a yes/no confirmation; answering No leaves everything unchanged.
    ''' </summary>
    Public Shared Sub LockUnlockPtzCamera(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then

                Dim iCameraID As Integer = CInt(aryTags(2))
                Dim cam As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                If cam IsNot Nothing Then
                    If cam.LockPTZ Then
                        If System.Windows.Forms.MessageBox.Show(My.Resources.UnlockPTZQuestion, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            cam.LockPTZ = False
                            ' The flag passed to SetCliPtzBlockByID and SetLockPTZCommand is the
                            ' opposite of the new LockPTZ value. Unlocking passes True, and
                            ' locking below passes False.
                            SetCliPtzBlockByID(cam.CameraLayoutItemID, True)
                            CommandChannelCommands.SetLockPTZCommand(cam.CameraID, True, GetLsiByCameraID(m_aryLsi, cam.CameraID))
                        End If
                    Else
                        If System.Windows.Forms.MessageBox.Show(My.Resources.LockPTZQuestion, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            cam.LockPTZ = True
                            SetCliPtzBlockByID(cam.CameraLayoutItemID, False)
                            CommandChannelCommands.SetLockPTZCommand(cam.CameraID, False, GetLsiByCameraID(m_aryLsi, cam.CameraID))
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets CameraGroup to -1 when locking and 0 when unlocking. Every camera with this ID on every
    ''' server is updated, since the loops do not stop at the first match.
    ''' </summary>
    Private Shared Sub SetCameraLock(ByVal iCameraID As Integer, ByVal bLock As Boolean)
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                For Each cam As Camera In lsi.Server.Cameras()
                    If cam.CameraID = iCameraID Then
                        cam.CameraGroup = IIf(bLock, -1, 0)
                    End If
                Next
            End If
        Next

    End Sub

    Public Shared Sub Last30SecVideo(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then
                ' The window is created before the IDs are resolved; if the -1 path finds no
                ' server, the method returns and the window is never shown.
                Dim vp As New Last30SecVideo(m_aryLsi)
                If CLng(aryTags(2)) = -1 Then
                    Dim cam As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                    Dim lsi As LocalServerItem = GetLsiByCameraID(m_aryLsi, cam.CameraID)
                    If lsi Is Nothing Then Return
                    ' A server item with no Server object leaves UniqueServerID unset while the
                    ' camera ID is still assigned.
                    If lsi.Server IsNot Nothing Then
                        vp.UniqueServerID = lsi.Server.UniqueServerID
                    End If
                    vp.CameraID = cam.CameraID
                Else
                    vp.UniqueServerID = CLng(aryTags(1))
                    vp.CameraID = CInt(aryTags(2))
                End If
                vp.Show()
            End If
        End If
    End Sub

    Public Shared Sub GoToRecordedMediaFiles(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)

            If aryTags.Length = 4 Then
                ' Clip and snapshot options are copied from the global options before the player
                ' is shown.
                Dim vp As New VideoPlayer_StreamingControl(m_aryLsi)
                vp.SetClipOptions(m_mOptions.EnableWatermark, m_mOptions.UseMJPEG)
                vp.ShowSnapshotCameraName = m_mOptions.ShowSnapshotCameraName
                vp.ShowSnapshotDate = m_mOptions.ShowSnapshotDate
                vp.Show()
                ' Playback is selected after Show. On the -1 path the server ID is derived from
                ' the camera ID; otherwise fields 1 and 2 of the tag are used directly.
                If CLng(aryTags(2)) = -1 Then
                    Dim cam As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                    vp.SelectCameraPlayback(GetServerIDFromCameraID(cam.CameraID, m_aryLsi), cam.CameraID)
                Else
                    vp.SelectCameraPlayback(CLng(aryTags(1)), CInt(aryTags(2)))
                End If
                vp.WindowState = FormWindowState.Normal
                vp.BringToFront()
            End If
        End If

    End Sub

    Public Shared Sub SaveImage(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dlg As New SaveFileDialog
        dlg.Filter = "Jpeg files (*.jpg)|*.jpg| Bitmap files (*.bmp)|*.bmp|Gif Image (*.gif)|*.gif| Portable Network Graphic (PNG) files (*.png)| *.png"
        dlg.OverwritePrompt = True
        dlg.ShowHelp = True
        dlg.RestoreDirectory = True

        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then
                Dim cli As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                If cli IsNot Nothing Then

                    ' The save request is raised before the file dialog opens, so it is already
                    ' pending while the user picks a file name. Nothing is written if the dialog
                    ' is cancelled or the item has no current image.
                    cli.TriggerSaveImage = True
                    If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim aryB() As Byte = Nothing
                        aryB = cli.CurrentImage
                        If aryB IsNot Nothing Then
                            VI.SaveToJPEG(aryB, dlg.FileName)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Public Shared Sub PrintImage(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then
                Dim cli As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                ' Raises the save request and then polls IsCurrentImageReady up to 100 times at 50
                ' ms, blocking the calling thread for at most about 5 seconds. After the loop the
                ' current image is printed if there is one, whether or not it became ready.
                cli.TriggerSaveImage = True
                Dim aryB() As Byte = Nothing
                For lit = 1 To 100
                    If cli.IsCurrentImageReady Then
                        Exit For
                    Else
                        System.Threading.Thread.Sleep(50)
                    End If
                Next
                aryB = cli.CurrentImage
                If aryB IsNot Nothing Then
                    PrintImage(aryB, aryB.Length)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the file name into every grandchild of the grid container whose Tag is "TextLabel".
    ''' Only children with a non-null Tag are searched, and only those two levels deep.
    ''' </summary>
    Public Sub FileNameChanged(ByVal strFileName As String)
        m_strChangedFileName = strFileName
        If m_lstCtl IsNot Nothing Then
            For Each ctl As Control In m_lstCtl.Controls
                If ctl.Tag IsNot Nothing Then
                    For Each ctlChild As Control In ctl.Controls
                        If ctlChild.Tag IsNot Nothing Then
                            If ctlChild.Tag = "TextLabel" Then
                                ctlChild.Text = strFileName
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    Public Shared Sub SendImageOut(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then
                Dim cli As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                ' Opens the send-to-user window for the camera of the tagged layout item; a
                ' missing layout item throws here.
                Dim lso As New SendToUser(m_aryLsi)
                lso.CameraID = cli.CameraID
                lso.Show()
            End If
        End If
    End Sub

    Public Shared Sub SpecialAuxFunction(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then
                Dim cli As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                Dim lsi As LocalServerItem = GetLsiByCameraID(m_aryLsi, cli.CameraID)
                ' The sender's tag is read late-bound and mapped to an aux function index, which
                ' is sent to the server that owns the camera.
                Dim iAX1 = VICameraAux.GetTypeIndex(sender.tag)
                Elvivex.UI.CommandChannelCommands.DoSpecialAuxFunction(cli.CameraID, iAX1, lsi)
            End If
        End If
    End Sub

    Public Shared Sub PrintImage(ByVal read() As Byte, ByVal read_len As Integer)
        ' The byte array must hold an image format Bitmap can decode; otherwise the constructor
        ' throws before any dialog appears. The stream is opened read-only over the array.
        Dim bmp As New Bitmap(New MemoryStream(read, False))
        Dim DiaShow As New PrintDialog
        Dim docm As New System.Drawing.Printing.PrintDocument
        ' The bitmap is stored in the shared field because the PrintPage handler only receives the
        ' print event arguments.
        AddHandler docm.PrintPage, AddressOf PrintPage
        m_bmpPrint = bmp
        DiaShow.Document = docm
        If DiaShow.ShowDialog() = Windows.Forms.DialogResult.OK Then
            docm.Print()
        End If
    End Sub

    ''' <summary>
    ''' Draws the bitmap at the page origin at its own size and then disposes it, so each PrintImage
    ''' call prints a single page. Exceptions are swallowed, so drawing errors produce no message.
    ''' </summary>
    Private Shared Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As Graphics
        Try
            g = e.Graphics
            g.DrawImage(m_bmpPrint, 0, 0)
            m_bmpPrint.Dispose()

            g.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub PauseImage(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then
                ' Finds the server layout whose server ID equals field 1 and toggles Pause on the
                ' item whose ID text equals field 3. That server's pause state is then reset in
                ' the streaming manager, and the time is recorded.
                For Each sli As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                    If sli.LSI.Server IsNot Nothing Then
                        If sli.LSI.Server.UniqueServerID = CLng(aryTags(1)) Then
                            For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                                If cli.CameraLayoutItemID.ToString = aryTags(3) Then
                                    cli.Pause = Not cli.Pause
                                End If
                            Next
                            m_MainDataStreamManager.ResetPause(sli)
                            m_dtLastLayoutTime = Now()
                            'value indicates the time that this layout was chosen
                        End If
                    End If
                Next
            End If
        End If

    End Sub

    Public Shared Sub LiveWindow(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
        If strTag IsNot Nothing Then
            Dim aryTags() As String = strTag.Split("_"c)
            If aryTags.Length = 4 Then
                Dim cam As New LiveWindowEx(m_aryLsi)

                ' RedOutline is set on the LiveWindowEx type itself rather than on this window, so
                ' the option applies to every live window.
                LiveWindowEx.RedOutline = m_mOptions.RedOutlineLiveWindow

                ' Same ID resolution as Last30SecVideo: -1 resolves through the layout item and
                ' its owning server, and returns without showing the window if no server owns the
                ' camera.
                If CLng(aryTags(2)) = -1 Then
                    Dim cli As CameraLayoutItem = GetCameraLayoutByID(CULng(aryTags(3)))
                    Dim lsi As LocalServerItem = GetLsiByCameraID(m_aryLsi, cli.CameraID)
                    If lsi Is Nothing Then Return
                    If lsi.Server IsNot Nothing Then
                        cam.UniqueServerID = lsi.Server.UniqueServerID
                    End If
                    cam.CameraID = cli.CameraID
                Else
                    cam.UniqueServerID = CLng(aryTags(1))
                    cam.CameraID = CInt(aryTags(2))
                End If
                If m_mOptions.LiveAlwaysOnTop Then cam.TopMost = True
                ' When configured, the main grid is paused before the live window opens.
                If m_mOptions.PauseMainScreenOnLive Then SetToPaused(Nothing)
                cam.ShowSelectors = False
                cam.Show()
            End If
        End If
    End Sub

End Class
