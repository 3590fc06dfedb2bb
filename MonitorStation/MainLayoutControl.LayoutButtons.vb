' Handles user actions on the monitoring wall: switching to a preset grid, finding which camera
' sits under a screen point, and dropping a camera into the cell under a point. The layout buttons
' hand a cell count, display type and grid to GenericLayoutButtonPressed. FindCameraFromPoint and
' UpdateToCamera both run the same point-in-window test over every camera item of
' m_CurrentVIUniversalLayout. UpdateToCamera builds a fresh VIUniversalLayout, rebuilds the
' controls inside the target control and passes the result to m_MainDataStreamManager. It stores
' the new layout back in m_CurrentVIUniversalLayout only after all of that succeeds, so later hit
' tests use the wall that is actually shown.
Imports Elvivex.LIB.VITypes
Imports Elvivex.LIB
Imports Elvivex.UI
Imports Microsoft.Win32


Partial Public Class MainLayoutControl

    ''' <summary>
    ''' Each grid button forwards the target control, a cell count, the DisplayType for the button
    ''' and the matching grid. The count always equals the cells named by the grid, so 13a and 13b
    ''' pass the same 13 and differ only in display type and grid.
    ''' </summary>
    Public Sub LayoutButton13Pressed(ByRef ctl As Control)
        GenericLayoutButtonPressed(ctl, 13, DisplayType.LayoutButton13a, LAYOUT_GRID.GRID_13A)
    End Sub

    Public Sub LayoutButton13bPressed(ByRef ctl As Control)
        GenericLayoutButtonPressed(ctl, 13, DisplayType.LayoutButton13b, LAYOUT_GRID.GRID_13B)
    End Sub

    Public Sub LayoutButton16Pressed(ByRef ctl As Control)
        GenericLayoutButtonPressed(ctl, 16, DisplayType.LayoutButton16, LAYOUT_GRID.GRID_16)
    End Sub

    Public Sub LayoutButton19Pressed(ByRef ctl As Control)
        GenericLayoutButtonPressed(ctl, 19, DisplayType.LayoutButton19, LAYOUT_GRID.GRID_19)
    End Sub

    Public Sub LayoutButton25Pressed(ByRef ctl As Control)
        GenericLayoutButtonPressed(ctl, 25, DisplayType.LayoutButton25, LAYOUT_GRID.GRID_25)
    End Sub

    Public Sub LayoutButton36Pressed(ByRef ctl As Control)
        GenericLayoutButtonPressed(ctl, 36, DisplayType.LayoutButton36, LAYOUT_GRID.GRID_36)
    End Sub

    ''' <summary>
    ''' The wide variants follow the same pattern with 18 and 24 cells. A new button must keep its
    ''' count, display type and grid in step.
    ''' </summary>
    Public Sub LayoutButtonWide18Pressed(ByRef ctl As Control)
        GenericLayoutButtonPressed(ctl, 18, DisplayType.LayoutWide18, LAYOUT_GRID.GRID_WIDE_18)
    End Sub

    Public Sub LayoutButtonWide24Pressed(ByRef ctl As Control)
        GenericLayoutButtonPressed(ctl, 24, DisplayType.LayoutWide24, LAYOUT_GRID.GRID_WIDE_24)
    End Sub

    ''' <summary>
    ''' Returns the camera whose display window contains pt, in the coordinates of the Window
    ''' Display* values. It returns Nothing when there is no current layout, no window contains the
    ''' point, or the lookup fails.
    ''' </summary>
    Public Function FindCameraFromPoint(ByVal pt As Point) As Camera
        Dim c As Camera = Nothing
        Dim vul As VIUniversalLayout = Nothing
        Try
            ' With no current layout the loops are skipped and c stays Nothing.
            If (Not m_CurrentVIUniversalLayout Is Nothing) Then
                vul = New VIUniversalLayout(m_CurrentVIUniversalLayout.LayoutGridType, True)
                For Each sli As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                    Dim newsli As New ServerLayoutItem(sli.LSI)
                    For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                        ' Every bound is strict, so edge pixels miss. For a window with
                        ' DisplayLeft 100 and DisplayWidth 200, only X values above 100 and below
                        ' 300 match. X = 100 and X = 300 both fall outside.
                        If ((cli.Window.DisplayLeft < pt.X And cli.Window.DisplayWidth + cli.Window.DisplayLeft > pt.X) And (cli.Window.DisplayTop < pt.Y And cli.Window.DisplayHeight + cli.Window.DisplayTop > pt.Y)) Then
                            ' The loop does not stop at the first match, so if windows overlap at
                            ' pt, the last matching item in collection order wins.
                            c = GetCameraFromAryLsi(cli.CameraID, m_aryLsi)
                        End If
                    Next
                Next
            End If
        Catch ex As Exception

        End Try
        ' Any exception is swallowed. The caller gets whatever camera was found before the
        ' failure, possibly Nothing.
        Return c
    End Function

    ''' <summary>
    ''' Places camera cIn into the cell under pt on the display control ctl. If the cell's server
    ''' matches lsi, the item is replaced in place. Otherwise the cell is cleared and the camera is
    ''' added under lsi's server with the same IndexID. Every other cell is recreated from its
    ''' existing CameraID, so all items and handlers are new. If pt hits no cell, ctl is left as it
    ''' was.
    ''' </summary>
    Public Sub UpdateToCamera(ByRef cIn As Camera, ByVal pt As Point, ByRef ctl As Control, ByRef lsi As LocalServerItem)
        Dim bFoundZoomControl As Boolean = False
        Dim bAddControl As Boolean = False
        Dim BlankControlIndex As Integer
        Dim lbl As Label
        Dim newCli As CameraLayoutItem
        ' These two fields are set before any check. They therefore change even when there is no
        ' current layout or pt hits no cell.
        m_lstCtl = ctl
        m_iLastLayoutType = DisplayType.CameraDroppedIn

        Dim pnlList As New ArrayList
        Dim vul As VIUniversalLayout = Nothing
        Try
            If (Not m_CurrentVIUniversalLayout Is Nothing) Then
                ' The new layout keeps the current grid type. The current layout stays in place
                ' until the rebuild completes.
                vul = New VIUniversalLayout(m_CurrentVIUniversalLayout.LayoutGridType, True)
                m_dtLastLayoutTime = Now
                For Each sli As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                    Dim newsli As New ServerLayoutItem(sli.LSI)
                    For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                        ' This uses the same strict hit test as FindCameraFromPoint. If cells
                        ' overlap, each matching cell is handled, and BlankControlIndex keeps the
                        ' last one.
                        If ((cli.Window.DisplayLeft < pt.X And cli.Window.DisplayWidth + cli.Window.DisplayLeft > pt.X) And (cli.Window.DisplayTop < pt.Y And cli.Window.DisplayHeight + cli.Window.DisplayTop > pt.Y)) Then
                            'add this zoom control
                            bFoundZoomControl = True
                            ' The camera can replace the cell directly only when it belongs to the
                            ' same server as that cell's server layout.
                            If (lsi.Server.UniqueServerID = sli.LSI.Server.UniqueServerID) Then
                                Dim pnl As Panel = GetPanel(cIn.CameraID, sli.LSI.Server)
                                ' Reusing cli.IndexID puts the dropped camera in the exact cell it
                                ' was dropped on.
                                newCli = New CameraLayoutItem(cIn.CameraID, cli.IndexID, VI.UseDirectShow, False, False, False)
                                newCli.CameraName = cIn.CameraName
                                newCli.FlashRed = m_mOptions.RedFlash
                                newCli.FlashTime = m_mOptions.RedFlashTime
                                newCli.AspectRatio = m_mOptions.AspectRatio
                                If (cIn.IPCType.IsDrawZoom) Then
                                    newCli.UseDrawZoom = True
                                    AddHandler newCli.HandleDrawZoom, AddressOf DoDrawZoom
                                ElseIf (cIn.IPCType.IsPTZ) Then
                                    AddHandler newCli.HandlePtzMouseEnter, AddressOf MainPtzFunctions.PtzMouseEnter
                                    AddHandler newCli.HandlePtzMouseLeave, AddressOf MainPtzFunctions.PtzMouseLeave
                                    AddHandler newCli.HandlePtzMouseMovement, AddressOf MainPtzFunctions.PtzMouseMovement
                                    If (cIn.IPCType.IsPTZContinuousMove) Then
                                        AddHandler newCli.HandleSpecialMouseDown, AddressOf MainPtzFunctions.PtzMouseDown
                                        AddHandler newCli.HandleSpecialMouseUp, AddressOf MainPtzFunctions.PtzMouseUp
                                    Else
                                        AddHandler newCli.HandlePtzMouseClick, AddressOf MainPtzFunctions.PtzMouseClick
                                    End If
                                    AddHandler newCli.HandleSpecialMouseScroll, AddressOf OpticalPtzMovement
                                    ' For PTZ cameras, HandleZoom takes the digital-for-optical
                                    ' option unless main-screen analog PTZ is enabled.
                                    If Not m_mOptions.MainScreenAnalogPtz Then
                                        newCli.HandleZoom = m_mOptions.MainScreenDigitalPtzForOptical
                                    End If
                                    ' A negative camera group marks the camera as PTZ-locked. The
                                    ' same rule is applied in all three places items are built.
                                    If (cIn.CameraGroup < 0) Then
                                        newCli.LockPTZ = True
                                    End If
                                Else
                                    RemoveHandler newCli.HandlePtzMouseEnter, AddressOf MainPtzFunctions.PtzMouseEnter
                                    RemoveHandler newCli.HandlePtzMouseLeave, AddressOf MainPtzFunctions.PtzMouseLeave
                                    RemoveHandler newCli.HandlePtzMouseMovement, AddressOf MainPtzFunctions.PtzMouseMovement
                                    RemoveHandler newCli.HandlePtzMouseClick, AddressOf MainPtzFunctions.PtzMouseClick
                                    RemoveHandler newCli.HandleSpecialMouseScroll, AddressOf OpticalPtzMovement
                                    newCli.HandleZoom = m_mOptions.MainScreenDigitalPtz
                                End If
                                AddHandler newCli.HandleWindowDoubleClick, AddressOf SwitchCameraImage
                                AddHandler newCli.RefreshLayouts, AddressOf RefreshFrontDisplay
                                newCli.BeepOnMotion = m_mOptions.BeepOnMotion
                                newCli.AudioFile = m_mOptions.MotionAudioFile
                                newCli.FlashRed = m_mOptions.RedFlash
                                newCli.FlashTime = m_mOptions.RedFlashTime
                                ' The new item copies the wall's paused state, so dropping a
                                ' camera does not resume a paused display.
                                If (m_bPaused) Then
                                    newCli.Pause = True
                                End If
                                ' GetPanel is called either way. Its panel is only kept as a
                                ' header, and later placed into ctl, when ShowLayout is on.
                                If (m_mOptions.ShowLayout = True) Then
                                    pnlList.Add(pnl)
                                    newCli.HeaderControl = pnl
                                End If
                            Else
                                'its on a different server, add an item 

                                bAddControl = True
                                ' Example: dropping a camera from server B onto cell 4 of server
                                ' A's layout puts Nothing into A's list at this point. After the
                                ' loop, the camera is added to B's layout with IndexID 4.
                                BlankControlIndex = cli.IndexID
                                newCli = Nothing
                            End If
                        Else
                            ' Cells not under the point are recreated from their own CameraID,
                            ' cell index and current options.
                            Dim pnl As Panel = GetPanel(cli.CameraID, sli.LSI.Server)
                            newCli = New CameraLayoutItem(cli.CameraID, cli.IndexID, VI.UseDirectShow, False, False, False)
                            newCli.CameraName = cli.CameraName
                            newCli.HandleZoom = m_mOptions.MainScreenDigitalPtz
                            newCli.FlashRed = m_mOptions.RedFlash
                            newCli.FlashTime = m_mOptions.RedFlashTime
                            newCli.AspectRatio = m_mOptions.AspectRatio
                            Dim tmpcam As Camera = Nothing
                            ' The camera is looked up by server and id. If it is not found, no
                            ' draw-zoom or PTZ handlers are attached and HandleZoom keeps the
                            ' digital PTZ option.
                            tmpcam = GetCameraFromAryLsi(GetServerIDFromCameraID(cli.CameraID, m_aryLsi), cli.CameraID, m_aryLsi)
                            If (Not tmpcam Is Nothing) Then
                                If (tmpcam.IPCType.IsDrawZoom) Then
                                    newCli.UseDrawZoom = True
                                    AddHandler newCli.HandleDrawZoom, AddressOf DoDrawZoom
                                ElseIf (tmpcam.IPCType.IsPTZ) Then
                                    If (tmpcam.IPCType.IsPTZContinuousMove) Then
                                        AddHandler newCli.HandleSpecialMouseDown, AddressOf MainPtzFunctions.PtzMouseDown
                                        AddHandler newCli.HandleSpecialMouseUp, AddressOf MainPtzFunctions.PtzMouseUp
                                        AddHandler newCli.HandleSpecialMouseScroll, AddressOf OpticalPtzMovement
                                    Else
                                        AddHandler newCli.HandlePtzMouseClick, AddressOf MainPtzFunctions.PtzMouseClick
                                        AddHandler newCli.HandleSpecialMouseScroll, AddressOf OpticalPtzMovement
                                    End If
                                    AddHandler newCli.HandlePtzMouseEnter, AddressOf MainPtzFunctions.PtzMouseEnter
                                    AddHandler newCli.HandlePtzMouseLeave, AddressOf MainPtzFunctions.PtzMouseLeave
                                    AddHandler newCli.HandlePtzMouseMovement, AddressOf MainPtzFunctions.PtzMouseMovement
                                    If (tmpcam.CameraGroup < 0) Then
                                        newCli.LockPTZ = True
                                    End If
                                    If Not m_mOptions.MainScreenAnalogPtz Then
                                        newCli.HandleZoom = m_mOptions.MainScreenDigitalPtzForOptical
                                    End If
                                Else
                                    RemoveHandler newCli.HandlePtzMouseEnter, AddressOf MainPtzFunctions.PtzMouseEnter
                                    RemoveHandler newCli.HandlePtzMouseLeave, AddressOf MainPtzFunctions.PtzMouseLeave
                                    RemoveHandler newCli.HandlePtzMouseMovement, AddressOf MainPtzFunctions.PtzMouseMovement
                                    RemoveHandler newCli.HandlePtzMouseClick, AddressOf MainPtzFunctions.PtzMouseClick
                                    RemoveHandler newCli.HandleSpecialMouseScroll, AddressOf OpticalPtzMovement
                                    newCli.HandleZoom = m_mOptions.MainScreenDigitalPtz
                                End If
                            End If

                            AddHandler newCli.HandleWindowDoubleClick, AddressOf SwitchCameraImage
                            AddHandler newCli.RefreshLayouts, AddressOf RefreshFrontDisplay
                            newCli.BeepOnMotion = m_mOptions.BeepOnMotion
                            newCli.AudioFile = m_mOptions.MotionAudioFile
                            newCli.FlashRed = m_mOptions.RedFlash
                            newCli.FlashTime = m_mOptions.RedFlashTime
                            If (m_bPaused) Then
                                newCli.Pause = True
                            End If
                            If (m_mOptions.ShowLayout = True) Then
                                pnlList.Add(pnl)
                                newCli.HeaderControl = pnl
                            End If
                        End If
                        ' In the different-server case, newCli is Nothing here. The cell's slot is
                        ' therefore filled with Nothing in its original server layout.
                        newsli.AddCameraLayout(newCli)
                    Next
                    ' Server layouts are added in the same order as the current layout's
                    ' collection.
                    vul.AddServerLayout(newsli)
                Next
            End If
            ' The visible control is rebuilt only when pt hit a cell. Otherwise vul is discarded
            ' and ctl is untouched.
            If (bFoundZoomControl = True) Then
                If (bAddControl = True) Then
                    'we need to make this camera a part of the display
                    newCli = New CameraLayoutItem(cIn.CameraID, BlankControlIndex, VI.UseDirectShow, False, cIn.IPCType.IsPTZ, False)
                    newCli.CameraName = cIn.CameraName
                    newCli.BeepOnMotion = m_mOptions.BeepOnMotion
                    newCli.AudioFile = m_mOptions.MotionAudioFile
                    newCli.FlashRed = m_mOptions.RedFlash
                    newCli.FlashTime = m_mOptions.RedFlashTime
                    newCli.AspectRatio = m_mOptions.AspectRatio
                    If (m_bPaused) Then
                        newCli.Pause = True
                    End If
                    newCli.HandleZoom = m_mOptions.MainScreenDigitalPtz
                    If (cIn.IPCType.IsDrawZoom) Then
                        newCli.UseDrawZoom = True
                        AddHandler newCli.HandleDrawZoom, AddressOf DoDrawZoom
                    ElseIf (cIn.IPCType.IsPTZ) Then
                        AddHandler newCli.HandlePtzMouseEnter, AddressOf MainPtzFunctions.PtzMouseEnter
                        AddHandler newCli.HandlePtzMouseLeave, AddressOf MainPtzFunctions.PtzMouseLeave
                        AddHandler newCli.HandlePtzMouseMovement, AddressOf MainPtzFunctions.PtzMouseMovement
                        If (cIn.IPCType.IsPTZContinuousMove) Then
                            AddHandler newCli.HandleSpecialMouseDown, AddressOf MainPtzFunctions.PtzMouseDown
                            AddHandler newCli.HandleSpecialMouseUp, AddressOf MainPtzFunctions.PtzMouseUp
                        Else
                            AddHandler newCli.HandlePtzMouseClick, AddressOf MainPtzFunctions.PtzMouseClick
                        End If
                        AddHandler newCli.HandleSpecialMouseScroll, AddressOf OpticalPtzMovement
                        If Not m_mOptions.MainScreenAnalogPtz Then
                            newCli.HandleZoom = m_mOptions.MainScreenDigitalPtzForOptical
                        End If
                        If (cIn.CameraGroup < 0) Then
                            newCli.LockPTZ = True
                        End If
                    Else
                        RemoveHandler newCli.HandlePtzMouseEnter, AddressOf MainPtzFunctions.PtzMouseEnter
                        RemoveHandler newCli.HandlePtzMouseLeave, AddressOf MainPtzFunctions.PtzMouseLeave
                        RemoveHandler newCli.HandlePtzMouseMovement, AddressOf MainPtzFunctions.PtzMouseMovement
                        RemoveHandler newCli.HandlePtzMouseClick, AddressOf MainPtzFunctions.PtzMouseClick
                        RemoveHandler newCli.HandleSpecialMouseScroll, AddressOf OpticalPtzMovement
                        newCli.HandleZoom = m_mOptions.MainScreenDigitalPtz
                    End If
                    AddHandler newCli.HandleWindowDoubleClick, AddressOf SwitchCameraImage
                    AddHandler newCli.RefreshLayouts, AddressOf RefreshFrontDisplay
                    Dim pnl As Panel = GetPanel(cIn.CameraID, lsi.Server)
                    If (m_mOptions.ShowLayout = True) Then
                        pnlList.Add(pnl)
                        newCli.HeaderControl = pnl
                    End If
                    ' The item goes into lsi's server layout if the new wall already has one.
                    ' bAddControl is reused as the "still not placed" flag.
                    For Each sli As ServerLayoutItem In vul.ServerLayoutCollection.Values
                        If sli.LSI.Server.UniqueServerID = lsi.Server.UniqueServerID Then
                            sli.AddCameraLayout(newCli)
                            bAddControl = False
                            Exit For
                        End If
                    Next
                    ' If the wall has no layout for lsi's server, a new server layout holding only
                    ' this item is added.
                    If (bAddControl = True) Then
                        Dim newsli As New ServerLayoutItem(lsi)
                        newsli.AddCameraLayout(newCli)
                        vul.AddServerLayout(newsli)
                    End If
                End If
                ' ctl is hidden while its children are replaced so a half-built wall is not drawn.
                ' It is shown again once streaming is set up, or when the rebuild fails.
                ctl.Visible = False
                RemoveHandles(ctl)
                ' The old children are copied first, because Clear empties ctl.Controls and they
                ' are disposed only after the new layout is in place.
                Dim oldCtls As New ArrayList(ctl.Controls)
                ctl.Controls.Clear()
                ' Header panels are added before the label, so the label enters the control
                ' collection after them.
                For Each pnl As Control In pnlList
                    ctl.Controls.Add(pnl)
                Next
                ' The label fills ctl and is anchored on all four sides, so it resizes with ctl.
                ' The DISPLAY_LABEL tag identifies it as the display surface.
                lbl = New Label
                lbl.Left = 0
                lbl.Top = 0
                lbl.Height = ctl.Height
                lbl.Width = ctl.Width
                lbl.Tag = DISPLAY_LABEL
                lbl.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                ctl.Controls.Add(lbl)
                ' The label is handed to the new layout as its container, with the blank image
                ' colour and the menu from GetMenu.
                vul.AddContainerControl(lbl, "", DispLayout.BlankImageColor, GetMenu)

                ' Window sizes are computed before the layout goes to the stream manager, so
                ' streams start with final cell geometry.
                vul.SetWindowSize()
                m_MainDataStreamManager.AddUniveralLayout(vul, m_mOptions.MachineType, False)
                ' A panel that GetPanel returned again is already a child of the rebuilt ctl, so
                ' it is kept. Any other old control is disposed.
                For Each oldCtl As Control In oldCtls
                    If Not pnlList.Contains(oldCtl) Then oldCtl.Dispose()
                Next

                ctl.Visible = True
                ' This is assigned last. If anything above throws, the exception is swallowed, ctl
                ' is shown again and the previous layout remains current for FindCameraFromPoint.
                m_CurrentVIUniversalLayout = vul
            End If
        Catch ex As Exception
            ' This runs for any exception in the method, including ones thrown before ctl was
            ' hidden. m_CurrentVIUniversalLayout stays unchanged.
            ctl.Visible = True
        End Try
    End Sub

End Class
