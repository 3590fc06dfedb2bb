' Builds and swaps the live video layout shown inside a Windows Forms control. Most entry points
' first tear down the current view (CloseExistingFormItems, RemoveHandles, Controls.Clear). They
' then collect CamLayout entries, each pairing a camera with its server, and ask
' GetFrontPanelLayout for a VIUniversalLayout in a chosen grid. Next they set the streaming
' manager's default mode and register the layout through AddUniveralLayout. The result goes into
' the shared m_CurrentVIUniversalLayout, which the resize, warning-colour and same-camera checks
' read later. Layout buttons page through the camera list using the shared m_iLastLayoutIndex and
' m_iLastLayoutType, so pressing the same button again moves to the next page.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports Elvivex.LIB
Imports Elvivex.UI
Imports Elvivex.LIB.Utility
Imports WFM = System.Windows.Forms
Imports System.Windows.Forms
Imports System.Threading
Imports System.Security.Permissions
Imports System.Security.AccessControl
Imports System.DirectoryServices
Imports System.Net

Partial Public Class MainLayoutControl


    ''' <summary>
    ''' Shows one camera in a Single grid, unless the current layout already shows it. Panorama
    ''' cameras are diverted to the unwarp layout instead.
    ''' </summary>
    Public Shared Sub ChangeLayoutToCamera(ByRef c As Camera, ByRef lsi As LocalServerItem,
                                           ByRef ctl As WFM.Control, Optional lShowTitle As Boolean = True)

        ' These guards run before any shared state or control is touched, so a missing camera or
        ' server leaves the current view exactly as it was.
        If lsi Is Nothing Then Return
        If c Is Nothing Then Return

        ' This runs before the same-camera check below, so a request to repeat the current camera
        ' still closes the existing form items.
        CloseExistingFormItems()

        If m_CurrentVIUniversalLayout IsNot Nothing Then
            ' When the current layout already shows this camera on this server, the method returns
            ' here and keeps the existing layout and control contents instead of rebuilding them.
            If m_CurrentVIUniversalLayout.CheckSingleCamera(lsi.Server.UniqueServerID, c.CameraID) = True Then
                Return
            End If

        End If

        ' A button press compares this type with its own. Because they differ, the press keeps
        ' m_iLastLayoutIndex as it is instead of advancing it.
        m_iLastLayoutType = DisplayType.CameraType

        ' The control stays hidden while its children are replaced. Handlers are removed before
        ' Controls.Clear so the discarded children keep no event links.
        ctl.Visible = False
        RemoveHandles(ctl)

        ctl.Controls.Clear()
        ' The control is remembered as the current list target for later layout changes.
        m_lstCtl = ctl

        'The arraylist represents CamLayout class
        Dim aryTemp As New ArrayList

        Dim cl As New CamLayout
        cl.c = c
        cl.lsi = lsi
        aryTemp.Add(cl)

        Dim vui As Elvivex.UI.VIUniversalLayout

        If c IsNot Nothing Then
            If c.IPCType.IsAxisCamera And c.IPCType.IsPTZ Then
                ' For an Axis PTZ camera, the camera's IP address and HTTP port are written to the
                ' registry as "address:port" for the Axis joystick.
                VIConfig.VISetRegistryValue("Software\Video Insight\Axis Joystick", "AxisJoystickCurrent", c.IPAddress & ":" & c.HTTPPort.ToString())
            End If

            Dim panoType As Elvivex.LIB.IPCType.PanoramaCameraType = c.CurPanoramaCameraType
            ' Immervision and Sentry 360 cameras are handed to ChangeLayoutToGenUnwarp. By this
            ' point the control is hidden and cleared, and that method makes it visible again.
            If panoType = Elvivex.LIB.IPCType.PanoramaCameraType.IMMERVISION Or panoType = Elvivex.LIB.IPCType.PanoramaCameraType.SENTRY_360 Then
                ChangeLayoutToGenUnwarp(c, lsi, ctl, lShowTitle)
                Return
            End If

            ' A MultiBroadCastIP value starting with "1;" also selects the unwarp layout. The Len
            ' check (0 for Nothing) keeps Substring(0, 2) from running on values shorter than two
            ' characters.
            If Len(c.MultiBroadCastIP) > 1 AndAlso c.MultiBroadCastIP.Substring(0, 2) = "1;" Then
                ChangeLayoutToGenUnwarp(c, lsi, ctl, lShowTitle)
                Return
            End If
        End If

        vui = GetFrontPanelLayout(aryTemp, ctl, VITypes.LAYOUT_GRID.Single, False, False)

        Elvivex.UI.DataStreamingManager.MainLayoutSingleCameraMode = True
        ' Builds the key "lblImage_<serverUniqueID>_<cameraID>_<firstItemID>". For example, server
        ' 3, camera 12 and first item 7 give "lblImage_3_12_7". HandlePanamorphMouseUp splits this
        ' key on underscores to find the camera.
        Elvivex.UI.CameraLayoutItem.m_CurrentLayoutItem = "lblImage_" & CStr(lsi.Server.UniqueServerID) & "_" & CStr(c.CameraID) & "_" & CStr(GetFirstIDFromLayout(vui))
        If Elvivex.UI.CameraLayoutItem.g_SupportJoystick = True Then VIConfig.VISetConfigureValue("JoystickCameraID", Elvivex.UI.CameraLayoutItem.m_CurrentLayoutItem)

        ' On a VeryLow bandwidth connection the single camera is requested at full rate; every
        ' other mode gets high quality.
        If m_mOptions.LowBandwidth = MonitorStationOptions.BandwidthMode.VeryLow Then
            CType(m_MainDataStreamManager, Elvivex.UI.DataStreamingManager).DefaultStreamingMode = VITypes.StreamingMode.Fullrate
        Else
            CType(m_MainDataStreamManager, Elvivex.UI.DataStreamingManager).DefaultStreamingMode = VITypes.StreamingMode.HighQuality
        End If
        m_dtLastLayoutTime = Now

        ' The layout is registered with the streaming manager before the control is shown and
        ' before it becomes the current layout.
        m_MainDataStreamManager.AddUniveralLayout(vui, CType(m_mOptions.MachineType, VITypes.MachineType))
        ctl.Visible = True

        m_CurrentVIUniversalLayout = vui

    End Sub


    ''' <summary>
    ''' Builds a Single-grid layout for a panorama camera and restores each warp window's saved
    ''' views. This method does not close existing items or clear the control, and it does not check
    ''' c or lsi for Nothing, so the caller must do that first.
    ''' </summary>
    Public Shared Sub ChangeLayoutToGenUnwarp(ByRef c As Camera, ByRef lsi As LocalServerItem,
                                              ByRef ctl As WFM.Control, Optional lShowTitle As Boolean = True)

        Dim unwarpCli As Elvivex.UI.CameraLayoutItem = Nothing
        Dim ps As PanamorphSettings
        Dim dPan As Double
        Dim dTilt As Double
        Dim dZoom As Double
        Dim dFisheyePan As Double
        Dim dFisheyeTilt As Double
        Dim dFisheyeRotate As Double
        Dim lenModel As VITypes.LenModelType

        Dim aryTemp As New ArrayList
        Dim cl As New CamLayout
        cl.c = c
        cl.lsi = lsi
        aryTemp.Add(cl)

        ctl.Visible = True

        ' This is the only call in these methods that passes True as the last argument to
        ' GetFrontPanelLayout.
        Dim vui As Elvivex.UI.VIUniversalLayout = GetFrontPanelLayout(aryTemp, ctl, VITypes.LAYOUT_GRID.Single, False, True)

        Elvivex.UI.CameraLayoutItem.m_CurrentLayoutItem = "lblImage_" & CStr(lsi.Server.UniqueServerID) & "_" & CStr(c.CameraID) & "_" & CStr(GetFirstIDFromLayout(vui))
        If Elvivex.UI.CameraLayoutItem.g_SupportJoystick = True Then VIConfig.VISetConfigureValue("JoystickCameraID", Elvivex.UI.CameraLayoutItem.m_CurrentLayoutItem)

        If m_mOptions.LowBandwidth = MonitorStationOptions.BandwidthMode.VeryLow Then
            CType(m_MainDataStreamManager, Elvivex.UI.DataStreamingManager).DefaultStreamingMode = VITypes.StreamingMode.Fullrate
        Else
            CType(m_MainDataStreamManager, Elvivex.UI.DataStreamingManager).DefaultStreamingMode = VITypes.StreamingMode.HighQuality
        End If

        ' Items that have a GenericWarpWindow get a mouse-up handler that saves their views. Items
        ' without one are kept in unwarpCli, and the last such item wins.
        For Each sli As ServerLayoutItem In vui.ServerLayoutCollection.Values
            For Each cli As Elvivex.UI.CameraLayoutItem In sli.CameraLayoutCollection
                If cli.GenericWarpWindow IsNot Nothing Then
                    AddHandler cli.GenericWarpWindow.PtzMouseUp, AddressOf HandlePanamorphMouseUp

                    ' PanamorphConfiguration is keyed by camera ID and is filled by
                    ' HandlePanamorphMouseUp, so views adjusted earlier come back when the layout
                    ' is rebuilt.
                    If m_mOptions.PanamorphConfiguration(cli.CameraID) IsNot Nothing Then
                        ps = m_mOptions.PanamorphConfiguration(cli.CameraID)
                        If ps IsNot Nothing Then
                            lenModel = ps.lenModel
                            ' Restores four views, 0 through 3. A PTZ lens model restores
                            ' pan/tilt/zoom, and a W360 model restores fisheye
                            ' pan/tilt/rotate/zoom. Any other lens model leaves the window's views
                            ' unchanged.
                            For iView As Integer = 0 To 3
                                If lenModel = VITypes.LenModelType.PTZ Then
                                    ps.GetCurViewPTZSet(iView, dPan, dTilt, dZoom)
                                    cli.GenericWarpWindow.SetCurViewSet(iView, dPan, dTilt, dZoom)
                                ElseIf lenModel = VITypes.LenModelType.W360 Then
                                    ps.GetCurViewFisheyeSet(iView, dFisheyePan, dFisheyeTilt, dFisheyeRotate, dZoom)
                                    cli.GenericWarpWindow.SetCurViewSet(iView, dFisheyePan, dFisheyeTilt, dFisheyeRotate, dZoom)
                                End If
                            Next
                        End If
                    End If
                Else
                    unwarpCli = cli
                End If
            Next
        Next

        ' Sizing runs after every item is configured and before the layout is registered for
        ' streaming.
        vui.SetWindowSize()
        m_dtLastLayoutTime = Now

        m_MainDataStreamManager.AddUniveralLayout(vui, CType(m_mOptions.MachineType, VITypes.MachineType))

        ' For an item without a warp window, the method waits 200 ms after streaming registration
        ' and then starts that item's threaded unwarp.
        If unwarpCli IsNot Nothing AndAlso unwarpCli.GenericWarpWindow Is Nothing Then
            Thread.Sleep(200)
            unwarpCli.ThreadedUnwarp()
        End If

        m_CurrentVIUniversalLayout = vui

    End Sub


    ''' <summary>
    ''' Saves the four current views of the warp window that raised the event under the camera ID
    ''' found in the current layout item key.
    ''' </summary>
    Public Shared Sub HandlePanamorphMouseUp(ByVal sender As Object, ByVal e As EventArgs)

        Dim sParts() As String
        Dim cam As Camera = Nothing
        Dim ps As PanamorphSettings
        Dim unwarp As GenUnWarpWindow
        Dim dPan As Double
        Dim dTilt As Double
        Dim dZoom As Double
        Dim dFisheyePan As Double
        Dim dFisheyeTilt As Double
        Dim dFisheyeRotate As Double
        Dim sCurrentItem As String = Elvivex.UI.CameraLayoutItem.m_CurrentLayoutItem

        ' The key must split into exactly four parts on "_", and part 2 is the camera ID. For
        ' example, "lblImage_3_12_7" gives camera 12. Any other part count leaves cam as Nothing,
        ' and nothing is saved.
        If sCurrentItem IsNot Nothing Then
            sParts = sCurrentItem.Split("_"c)
            If sParts.Length = 4 Then
                ' The camera is looked up by camera ID alone; the server part of the key is not
                ' used.
                cam = GetCameraFromAryLsi(CInt(sParts(2)), m_aryLsi)
            End If
        End If

        If sender IsNot Nothing AndAlso cam IsNot Nothing Then
            ' If the sender is not a GenUnWarpWindow, this CType throws.
            unwarp = CType(sender, GenUnWarpWindow)
            ' A new settings object replaces any earlier entry for this camera instead of merging
            ' with it.
            ps = New PanamorphSettings

            ' Vivotek and Panasonic 360 windows report fisheye pan/tilt/rotate/zoom. All other
            ' windows report pan/tilt/zoom.
            If TypeOf unwarp Is Vivotek360UnWarpWindow OrElse TypeOf unwarp Is VIPanasonic360UnWarpWindow Then
                For iView As Integer = 0 To 3
                    unwarp.GetCurViewSet(iView, dFisheyePan, dFisheyeTilt, dFisheyeRotate, dZoom)
                    ps.SetCurViewFisheyeSet(iView, dFisheyePan, dFisheyeTilt, dFisheyeRotate, dZoom)
                Next
            Else
                For iView As Integer = 0 To 3
                    unwarp.GetCurViewSet(iView, dPan, dTilt, dZoom)
                    ps.SetCurViewPTZSet(iView, dPan, dTilt, dZoom)
                Next
            End If

            m_mOptions.PanamorphConfiguration(cam.CameraID) = ps
        End If

    End Sub


    ''' <summary>
    ''' Shows one camera in a Quad grid and opens an internal warp window for each of its layout
    ''' items. It does not close existing items, clear the control or check its arguments, and it
    ''' does not change m_iLastLayoutType.
    ''' </summary>
    Public Shared Sub ChangeLayoutToPanorama(ByRef c As Camera, ByRef lsi As LocalServerItem,
                                             ByRef ctl As WFM.Control, Optional lShowTitle As Boolean = True)

        Dim aryTemp As New ArrayList
        Dim cl As New CamLayout
        cl.c = c
        cl.lsi = lsi
        aryTemp.Add(cl)

        Dim vui As Elvivex.UI.VIUniversalLayout = GetFrontPanelLayout(aryTemp, ctl, VITypes.LAYOUT_GRID.Quad, False, False)
        Dim sParts() As String

        Elvivex.UI.CameraLayoutItem.m_CurrentLayoutItem = "lblImage_" & CStr(lsi.Server.UniqueServerID) & "_" & CStr(c.CameraID) & "_" & CStr(GetFirstIDFromLayout(vui))
        If Elvivex.UI.CameraLayoutItem.g_SupportJoystick = True Then VIConfig.VISetConfigureValue("JoystickCameraID", Elvivex.UI.CameraLayoutItem.m_CurrentLayoutItem)

        If m_mOptions.LowBandwidth = MonitorStationOptions.BandwidthMode.VeryLow Then
            CType(m_MainDataStreamManager, Elvivex.UI.DataStreamingManager).DefaultStreamingMode = VITypes.StreamingMode.Fullrate
        Else
            CType(m_MainDataStreamManager, Elvivex.UI.DataStreamingManager).DefaultStreamingMode = VITypes.StreamingMode.HighQuality
        End If
        m_dtLastLayoutTime = Now

        m_MainDataStreamManager.AddUniveralLayout(vui, CType(m_mOptions.MachineType, VITypes.MachineType))
        ctl.Visible = True

        ' Only the first server layout item is used. ElementAtOrDefault yields Nothing when the
        ' collection is empty.
        Dim firstSli As ServerLayoutItem = CType(vui.ServerLayoutCollection.Values.Cast(Of Object)().ElementAtOrDefault(0), ServerLayoutItem)

        For Each cli As Elvivex.UI.CameraLayoutItem In firstSli.CameraLayoutCollection
            If m_mOptions.SentryQuadView Then
                cli.WarpDisplayType = UnWarpCombinationWindow_Live.DisplayViewType.QuadView
            End If

            ' Here MultiBroadCastIP holds "centerX.centerY.radius". For example, "640.480.400"
            ' gives center (640, 480) and radius 400. Val turns a non-numeric part into 0, and a
            ' value with any other number of dot-separated parts is ignored.
            If c.MultiBroadCastIP IsNot Nothing AndAlso Len(c.MultiBroadCastIP) > 3 Then
                sParts = c.MultiBroadCastIP.Split("."c)
                If sParts.Length = 3 Then
                    cli.WarpCenterX = CInt(Val(sParts(0)))
                    cli.WarpCenterY = CInt(Val(sParts(1)))
                    cli.WarpRadius = CInt(Val(sParts(2)))
                End If
            End If

            ' Each warp window is launched at the full size of the control and then sized for the
            ' Quad grid, with the item's header control.
            cli.LaunchInternalWarpWindow(ctl, ctl.Width, ctl.Height)
            cli.SetWindowSize(ctl, VITypes.LAYOUT_GRID.Quad, cli.HeaderControl)
        Next

        m_CurrentVIUniversalLayout = vui

    End Sub


    ''' <summary>
    ''' Returns the CameraLayoutItemID of the first camera item in the first server item. It returns
    ''' 0 when the layout has no server items or that camera item is Nothing.
    ''' </summary>
    Private Shared Function GetFirstIDFromLayout(ByRef layout As Elvivex.UI.VIUniversalLayout) As ULong

        Dim cli As Elvivex.UI.CameraLayoutItem
        Dim iFirstID As ULong = 0
        Dim firstSli As ServerLayoutItem = Nothing
        cli = Nothing

        For Each sli As ServerLayoutItem In layout.ServerLayoutCollection.Values
            firstSli = sli
            Exit For
        Next

        If firstSli IsNot Nothing Then
            cli = CType(firstSli.CameraLayoutCollection(0), Elvivex.UI.CameraLayoutItem)
            If cli IsNot Nothing Then
                iFirstID = cli.CameraLayoutItemID
            End If
        End If

        Return iFirstID

    End Function


    ''' <summary>
    ''' Builds a layout from a stored layout class, including tour, URL and file slots. The class is
    ''' recorded so later code knows the last layout shown.
    ''' </summary>
    Public Shared Sub ChangeLayoutToMultiLayoutClass(ByRef lc As Elvivex.LIB.LayoutClass, ByRef aryLsi As ArrayList, ByRef ctl As WFM.Control)

        Dim aryTempCams As New ArrayList
        Dim aryTempTrs As New ArrayList
        Dim iTourCount As Integer


        ' A MaximumViewableCameras value of 0 means the default limit of 36. IIf returns Object
        ' and relies on Option Strict Off to convert it.
        Dim iMaxCamLimit As Integer = IIf(m_mOptions.MaximumViewableCameras = 0, 36, m_mOptions.MaximumViewableCameras) ' Now at 36 so we don't open them all

        CloseExistingFormItems()

        m_lstCtl = ctl
        m_iLastLayoutType = DisplayType.LayoutClass
        m_lcLastLayout = lc

        ctl.Visible = False
        RemoveHandles(ctl)
        ctl.Controls.Clear()

        'Create the cameralayout
        aryTempCams = GetCamerasFromMultiClassString(lc.Cameras, LayoutClassType.Standard, 0, aryLsi, iMaxCamLimit)

        ' Low-CPU live view is turned on only when DecodeMotionOnly is set and the camera count
        ' exceeds DecodeMotionCount. For example, 10 cameras with a count of 8 turn it on. The
        ' flag is shared on MediaShare.
        If m_mOptions.DecodeMotionOnly Then
            If aryTempCams.Count > m_mOptions.DecodeMotionCount Then
                MediaShare.m_bEnableLiveViewLowCPUMode = True
            Else
                MediaShare.m_bEnableLiveViewLowCPUMode = False
            End If
        Else
            MediaShare.m_bEnableLiveViewLowCPUMode = False

        End If

        Dim vui As Elvivex.UI.VIUniversalLayout
        ' Stored grid values 5 and 6 are swapped before the call; all other values pass through
        ' unchanged.
        If lc.LayoutGrid = 5 Then
            vui = GetFrontPanelLayout(aryTempCams, ctl, CType(6, VITypes.LAYOUT_GRID), False, False)
        ElseIf lc.LayoutGrid = 6 Then
            vui = GetFrontPanelLayout(aryTempCams, ctl, CType(5, VITypes.LAYOUT_GRID), False, False)
        Else
            vui = GetFrontPanelLayout(aryTempCams, ctl, lc.LayoutGrid, False, False)
        End If


        'Clear out each of our spots in our clistensor
        iTourCount = GetTourCameraCount(lc.Cameras)

        ' Each tour slot t is filled with exactly one of three things: a URL, a file, or extra
        ' tour cameras added to the layout and then assigned to that slot.
        If iTourCount > 0 Then

            For t As Integer = 0 To iTourCount - 1
                'For each of the cameras in the layout, get the camera listing
                If IsTourUrl(lc.Cameras, t) = True Then
                    UpdateUrlOnCli(vui, t, GetUrlString(lc.Cameras, t))
                    Continue For
                End If
                If IsFileWindow(lc.Cameras, t) = True Then
                    UpdateFileOnCli(vui, t, GetFileString(lc.Cameras, t))
                    Continue For
                End If
                aryTempTrs = GetCamerasFromMultiClassString(lc.Cameras, LayoutClassType.Tour, 0, aryLsi, iMaxCamLimit)

                AddAdditionalTourCameras(vui, aryTempTrs, ctl, lc.LayoutGrid, False)

                UpdateTourCamerasOnCli(vui, t, aryTempTrs)
            Next


        End If


        ' Set the default streaming request mode. A single camera on a normal or low bandwidth
        ' connection gets high quality, everything else is requested at full rate.
        If (m_mOptions.LowBandwidth = MonitorStationOptions.BandwidthMode.Normal And aryTempCams.Count = 1) Or
           (m_mOptions.LowBandwidth = MonitorStationOptions.BandwidthMode.Low And aryTempCams.Count = 1) Then
            CType(m_MainDataStreamManager, Elvivex.UI.DataStreamingManager).DefaultStreamingMode = VITypes.StreamingMode.HighQuality
        Else
            CType(m_MainDataStreamManager, Elvivex.UI.DataStreamingManager).DefaultStreamingMode = VITypes.StreamingMode.Fullrate
        End If

        ' The third argument tells the streaming manager whether any tour slots exist.
        m_MainDataStreamManager.AddUniveralLayout(vui, CType(m_mOptions.MachineType, VITypes.MachineType), IIf((iTourCount > 0), True, False))


        ctl.Visible = True
        ' Single-camera streaming mode follows the layout class's grid value 1, not the number of
        ' cameras found.
        If lc.LayoutGrid = 1 Then
            Elvivex.UI.DataStreamingManager.MainLayoutSingleCameraMode = True
        Else
            Elvivex.UI.DataStreamingManager.MainLayoutSingleCameraMode = False
        End If

        m_CurrentVIUniversalLayout = vui

    End Sub


    ''' <summary>
    ''' Sets the paging start to the position of the first CamLayout on the given server. If no
    ''' entry matches, the index ends equal to the number of entries. For example, a match at the
    ''' third entry gives index 2.
    ''' </summary>
    Public Sub SetPointerToServer(ByRef m_lsi As LocalServerItem)


        Dim i As Integer = 0
        For Each cl As CamLayout In m_aryCameras
            If cl.lsi.Server.ServerID = m_lsi.Server.ServerID Then
                Exit For
            End If
            i += 1
        Next

        m_iLastLayoutIndex = i
    End Sub

    Public Sub ChangePanelSize()
        If m_CurrentVIUniversalLayout IsNot Nothing Then
            m_CurrentVIUniversalLayout.SetWindowSize()
        End If

    End Sub

    ''' <summary>
    ''' Any exception from the layout's size check is caught and ignored.
    ''' </summary>
    Public Shared Sub CheckWindowSize()
        If m_CurrentVIUniversalLayout IsNot Nothing Then
            Try
                m_CurrentVIUniversalLayout.CheckWindowSize()
            Catch ex As Exception

            End Try
        End If


    End Sub

    ''' <summary>
    ''' Colours the header of every item that shows this camera on this server: the normal back
    ''' colour when the camera is OK, the down colour otherwise. Items without a header are skipped.
    ''' </summary>
    Public Sub SetCameraWarning(ByVal bCameraOK As Boolean, ByVal iServerID As Integer, ByVal iCameraID As Integer)

        If m_CurrentVIUniversalLayout Is Nothing Then Return
        If m_CurrentVIUniversalLayout.ServerLayoutCollection Is Nothing Then Return

        With m_CurrentVIUniversalLayout.ServerLayoutCollection

            Dim keys As ICollection = .Keys
            For Each k As Object In keys
                Dim loopSli As ServerLayoutItem = CType(.Item(k), ServerLayoutItem)

                If loopSli.LSI.Server.ServerID = iServerID Then
                    Dim curCli As Elvivex.UI.CameraLayoutItem
                    For Each curCli In loopSli.CameraLayoutCollection
                        If curCli.CameraID = iCameraID And curCli.HeaderControl IsNot Nothing Then
                            If bCameraOK = True Then
                                curCli.HeaderControl.BackColor = m_mOptions.BackColor
                            Else
                                curCli.HeaderControl.BackColor = m_mOptions.DownColor
                            End If
                        End If
                    Next

                End If


            Next

        End With

    End Sub

    ''' <summary>
    ''' Shows the next page of iCameraValue cameras in iGridType. The cameras come either from the
    ''' last selected server, ordered by CameraPosition, or from m_aryCameras. The page wraps around
    ''' to the start of the list.
    ''' </summary>
    Private Sub GenericLayoutButtonPressed(ByRef ctl As WFM.Control, ByVal iCameraValue As Integer,
                                           ByVal iType As DisplayType, ByVal iGridType As VITypes.LAYOUT_GRID)

        ' With no cameras the method returns before anything is closed or cleared, even in
        ' single-server mode.
        If m_aryCameras Is Nothing Then Return
        If m_aryCameras.Count = 0 Then Return

        m_lstCtl = ctl


        CloseExistingFormItems()

        Dim aryTemp As New ArrayList
        Dim cl As CamLayout
        Dim iCount As Integer = 0
        Dim iMaxCamLimit As Integer = IIf(m_mOptions.MaximumViewableCameras = 0, 36, m_mOptions.MaximumViewableCameras)
        Dim lsNew As Elvivex.LIB.Server = Nothing
        Dim lsiNew As LocalServerItem = Nothing

        ctl.Visible = False

        RemoveHandles(ctl)


        ctl.Controls.Clear()

        Dim vui As VIUniversalLayout

        ' Single-server cycling applies only when the option is on and a server has been selected
        ' (ID above 0).
        If m_mOptions.CycleThroughSingleServer And m_iLastSelectedServerID > 0 Then

            ' The scan does not stop at a match, so the last server with the selected ID is used.
            For Each lsi As LocalServerItem In m_aryLsi
                If lsi.Server IsNot Nothing Then
                    If lsi.Server.ServerID = m_iLastSelectedServerID Then
                        lsNew = lsi.Server
                        lsiNew = lsi
                    End If

                End If

            Next

            Dim vCamArray As New ArrayList

            If m_iLastLayoutType = iType Then
                ' Pressing the same button again advances the page while cameras remain beyond it,
                ' and otherwise goes back to 0. For example, with 10 cameras and pages of 4, the
                ' index goes 0, then 4, then 8; at 8, 10 > 12 fails, so the next press returns to
                ' 0.
                If lsNew IsNot Nothing AndAlso lsNew.Cameras.Count > (m_iLastLayoutIndex + iCameraValue) Then
                    m_iLastLayoutIndex = m_iLastLayoutIndex + iCameraValue
                Else
                    m_iLastLayoutIndex = 0
                End If

            Else
                m_iLastLayoutType = iType
            End If


            If lsNew IsNot Nothing Then
                Dim mLoop As Integer = 0

                Dim mCam As Camera
                Dim mCurrentPos As Integer

                ' Finds the highest CameraPosition. mCurrentPos starts at 0, so cameras with
                ' negative positions are never included.
                For Each mCam In lsNew.Cameras

                    If mCam.CameraPosition > mCurrentPos Then
                        mCurrentPos = mCam.CameraPosition
                    End If

                Next

                ' Lists cameras in ascending position order, with cameras that share a position
                ' kept in list order. The list stops growing once iMaxCamLimit cameras have been
                ' added.
                For mLoop = 0 To mCurrentPos

                    For Each mCam In lsNew.Cameras
                        If mLoop = mCam.CameraPosition Then
                            If iMaxCamLimit > 0 Then
                                vCamArray.Add(mCam)
                                iMaxCamLimit = iMaxCamLimit - 1
                            End If

                        End If

                    Next

                Next

            End If


            ' Fills slots from the page start until iCameraValue cameras are taken or the list
            ' ends.
            For k As Integer = m_iLastLayoutIndex To (vCamArray.Count - 1)
                If iCount >= iCameraValue Then
                    Exit For
                Else
                    iCount = iCount + 1
                    cl = New CamLayout
                    cl.c = CType(vCamArray(k), Camera)
                    cl.lsi = lsiNew
                    aryTemp.Add(cl)

                End If


            Next

            ' Leftover slots wrap to the start of the list. For example, with 10 cameras, pages of
            ' 4 and index 8, cameras 8 and 9 are taken, then 0 and 1, and the third wrap step
            ' stops once iCount reaches 5.
            If m_iLastLayoutIndex > 0 Then

                For k As Integer = 0 To m_iLastLayoutIndex
                    iCount = iCount + 1
                    If iCount > iCameraValue Then
                        Exit For
                    End If

                    If k < vCamArray.Count Then
                        cl = New CamLayout
                        cl.c = CType(vCamArray(k), Camera)
                        cl.lsi = lsiNew
                        aryTemp.Add(cl)
                    Else
                        Exit For
                    End If
                Next
            End If

        Else

            ' Same paging rule as above, but using the full m_aryCameras list and its count.
            If m_iLastLayoutType = iType Then
                If m_aryCameras.Count > (m_iLastLayoutIndex + iCameraValue) Then
                    m_iLastLayoutIndex = m_iLastLayoutIndex + iCameraValue
                Else
                    m_iLastLayoutIndex = 0
                End If

            Else
                m_iLastLayoutType = iType
            End If

            For k As Integer = m_iLastLayoutIndex To (m_aryCameras.Count - 1)
                If iCount >= iCameraValue Then
                    Exit For
                Else
                    iCount = iCount + 1
                    ' A slot is counted even when the camera limit is exhausted and nothing is
                    ' added, so pages can hold fewer cameras than iCameraValue.
                    If iMaxCamLimit > 0 Then
                        aryTemp.Add(m_aryCameras(k))
                        iMaxCamLimit = iMaxCamLimit - 1
                    End If

                End If


            Next

            If m_iLastLayoutIndex > 0 Then

                For k As Integer = 0 To m_iLastLayoutIndex
                    iCount = iCount + 1
                    If iCount > iCameraValue Then
                        Exit For
                    End If

                    If iMaxCamLimit > 0 Then
                        aryTemp.Add(m_aryCameras(k))
                        iMaxCamLimit = iMaxCamLimit - 1
                    End If

                Next
            End If

        End If

        vui = GetFrontPanelLayout(aryTemp, ctl, iGridType, False, False)

        ' Uses the same low-CPU rule as the layout-class path, based on the number of cameras
        ' placed.
        If m_mOptions.DecodeMotionOnly Then
            If aryTemp.Count > m_mOptions.DecodeMotionCount Then
                MediaShare.m_bEnableLiveViewLowCPUMode = True
            Else
                MediaShare.m_bEnableLiveViewLowCPUMode = False
            End If
        Else
            MediaShare.m_bEnableLiveViewLowCPUMode = False

        End If

        m_MainDataStreamManager.AddUniveralLayout(vui, CType(m_mOptions.MachineType, VITypes.MachineType))

        ctl.Visible = True

        ' Single-camera streaming mode follows the requested grid, not the number of cameras
        ' placed.
        If iGridType = VITypes.LAYOUT_GRID.Single Then
            Elvivex.UI.DataStreamingManager.MainLayoutSingleCameraMode = True
        Else
            Elvivex.UI.DataStreamingManager.MainLayoutSingleCameraMode = False
        End If

        m_CurrentVIUniversalLayout = vui

        ' When DirectShow is in use, the method waits 150 ms after the new layout becomes current.
        If m_mOptions.UseDirectShow Then
            Thread.Sleep(150)
        End If


    End Sub


    ''' <summary>
    ''' Each button passes its own DisplayType. Pressing the same button again moves to the next
    ''' page, while switching buttons keeps the current start index.
    ''' </summary>
    Public Sub LayoutButton1Pressed(ByRef ctl As WFM.Control)

        GenericLayoutButtonPressed(ctl, 1, DisplayType.LayoutButton1, VITypes.LAYOUT_GRID.Single)
        Return


    End Sub

    ''' <summary>
    ''' Shows four cameras per page in the Quad grid.
    ''' </summary>
    Public Sub LayoutButton4Pressed(ByRef ctl As WFM.Control)

        GenericLayoutButtonPressed(ctl, 4, DisplayType.LayoutButton4, VITypes.LAYOUT_GRID.Quad)
        Return

    End Sub


    ''' <summary>
    ''' Shows eight cameras per page in the Nine grid.
    ''' </summary>
    Public Sub LayoutButton8Pressed(ByRef ctl As WFM.Control)

        GenericLayoutButtonPressed(ctl, 8, DisplayType.LayoutButton8, VITypes.LAYOUT_GRID.Nine)
        Return

    End Sub

    Public Sub LayoutButton9Pressed(ByRef ctl As WFM.Control)

        ' Pages nine cameras at a time into the NinePresentation grid.
        GenericLayoutButtonPressed(ctl, 9, DisplayType.LayoutButton9, VITypes.LAYOUT_GRID.NinePresentation)
        Return

    End Sub

    Public Sub LayoutButton10Pressed(ByRef ctl As WFM.Control)

        ' Pages ten cameras at a time into the TenPresentation grid.
        GenericLayoutButtonPressed(ctl, 10, DisplayType.LayoutButton10, VITypes.LAYOUT_GRID.TenPresentation)
        Return

    End Sub


End Class
