Imports System.Drawing
Imports Elvivex.LIB
Imports Elvivex.UI
''' <summary>
''' Form that keeps one current map in m_fmLocal, a back stack of earlier maps, a cache of the doors
''' it monitors, and a single reusable AccessView shared by map clicks and incoming alarms.
''' </summary>
Public Class FacilityMapShow
    ' images are 16 pixles by 16

    Private Enum BlackboardAlarms
        ''' <summary>
        ''' Members without explicit values number from 0, so HeldOpen is 0 up to DCBatteryLow at 9;
        ''' InvalidCard is set to 10000, leaving a wide gap between the two ranges.
        ''' </summary>
        HeldOpen
        ForcedOpen
        Tampered
        DcCommunicationLost
        TB1Aux1Tampered
        TB1Aux2Tampered
        Serial1CommLost
        Serial2CommLost
        DCPowerFail
        DCBatteryLow

        ' These are custom, locally generated events
        InvalidCard = 10000
    End Enum

    ''' <summary>
    ''' Added to the map picture's height in Load when the form is not integrated, so the form has
    ''' room beyond the map.
    ''' </summary>
    Private Const LIVEVIEW_HEIGHT As Integer = 79
    ''' <summary>
    ''' Added to the map picture's width in Load when not integrated, leaving space beside the map
    ''' for the live camera control.
    ''' </summary>
    Private Const LIVEVIEW_WIDTH As Integer = 348
    Private Const FONT_OFFSET_X As Integer = 0
    ''' <summary>
    ''' Names are drawn 15 pixels above the icon's top-left, or 15 pixels below it when a camera's
    ''' range wedge points upward (see the name step in DrawFacilityMapItems).
    ''' </summary>
    Private Const FONT_OFFSET_Y As Integer = -15

    ''' <summary>
    ''' Side of the square hit box used by MouseCheck and GetCurrentMapItem; it matches the 16-pixel
    ''' icon size noted above.
    ''' </summary>
    Private Const CAMPIXEL As Integer = 16

    ''' <summary>
    ''' Server item for the current map; replaced when a linked map is opened or a camera is
    ''' selected, and read for door ids, layout names and as the fallback server for alarms.
    ''' </summary>
    Private m_lsi As LocalServerItem

    ''' <summary>
    ''' Current map; its MapImage is the unscaled source and is never disposed here, which the image
    ''' swaps in DrawFacilityMapItems and trkZoom_Scroll check before disposing.
    ''' </summary>
    Private m_fmLocal As FaciltyMap
    ''' <summary>
    ''' Main-window panel handed to ChangeLayoutToMultiLayoutClass when a layout icon is hovered.
    ''' </summary>
    Private m_ctl As Control
    Private m_Layout As MainLayoutControl
    ''' <summary>
    ''' All known servers; every lookup helper walks this list in order and the first match wins.
    ''' </summary>
    Private m_aryLsi As ArrayList

    ''' <summary>
    ''' When False, Load sizes the whole form around the map plus the live view area, so it must be
    ''' set before the form loads to take effect.
    ''' </summary>
    Private m_bIntegrated As Boolean
    ''' <summary>
    ''' Gate for trkZoom_Scroll, set True as the last step of Load.
    ''' </summary>
    Private m_bLoaded As Boolean

    ''' <summary>
    ''' Brush for item names and door captions; the door caption path casts it to SolidBrush, so
    ''' another brush type makes that item's drawing fail into its Catch.
    ''' </summary>
    Private m_bBrush As Brush

    Private m_imgList As ImageList
    ''' <summary>
    ''' Current zoomed background; DrawFacilityMapItems copies it and derives every icon position
    ''' from its width and height.
    ''' </summary>
    Private m_img As Image

    ''' <summary>
    ''' Flips every fifth alarm-timer tick; activated panic items show the alarm icon only while it
    ''' is True, which makes them flash.
    ''' </summary>
    Private m_bAlarmOn As Boolean

    Private m_Font As Font

    Private m_CurrentVIUniversalLayout As VIUniversalLayout

    ''' <summary>
    ''' Ticks left before another layout switch is allowed; set to 20 on a switch and counted down
    ''' by tmrCountdown, so hovering a layout icon switches at most once per 20 ticks.
    ''' </summary>
    Private m_iCountdown As Integer

    ''' <summary>
    ''' Back stack of maps left through linked-map icons; btnPrevious_Click pops the last one.
    ''' </summary>
    Private m_lstPrevious As List(Of FaciltyMap)
    ''' <summary>
    ''' Both set as a side effect when GetCurrentMapItem finds a point inside a camera's range
    ''' wedge.
    ''' </summary>
    Private m_bRangeDrag As Boolean
    Private m_mlRangeItem As FacilityMapItem

    ''' <summary>
    ''' Set by the click, double-click and mouse-move handlers just before MouseCheck to tell it
    ''' which gesture caused the call.
    ''' </summary>
    Private m_bClick As Boolean
    Private m_bDoubleClick As Boolean

    ''' <summary>
    ''' True only while the cursor is over picMap; MouseCheck ignores the mouse otherwise.
    ''' </summary>
    Private m_bCheckOver As Boolean
    ''' <summary>
    ''' Single access window reused for access icons and alarms; recreated whenever it is Nothing or
    ''' has been closed and disposed.
    ''' </summary>
    Private m_Access As AccessView

    ''' <summary>
    ''' Never assigned here, so it keeps the enum default 0, which is LiveView.
    ''' </summary>
    Private m_Mode As Modes
    Private Enum Modes
        LiveView
        UpdateStation
        Popup
    End Enum

    ''' <summary>
    ''' Camera last selected in the live view; hovering the same camera again skips reloading it.
    ''' </summary>
    Private m_iLastCameraID As Integer
    ''' <summary>
    ''' Shared by every open instance; filled by NewAlarmEvent and drained and cleared by whichever
    ''' instance's alarm timer gets the lock first.
    ''' </summary>
    Private Shared m_aryNewAlarms As New List(Of ServerEventItem)
    ''' <summary>
    ''' Shared door open/lock entries, filled by NewEntryEvent and consumed the same way as the
    ''' alarm list.
    ''' </summary>
    Private Shared m_aryNewEntries As New List(Of ServerEventItem)

    ''' <summary>
    ''' Setting the list also hands it to LiveCameraControl1 so both look up servers in the same
    ''' list.
    ''' </summary>
    Public Property AryLsi() As ArrayList
        Get
            Return m_aryLsi
        End Get
        Set(ByVal value As ArrayList)
            m_aryLsi = value
            LiveCameraControl1.AryLsi = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the id of the map shown now, which changes as the user follows linked maps or goes
    ''' back.
    ''' </summary>
    Public Function GetFacilityMapID() As Integer
        Return m_fmLocal.FacilityMapID
    End Function


    ''' <summary>
    ''' Can be called from any thread; the Monitor lock pairs with TryEnter in tmrAlarmCheck so the
    ''' timer never reads the list while an item is added, and the Finally releases the lock even if
    ''' Add throws.
    ''' </summary>
    Public Shared Sub NewAlarmEvent(ByVal sIn As ServerEventItem)
        If m_aryNewAlarms IsNot Nothing Then
            Try
                System.Threading.Monitor.Enter(m_aryNewAlarms)
                m_aryNewAlarms.Add(sIn)
            Catch ex As Exception
            Finally
                System.Threading.Monitor.Exit(m_aryNewAlarms)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same locking pattern as NewAlarmEvent, for door open and lock entries that tmrAlarmCheck
    ''' repaints on the map.
    ''' </summary>
    Public Shared Sub NewEntryEvent(ByVal sIn As ServerEventItem)
        If m_aryNewEntries IsNot Nothing Then
            Try
                System.Threading.Monitor.Enter(m_aryNewEntries)
                m_aryNewEntries.Add(sIn)
            Catch ex As Exception
            Finally
                System.Threading.Monitor.Exit(m_aryNewEntries)
            End Try
        End If
    End Sub


    Private m_doorAlarmCounter As Integer
    Private m_doorSize As Size

    ''' <summary>
    ''' Door id to latest DoorItem; each key is a door this form has asked MonitorStation to
    ''' monitor, and Disposed stops monitoring all of them.
    ''' </summary>
    Private m_doorList As Dictionary(Of Integer, DoorItem)

    ''' <summary>
    ''' ctl is the panel of the main window that the map's layouts are shown in.
    ''' </summary>
    Public Sub New(ByVal fm As FaciltyMap, ByVal lsi As LocalServerItem, ByVal ctl As Control, ByVal mlc As MainLayoutControl, ByVal aryLsi As ArrayList)
        InitializeComponent()
        m_fmLocal = fm
        m_lsi = lsi
        m_ctl = ctl
        m_Layout = mlc
        ' Goes through the property so LiveCameraControl1 receives the same server list.
        Me.AryLsi = aryLsi
        m_lstPrevious = New List(Of FaciltyMap)
        m_doorList = New Dictionary(Of Integer, DoorItem)
        ' Starts with the form's own font; the font menu can replace it.
        m_Font = Font
    End Sub

    ''' <summary>
    ''' Only read in Load, so a change after the form is shown does not resize it.
    ''' </summary>
    Public Property Integrated() As Boolean
        Get
            Return m_bIntegrated
        End Get
        Set(ByVal value As Boolean)
            m_bIntegrated = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the four-point range wedge: the base plus points at (iLength, 10), (35, 0) and
    ''' (iLength, -10) in a frame rotated by iDegrees about ptBase. With base (100,100), 0 degrees
    ''' and length 30 the points are (100,100), (130,110), (135,100), (130,90); the draw code joins
    ''' base to the two side points and curves through the outer three.
    ''' </summary>
    Public Function GetPointArray(ByVal ptBase As Point, ByVal iDegrees As Integer, Optional ByVal iLength As Integer = 30) As Point()
        Dim iWidth As Integer = iLength / 3
        Dim pA, pB, pC As Point
        pA = TransposePointByDegree(New Point(iLength, 10), ptBase, iDegrees)
        pB = TransposePointByDegree(New Point(35, 0), ptBase, iDegrees)
        pC = TransposePointByDegree(New Point(iLength, -10), ptBase, iDegrees)
        Dim pts() As Point = {ptBase, pA, pB, pC}
        Return pts
    End Function

    ''' <summary>
    ''' Rotates ptIn about the origin by iDegree and then shifts it by ptRotate. Screen Y grows
    ''' downward, so positive angles turn clockwise on screen: (30,10) at 90 degrees about (0,0)
    ''' gives (-10,30). The Double results are rounded when stored in the Integer Point fields.
    ''' </summary>
    Public Function TransposePointByDegree(ByVal ptIn As Point, ByVal ptRotate As Point, ByVal iDegree As Integer) As Point
        Dim dblTheta As Double = Math.PI * iDegree / 180
        Dim ptOut As New Point
        ptOut.X = ptRotate.X + Math.Cos(dblTheta) * ptIn.X - Math.Sin(dblTheta) * ptIn.Y
        ptOut.Y = ptRotate.Y + Math.Sin(dblTheta) * ptIn.X + Math.Cos(dblTheta) * ptIn.Y
        Return ptOut
    End Function

    ''' <summary>
    ''' Tests against the axis-aligned box around the four wedge points, not the wedge outline, so
    ''' points in the box corners outside the curve also count. Base (100,100) at 0 degrees gives X
    ''' 100 to 135 and Y 90 to 110, so (120,95) is inside and (99,100) is not. Both the GoTo and any
    ''' exception end at The_End and return False.
    ''' </summary>
    Public Function IsPointInRange(ByVal ptCheck As Point, ByVal ptBase As Point, ByVal iDegrees As Integer) As Boolean
        Dim ptArray() As Point = GetPointArray(ptBase, iDegrees)
        Dim dblMin, dblMax As Double
        For i As Integer = 0 To 3
            If i = 0 Then
                dblMin = ptArray(i).X
                dblMax = ptArray(i).X
            Else
                If dblMin > ptArray(i).X Then dblMin = ptArray(i).X
                If dblMax < ptArray(i).X Then dblMax = ptArray(i).X
            End If
        Next
        Try
            If ptCheck.X < dblMin Or ptCheck.X > dblMax Then GoTo The_End
            For i As Integer = 0 To 3
                If i = 0 Then
                    dblMin = ptArray(i).Y
                    dblMax = ptArray(i).Y
                Else
                    If dblMin > ptArray(i).Y Then dblMin = ptArray(i).Y
                    If dblMax < ptArray(i).Y Then dblMax = ptArray(i).Y
                End If
            Next
            If ptCheck.Y < dblMin Or ptCheck.Y > dblMax Then GoTo The_End
            Return True
        Catch ex As Exception : End Try
The_End:
        Return False
    End Function

    Private Sub FacilityMapShow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        ' Name colour comes from the shared options, which mnuFontColor_Click also writes.
        m_bBrush = MonitorStation.m_mOptions.FMFontColor
        picZoomIn.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.zoom_in_off)
        picZoomOut.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.zoom_out_off)

        LiveCameraControl1.HideSidePanel()

        tsOverlays.Renderer = New CustomToolStripRenderer
        ' Later icon lookups index this list by number, so its order must match those indexes.
        m_imgList = Elvivex.RES.ImageManagement.GetNewMainImgList

        If m_fmLocal IsNot Nothing Then
            '== Set the initial state of the Form based on the Local FaciltyMap Variable
            Me.Text = Me.Text & " - " & m_fmLocal.Name
            ' Panel and picture start at the map's own pixel size.
            pnlPicture.Width = m_fmLocal.MapImage.Width
            pnlPicture.Height = m_fmLocal.MapImage.Height
            picMap.Image = m_fmLocal.MapImage
            picMap.Width = m_fmLocal.MapImage.Width
            picMap.Height = m_fmLocal.MapImage.Height
            m_img = m_fmLocal.MapImage
            ' Returns at once here because m_bLoaded is still False, so the draw below paints onto
            ' the unscaled map held in m_img.
            trkZoom_Scroll(Nothing, Nothing)
            DrawFacilityMapItems()
        End If

        If m_bIntegrated = False Then
            ' Uses the picture size just set, so the form fits the map at its own size plus the
            ' live view area.
            Me.Width = picMap.Width + LIVEVIEW_WIDTH
            Me.Height = picMap.Height + LIVEVIEW_HEIGHT
        End If

        tsbCameras.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.camera)
        ' Toolbar icons are taken from the main image list by index.
        tsbRange.Image = m_imgList.Images(42)
        tsbFaciltiyMaps.Image = m_imgList.Images(10)
        tsbLayouts.Image = m_imgList.Images(34)

        ' image change for browser button
        btnPrevious.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.PreviousButton)
        tsbBack.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.PreviousButton)

        'Setup Alarm Flash Timer
        tmrAlarmCheck.Start()

        'Start Another countdown timer
        tmrCountdown.Start()

        'setup the station update timer, updatees the ui
        tmrUI.Start()
        ' Set last, after the timers start, so zoom and redraw calls made from now on rescale the
        ' map.
        m_bLoaded = True
    End Sub


    ''' <summary>
    ''' Keeps the map panel filling the form, 64 pixels shorter and 15 narrower, less the live
    ''' view's width when it is visible. The map is not rescaled here; AutoScroll lets a larger
    ''' picture scroll.
    ''' </summary>
    Private Sub FacilityMapShow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        pnlPicture.Height = Me.Height - 64
        If LiveCameraControl1.Visible Then
            pnlPicture.Width = Me.Width - LiveCameraControl1.Width - 15
        Else
            pnlPicture.Width = Me.Width - 15
        End If
        pnlPicture.AutoScroll = True
    End Sub

    ''' <summary>
    ''' Unregisters the universal layout if one was set, then stops monitoring every cached door;
    ''' the two steps have separate Try blocks so a failure in the first does not skip the second.
    ''' </summary>
    Private Sub FacilityMapShow_Disposed(sender As Object, e As System.EventArgs) Handles MyBase.Disposed
        Try
            If m_CurrentVIUniversalLayout IsNot Nothing Then
                DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Nothing)
                m_CurrentVIUniversalLayout = Nothing
            End If
        Catch ex As Exception
        End Try

        Try
            For Each pair As KeyValuePair(Of Integer, DoorItem) In Me.m_doorList
                MonitorStation.StopMonitoringDoor(pair.Key)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enables MouseCheck while the cursor is over the map picture.
    ''' </summary>
    Private Sub picMap_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.MouseEnter
        m_bCheckOver = True
    End Sub
    Private Sub picMap_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.MouseLeave
        m_bCheckOver = False
    End Sub
    ''' <summary>
    ''' Marks a single click; Windows Forms normally raises Click before DoubleClick, so a double
    ''' click runs MouseCheck twice, once as a click and once as a double click.
    ''' </summary>
    Private Sub picMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.Click
        m_bClick = True
        m_bDoubleClick = False
        MouseCheck()
    End Sub
    Private Sub picMap_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMap.DoubleClick
        m_bClick = True
        m_bDoubleClick = True
        MouseCheck()
    End Sub
    ''' <summary>
    ''' Hover with both flags False still reaches MouseCheck, so selecting a camera, switching a
    ''' layout and opening the access view happen on hover, while moving to a linked map needs a
    ''' click.
    ''' </summary>
    Private Sub picMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMap.MouseMove
        m_bClick = False
        m_bDoubleClick = False
        MouseCheck()
    End Sub

    ''' <summary>
    ''' Converts the screen cursor position to picMap coordinates and tests it against each item's
    ''' square, computed from m_img's current size. Every overlapping item is acted on in list order
    ''' unless a branch leaves the method; any exception is swallowed.
    ''' </summary>
    Private Sub MouseCheck()
        Try
            Dim ptClick As Point = picMap.PointToClient(Windows.Forms.Cursor.Position)
            Dim iX As Integer = ptClick.X
            Dim iY As Integer = ptClick.Y
            If m_bCheckOver = True And m_fmLocal IsNot Nothing Then
                Dim ptIcon As Point
                For Each fmi As FacilityMapItem In m_fmLocal.FacilityMapItems
                    ' X_Percent and Y_Percent are fractions of the zoomed image; 0.25 of an
                    ' 800-pixel-wide image puts the icon's left edge at X 200.
                    ptIcon = New Point(fmi.X_Percent * m_img.Width, fmi.Y_Percent * m_img.Height)

                    ' Both bounds are inclusive, so an icon at X 200 is hit for cursor X 200
                    ' through 216.
                    If iX >= ptIcon.X And iY >= ptIcon.Y Then
                        If iX <= ptIcon.X + CAMPIXEL And iY <= ptIcon.Y + CAMPIXEL Then
                            ' inside the spot
                            Select Case fmi.LinkType
                                Case VITypes.FacilityMapItemTypes.Camera
                                    Select Case m_Mode
                                        Case Modes.LiveView
                                            ' Repeated hovers over the selected camera do nothing;
                                            ' only a double click acts, starting the live view.
                                            If fmi.LinkID = m_iLastCameraID Then
                                                If m_bDoubleClick And LiveCameraControl1 IsNot Nothing Then
                                                    LiveCameraControl1.btnLive_Click(Nothing, Nothing)
                                                End If
                                                Exit Sub
                                            End If
                                            ' Recorded before the lookup, so a camera no server
                                            ' knows still counts as the last one and is not looked
                                            ' up again on the next hover.
                                            m_iLastCameraID = fmi.LinkID
                                            m_lsi = FindLsiFromCameraID(m_iLastCameraID)
                                            ' Every later line repeats the camera lookup, so the
                                            ' guard makes sure both the server and the camera
                                            ' exist first.
                                            If m_lsi IsNot Nothing AndAlso m_lsi.Server IsNot Nothing AndAlso m_lsi.Server.Cameras.GetCameraID(fmi.LinkID) IsNot Nothing Then
                                                LiveCameraControl1.LSI = m_lsi
                                                LiveCameraControl1.CameraID = m_lsi.Server.Cameras.GetCameraID(fmi.LinkID).CameraID
                                                LiveCameraControl1.CameraName = m_lsi.Server.Cameras.GetCameraID(fmi.LinkID).CameraName
                                                LiveCameraControl1.CameraIPAddress = m_lsi.Server.Cameras.GetCameraID(fmi.LinkID).IPAddress
                                                m_iLastCameraID = m_lsi.Server.Cameras.GetCameraID(fmi.LinkID).CameraID
                                                txtNotify.Text = ""
                                            End If
                                            ' A double click on a new camera selects it above and
                                            ' then starts the live view in one pass.
                                            If m_bDoubleClick And LiveCameraControl1 IsNot Nothing Then
                                                LiveCameraControl1.btnLive_Click(Nothing, Nothing)
                                            End If

                                        Case Modes.UpdateStation

                                    End Select

                                Case VITypes.FacilityMapItemTypes.Layout
                                    ' The countdown blocks repeat switches while the cursor keeps
                                    ' moving over the icon; with m_iCountdown at 20 no switch
                                    ' happens again until tmrCountdown has ticked 20 times.
                                    If m_iCountdown = 0 Then
                                        m_iCountdown = 20
                                        Dim lc As New LayoutClass
                                        lc.Cameras = fmi.Data
                                        ' For layout items the Direction field carries the layout
                                        ' type, the same value DrawFacilityMapItems uses to choose
                                        ' the layout icon.
                                        lc.LayoutType = fmi.Direction
                                        lc.Name = fmi.Name
                                        MainLayoutControl.ChangeLayoutToMultiLayoutClass(lc, m_aryLsi, m_ctl)
                                        txtNotify.Text = My.Resources.LayoutChange & lc.Name
                                    End If

                                Case VITypes.FacilityMapItemTypes.FacilityMap
                                    ' Scans every server's maps for the linked id; the first match
                                    ' becomes current and its server becomes m_lsi.
                                    If m_bClick = True Then
                                        For Each lsiLoop As LocalServerItem In m_aryLsi
                                            For Each fmLoop As FaciltyMap In lsiLoop.FacilityMapArray
                                                If fmLoop.FacilityMapID = fmi.LinkID Then
                                                    ' Add the current one to the array
                                                    m_lstPrevious.Add(m_fmLocal)
                                                    'Enable back (previous) button
                                                    btnPrevious.Enabled = True : tsbBack.Enabled = True
                                                    m_fmLocal = fmLoop
                                                    m_lsi = lsiLoop
                                                    ' Names are refreshed, the new map is scaled and
                                                    ' then drawn; the Exit Sub stops the loop, which
                                                    ' still walks the item list of the map just left.
                                                    UpdateLocalFacilityMap()
                                                    trkZoom_Scroll(Nothing, Nothing)
                                                    DrawFacilityMapItems()
                                                    Exit Sub
                                                End If
                                            Next
                                        Next
                                    End If
                                Case VITypes.FacilityMapItemTypes.Access
                                    ' Hover is enough here; each mouse move over the icon shows
                                    ' the access view again and brings it to the front.
                                    If fmi.LinkID > 0 Then
                                        If m_Access Is Nothing Then
                                            m_Access = New AccessView(m_aryLsi)
                                        End If
                                        If m_Access.IsDisposed Then
                                            m_Access = New AccessView(m_aryLsi)
                                        End If
                                        m_Access.CameraID = fmi.LinkID
                                        m_Access.InitDoorString = fmi.Data
                                        m_Access.Show()
                                        m_Access.BringToFront()
                                    End If

                                Case VITypes.FacilityMapItemTypes.CustomStationMon
                                    If m_bClick Then

                                    End If

                            End Select

                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Refreshes each item's display name from current server data. Each item has its own Try, so
    ''' an unknown camera or server makes only that item keep its old name.
    ''' </summary>
    Private Sub UpdateLocalFacilityMap()
        If m_fmLocal.FacilityMapItems Is Nothing Then Exit Sub
        For Each fmi As FacilityMapItem In m_fmLocal.FacilityMapItems
            Try
                ' And evaluates every operand, so each of these checks reads m_lsi even for items
                ' of other link types; an exception skips the rest of that item only.
                If fmi.LinkID > 0 And fmi.LinkType = VITypes.FacilityMapItemTypes.Camera Then
                    fmi.Name = m_lsi.Server.Cameras.GetCameraID(fmi.LinkID).CameraName
                End If
                If fmi.LinkID > 0 And fmi.LinkType = VITypes.FacilityMapItemTypes.FacilityMap And m_lsi.FacilityMapArray IsNot Nothing Then
                    For Each lsiLoop As LocalServerItem In m_aryLsi
                        For Each fmLoop As FaciltyMap In lsiLoop.FacilityMapArray
                            ' No early exit, so when several servers hold a map with this id the
                            ' last one's name wins.
                            If fmi.LinkID = fmLoop.FacilityMapID Then fmi.Name = fmLoop.Name
                        Next
                    Next

                End If
                If fmi.LinkID > 0 And fmi.LinkType = VITypes.FacilityMapItemTypes.Layout And m_lsi.LayoutArray IsNot Nothing Then
                    For Each lcLoop As LayoutClass In m_lsi.LayoutArray
                        If lcLoop.LayoutID = fmi.LinkID Then fmi.Name = lcLoop.Name
                    Next
                End If

                ' Access and station-monitor items show their stored Data text as the name.
                If fmi.LinkType = VITypes.FacilityMapItemTypes.Access Or fmi.LinkType = VITypes.FacilityMapItemTypes.CustomStationMon Then fmi.Name = fmi.Data
            Catch ex As Exception
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Copies the zoomed background, paints every visible item onto the copy and shows it in
    ''' picMap. Tags on the toolbar buttons decide which item types are drawn; Val turns the Tag
    ''' into a number, so 0, empty or non-numeric means hidden.
    ''' </summary>
    Private Sub DrawFacilityMapItems()
        Dim img2 As New Bitmap(m_img)
        Dim g As Graphics = Graphics.FromImage(img2)
        Dim aryPts() As Point
        Dim imgIcon As Image = Nothing

        Dim bIsRange As Boolean = False
        Try
            g.DrawImage(img2, 0, 0, img2.Width, img2.Height)
            Dim ptIcon, ptMID As Point
            Dim iMidX, iMidY As Integer
            For Each fmi As FacilityMapItem In m_fmLocal.FacilityMapItems
                ' Same fraction-of-size rule as MouseCheck, so icons land under the cursor hit
                ' boxes at any zoom.
                ptIcon = New Point(fmi.X_Percent * m_img.Width, fmi.Y_Percent * m_img.Height)
                bIsRange = False
                Try
                    Select Case fmi.LinkType
                        Case VITypes.FacilityMapItemTypes.Camera
                            ' Set Default image to the camera icon
                            imgIcon = m_imgList.Images(0)
                            ' Items without a stored name take the camera name from the first
                            ' server that knows the camera.
                            If Len(fmi.Name) < 1 Then
                                FindCameraName(fmi)
                            End If
                            ' fmi.Length only decides whether a wedge is drawn; the wedge itself
                            ' uses GetPointArray's default length of 30.
                            If fmi.Length > 0 And Val(tsbRange.Tag) > 0 Then
                                ' add the range
                                iMidX = ptIcon.X + 8
                                iMidY = ptIcon.Y + 8
                                ptMID = New Point(iMidX, iMidY)
                                aryPts = GetPointArray(ptMID, fmi.Direction)

                                g.DrawLine(Pens.Red, aryPts(0), aryPts(1))
                                g.DrawLine(Pens.Red, aryPts(0), aryPts(3))
                                Dim ary2() As Point = {aryPts(1), aryPts(2), aryPts(3)}
                                aryPts = ary2
                                g.DrawCurve(Pens.Red, aryPts)
                                bIsRange = True
                            End If

                            If Val(tsbCameras.Tag) > 0 Then
                                g.DrawImage(imgIcon, ptIcon)
                                g.DrawRectangle(Pens.Black, New Rectangle(ptIcon, imgIcon.Size))
                            End If
                        Case VITypes.FacilityMapItemTypes.Layout
                            ' Direction values 0 to 7 and 9 pick the layout icon; any other value
                            ' keeps imgIcon from the previous item, or Nothing for the first item,
                            ' in which case the draw fails into the item's Catch.
                            Select Case fmi.Direction
                                Case 0 : imgIcon = m_imgList.Images(33)
                                Case 1 : imgIcon = m_imgList.Images(34)
                                Case 2 : imgIcon = m_imgList.Images(35)
                                Case 3 : imgIcon = m_imgList.Images(36)
                                Case 4 : imgIcon = m_imgList.Images(37)
                                Case 5 : imgIcon = m_imgList.Images(38)
                                Case 6 : imgIcon = m_imgList.Images(39)
                                Case 7 : imgIcon = m_imgList.Images(40)
                                Case 9 : imgIcon = m_imgList.Images(41)
                            End Select

                            If Val(tsbLayouts.Tag) > 0 Then
                                g.DrawImage(imgIcon, ptIcon)
                                g.DrawRectangle(Pens.Black, New Rectangle(ptIcon, imgIcon.Size))
                            End If
                        Case VITypes.FacilityMapItemTypes.FacilityMap
                            If Val(tsbFaciltiyMaps.Tag) > 0 Then
                                imgIcon = m_imgList.Images(10)
                                g.DrawImage(imgIcon, ptIcon)
                                g.DrawRectangle(Pens.Black, New Rectangle(ptIcon, imgIcon.Size))
                            End If

                        Case VITypes.FacilityMapItemTypes.Access
                            ' Fetches the latest door state by DoorId and caches it; the first
                            ' time an id is cached, monitoring starts, which lets tmrUI notice
                            ' later changes.
                            Dim resultDoorItem As DoorItem = MonitorStation.GetCurrentDoorItem(fmi.DoorId)
                            UpdateCachedDoorListItem(fmi.DoorId, resultDoorItem)

                            Dim offset As Integer = -1
                            ' Door images sit one pixel up and left of the item's computed
                            ' position.
                            ptIcon = New Point(fmi.X_Percent * m_img.Width + offset, fmi.Y_Percent * m_img.Height + offset)
                            FacilityMapRenderer.DrawDoorImage(g, resultDoorItem, ptIcon)
                            FacilityMapRenderer.DrawDoorStatusCaption(g, resultDoorItem, ptIcon, m_Font, CType(m_bBrush, SolidBrush).Color)

                        Case VITypes.FacilityMapItemTypes.CustomStationMon
                            Dim iSize As New Size
                            ' Or calls both checks, so the alarm state is looked up by ItemID and
                            ' by Direction; an activated alarm shows the alarm icon only while
                            ' m_bAlarmOn is True and falls to the heartbeat or default icon
                            ' otherwise, which produces the flash.
                            If m_bAlarmOn = True AndAlso (PanicAlarmManager.IsAlarmActivated(fmi.ItemID) Or PanicAlarmManager.IsAlarmActivated(fmi.Direction)) Then
                                imgIcon = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.alarm_exclamation)
                                g.DrawImage(imgIcon, ptIcon)
                                iSize.Height = imgIcon.Height
                                iSize.Width = imgIcon.Width
                                g.DrawRectangle(Pens.Red, New Rectangle(ptIcon, iSize))
                            ElseIf PanicAlarmManager.IsHeartBeat(fmi.ItemID) Or PanicAlarmManager.IsHeartBeat(fmi.Direction) Then
                                imgIcon = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.heart)
                                ' The heartbeat icon is drawn at 24 by 24 pixels, while the frame
                                ' below uses the image's own size.
                                g.DrawImage(imgIcon, ptIcon.X, ptIcon.Y, 24, 24)
                                iSize.Height = imgIcon.Height
                                iSize.Width = imgIcon.Width
                                g.DrawRectangle(Pens.Black, New Rectangle(ptIcon, iSize))
                            Else
                                imgIcon = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.PanicButtonCP)
                                g.DrawImage(imgIcon, ptIcon)
                                iSize.Height = imgIcon.Height
                                iSize.Width = imgIcon.Width
                                g.DrawRectangle(Pens.Black, New Rectangle(ptIcon, iSize))
                            End If

                    End Select
                    ' Worked offsets for an icon at (200,150): the name is drawn at Y 135, or at Y
                    ' 165 for a drawn range whose direction lies between 181 and 359. Those angles
                    ' have a negative sine, so the wedge points up on screen and the name moves
                    ' below the icon.
                    If Val(tsbName.Tag) > 0 Then
                        If bIsRange = True And fmi.Direction > 180 And fmi.Direction < 360 Then
                            g.DrawString(fmi.Name, m_Font, m_bBrush, ptIcon.X + FONT_OFFSET_X, ptIcon.Y - FONT_OFFSET_Y)
                        Else
                            g.DrawString(fmi.Name, m_Font, m_bBrush, ptIcon.X + FONT_OFFSET_X, ptIcon.Y + FONT_OFFSET_Y)
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
        Finally
            ' The Graphics is released even when the outer loop fails, so the partly drawn copy is
            ' still shown below.
            g.Dispose()
        End Try

        ' The replaced picture is disposed only when it is neither the zoomed background nor the
        ' source map, since both are reused by later draws.
        Dim imgOld As Image = picMap.Image
        picMap.Image = img2
        If imgOld IsNot Nothing AndAlso imgOld IsNot m_img AndAlso imgOld IsNot m_fmLocal.MapImage Then imgOld.Dispose()
        picMap.Refresh()

    End Sub

    ''' <summary>
    ''' Maps trackbar positions 1 to 10 to zoom factors; position 7 gives 2, and any other value
    ''' gives 1.
    ''' </summary>
    Private Function GetMultiplierValue() As Double
        Select Case trkZoom.Value
            Case 1 : Return 0.25
            Case 2 : Return 0.5
            Case 3 : Return 0.75
            Case 4 : Return 0.9
            Case 5 : Return 1
            Case 6 : Return 1.5
            Case 7 : Return 2
            Case 8 : Return 3
            Case 9 : Return 4
            Case 10 : Return 6
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>
    ''' Fit factor that shrinks the map to the panel and is capped at 1, so it never enlarges. A 600
    ''' by 400 panel and a 1200 by 600 map give 0.5 and 0.667, and the smaller 0.5 is used so the
    ''' whole map fits.
    ''' </summary>
    Private Function GetSizeFactor() As Double
        If m_fmLocal Is Nothing OrElse m_fmLocal.MapImage Is Nothing Then Return 1.0
        If pnlPicture.Width < 1 Then Return 1.0
        Dim dblFactorX, dblFactorY, dblReturn As Double
        dblFactorX = pnlPicture.Width / m_fmLocal.MapImage.Width
        dblFactorY = pnlPicture.Height / m_fmLocal.MapImage.Height
        dblReturn = Math.Min(dblFactorX, dblFactorY)
        If dblReturn > 1 Then dblReturn = 1
        Return dblReturn
    End Function

    ''' <summary>
    ''' Stops at the first server whose camera list knows the linked camera; the name is left
    ''' unchanged when none does.
    ''' </summary>
    Private Sub FindCameraName(ByRef fmi As FacilityMapItem)
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                Dim cm As Camera = lsi.Server.Cameras.GetCameraID(fmi.LinkID)
                If cm IsNot Nothing Then
                    fmi.Name = cm.CameraName
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Expects coordinates on the unscaled map, since positions use MapImage's size, not m_img's.
    ''' Subtracting 8 shifts the box: an icon at (200,150) is hit by original points (208,158)
    ''' through (224,174). The range pass uses the icon's top-left as the wedge base and marks the
    ''' found item for range dragging.
    ''' </summary>
    Private Function GetCurrentMapItem(ByVal iX As Integer, ByVal iY As Integer, Optional ByVal bIncludeRange As Boolean = False) As FacilityMapItem
        iX = iX - 8
        iY = iY - 8
        If m_fmLocal Is Nothing Then Return Nothing
        Dim ptIcon As Point
        For Each fmi As FacilityMapItem In m_fmLocal.FacilityMapItems
            ptIcon = New Point(fmi.X_Percent * m_fmLocal.MapImage.Width, fmi.Y_Percent * m_fmLocal.MapImage.Height)
            If iX >= ptIcon.X And iY >= ptIcon.Y Then
                If iX <= ptIcon.X + CAMPIXEL And iY <= ptIcon.Y + CAMPIXEL Then
                    Return fmi
                End If
            End If
        Next
        If bIncludeRange Then
            For Each fmi As FacilityMapItem In m_fmLocal.FacilityMapItems
                ptIcon = New Point(fmi.X_Percent * m_fmLocal.MapImage.Width, fmi.Y_Percent * m_fmLocal.MapImage.Height)
                If IsPointInRange(New Point(iX, iY), ptIcon, fmi.Direction) Then
                    m_bRangeDrag = True
                    m_mlRangeItem = fmi
                    Return fmi
                End If
            Next
        End If

        Return Nothing
    End Function


    ''' <summary>
    ''' Returns the angle from ptIn to ptCheck in whole degrees from 0 to 359, in the same clockwise
    ''' screen convention as TransposePointByDegree. ptCheck straight below ptIn gives 90; straight
    ''' above gives -90, which becomes 270.
    ''' </summary>
    Private Function GetCameraRange(ByVal ptIn As Point, ByVal ptCheck As Point) As Integer
        Dim dblTheta As Double = Math.Atan2(ptCheck.Y - ptIn.Y, ptCheck.X - ptIn.X)
        Dim iReturn As Integer = dblTheta * 180 / Math.PI
        If iReturn < 0 Then iReturn = iReturn + 360

        If ptCheck.X >= ptIn.X And ptCheck.Y <= ptIn.Y Then

        ElseIf ptCheck.X <= ptIn.X And ptCheck.Y <= ptIn.Y Then
            iReturn = iReturn
        ElseIf ptCheck.X <= ptIn.X And ptCheck.Y >= ptIn.Y Then

        ElseIf ptCheck.X >= ptIn.X And ptCheck.Y >= ptIn.Y Then

        End If


        Return iReturn
    End Function

    ''' <summary>
    ''' Sends the same door command for every access item on the current map whose door id resolves,
    ''' each to the server that owns the item's linked camera; items with no door id are skipped.
    ''' </summary>
    Private Sub SetDoorState(ByVal doorState As AccessControl.DoorState)
        For Each fmi As FacilityMapItem In m_fmLocal.FacilityMapItems
            If fmi.LinkType = VITypes.FacilityMapItemTypes.Access Then
                Dim doorId As String = GetDoorIdFromCameraId(fmi.LinkID)
                If doorId <> "" Then
                    CommandChannelCommands.SetDoorState(doorId, CType(doorState, Integer), 0, FindLsiFromCameraID(fmi.LinkID))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the first door on the current server linked to the camera and returns the identifier
    ''' the server's access-control type uses, a device address or a door name. An empty string
    ''' means no door matched.
    ''' </summary>
    Private Function GetDoorIdFromCameraId(ByVal cameraId As Integer) As String
        For Each dv As DoorItem In m_lsi.DoorItems
            If dv.CameraID = cameraId Then
                Select Case m_lsi.AccessControl.Type
                    Case VITypes.ACCESSCONTROLTYPE.NetStar5Ethernet, VITypes.ACCESSCONTROLTYPE.KT202
                        Return dv.DeviceAddressID
                    Case VITypes.ACCESSCONTROLTYPE.XP1000
                        ' For this type only addresses containing ".R" are accepted; other doors
                        ' with the same camera are passed over and the search continues.
                        If dv.DeviceAddressID.Contains(".R") Then
                            Return dv.DeviceAddressID
                        End If
                        Continue For
                    Case 999
                        Return dv.DeviceAddressID
                    Case VITypes.ACCESSCONTROLTYPE.Blackboard
                        Return dv.DoorName
                    Case VITypes.ACCESSCONTROLTYPE.VISIX
                        Return dv.DeviceAddressID
                    Case Else
                        Return dv.DoorName
                End Select
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Returns the first server whose camera list contains the id, or Nothing when none does.
    ''' </summary>
    Private Function FindLsiFromCameraID(ByVal iCameraID As Integer) As LocalServerItem
        Dim lsiReturn As LocalServerItem = Nothing
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                If lsi.Server.Cameras.GetCameraID(iCameraID) IsNot Nothing Then
                    lsiReturn = lsi
                    Exit For
                End If
            End If
        Next

        Return lsiReturn
    End Function

    ''' <summary>
    ''' StartMonitoringDoor is called once per door id for the life of the form; later calls only
    ''' replace the cached DoorItem. A Nothing value is cached as well, and tmrUI treats it as
    ''' needing a redraw.
    ''' </summary>
    Private Sub UpdateCachedDoorListItem(ByVal doorId As Integer, ByVal di As DoorItem)
        If m_doorList.ContainsKey(doorId) Then
            m_doorList(doorId) = di
        Else
            m_doorList.Add(doorId, di)
            MonitorStation.StartMonitoringDoor(doorId)
        End If
    End Sub

#Region "Menus + Toolbar"

    ''' <summary>
    ''' Pops the last map from the back stack and shows it. The buttons are disabled when this pop
    ''' empties the stack: with one map stored, both turn off and that map is shown; with none,
    ''' nothing changes.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click, tsbBack.Click
        Dim iCount As Integer = m_lstPrevious.Count
        If iCount <= 1 Then
            btnPrevious.Enabled = False : tsbBack.Enabled = False
        End If
        If iCount = 0 Then Exit Sub
        Dim fmLocal As FaciltyMap = m_lstPrevious(iCount - 1)
        m_lstPrevious.RemoveAt(iCount - 1)
        m_fmLocal = fmLocal
        trkZoom_Scroll(Nothing, Nothing)
        UpdateLocalFacilityMap()
        DrawFacilityMapItems()
    End Sub

    ''' <summary>
    ''' Only the overlay is redrawn, since names are painted onto the current zoomed background.
    ''' </summary>
    Private Sub mnuChangeFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeFont.Click
        Dim fd As New FontDialog
        fd.Font = m_Font
        If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
            m_Font = fd.Font
            DrawFacilityMapItems()
        End If
    End Sub

    ''' <summary>
    ''' The new brush is also saved to the shared options, so later maps and loads use it; the zoom
    ''' call rescales and redraws with it.
    ''' </summary>
    Private Sub mnuFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFontColor.Click
        Dim cs As New ColorSelector
        cs.SetBrush(m_bBrush)
        If cs.ShowDialog() = Windows.Forms.DialogResult.OK Then
            m_bBrush = cs.GetBrush
            MonitorStation.m_mOptions.FMFontColor = cs.GetBrush
            trkZoom_Scroll(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' These three menu items send one door state to every access item on the current map.
    ''' </summary>
    Private Sub mnuDoorLockdown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDoorLockdown.Click
        SetDoorState(AccessControl.DoorState.LockDown)
    End Sub

    Private Sub mnuDoorUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDoorUnlock.Click
        SetDoorState(AccessControl.DoorState.Unlock)
    End Sub

    Private Sub mnuDoorNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDoorNormal.Click
        SetDoorState(AccessControl.DoorState.Normal)
    End Sub

    ''' <summary>
    ''' Each toggle flips its Tag between 0 and 1, sets the button text to the opposite action and
    ''' redraws, so the Tag is the visibility read by DrawFacilityMapItems.
    ''' </summary>
    Private Sub tsbCameras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCameras.Click
        If Val(tsbCameras.Tag) > 0 Then
            tsbCameras.Tag = 0
            tsbCameras.Text = My.Resources.FacilityMapSetup_ShowCameras
        Else
            tsbCameras.Tag = 1
            tsbCameras.Text = My.Resources.FacilityMapSetup_HideCameras
        End If
        DrawFacilityMapItems()
    End Sub

    ''' <summary>
    ''' Affects only camera items with a Length above 0, and it also changes where their names are
    ''' drawn.
    ''' </summary>
    Private Sub tsbRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbRange.Click
        If Val(tsbRange.Tag) > 0 Then
            tsbRange.Tag = 0
            tsbRange.Text = My.Resources.FacilityMapSetup_ShowRange
        Else
            tsbRange.Tag = 1
            tsbRange.Text = My.Resources.FacilityMapSetup_HideRange
        End If
        DrawFacilityMapItems()
    End Sub

    ''' <summary>
    ''' Shows or hides the icons that link to other maps; they can still be clicked while hidden,
    ''' since MouseCheck ignores this toggle.
    ''' </summary>
    Private Sub tsbFaciltiyMaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFaciltiyMaps.Click
        If Val(tsbFaciltiyMaps.Tag) > 0 Then
            tsbFaciltiyMaps.Tag = 0
            tsbFaciltiyMaps.Text = My.Resources.FacilityMapSetup_ShowFacilityMap
        Else
            tsbFaciltiyMaps.Tag = 1
            tsbFaciltiyMaps.Text = My.Resources.FacilityMapSetup_HideFacilityMap
        End If
        DrawFacilityMapItems()
    End Sub

    Private Sub tsbLayouts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayouts.Click
        If Val(tsbLayouts.Tag) > 0 Then
            tsbLayouts.Tag = 0
            tsbLayouts.Text = My.Resources.FacilityMapSetup_ShowLayouts
        Else
            tsbLayouts.Tag = 1
            tsbLayouts.Text = My.Resources.FacilityMapSetup_HideLayouts
        End If
        DrawFacilityMapItems()
    End Sub

    ''' <summary>
    ''' Name drawing applies to all item types in DrawFacilityMapItems.
    ''' </summary>
    Private Sub tsbName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbName.Click
        If Val(tsbName.Tag) > 0 Then
            tsbName.Tag = 0
            tsbName.Text = My.Resources.FacilityMapSetup_ShowNames
        Else
            tsbName.Tag = 1
            tsbName.Text = My.Resources.FacilityMapSetup_HideNames
        End If
        DrawFacilityMapItems()
    End Sub

#End Region

#Region "Zoom Map"

    ''' <summary>
    ''' Target size is the source size times the trackbar factor times the fit factor. A 1200 by 600
    ''' map in a 600 by 400 panel at position 7 gives 1200 by 600 times 2 times 0.5, which is 1200
    ''' by 600. The new image becomes m_img and the overlay is redrawn on it.
    ''' </summary>
    Private Sub trkZoom_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkZoom.Scroll
        If Not m_bLoaded Then Return

        Dim imgTemp As Bitmap
        Dim dblMultiplyFactor As Double = GetMultiplierValue()
        Dim dblSizeFactor As Double = GetSizeFactor()
        Dim iNewX As Integer = m_fmLocal.MapImage.Width * dblMultiplyFactor * dblSizeFactor
        Dim iNewY As Integer = m_fmLocal.MapImage.Height * dblMultiplyFactor * dblSizeFactor

        ' Caps an enlarged map at 5000 pixels per side, keeping its shape. A 3000 by 2000 map with
        ' fit 1 at position 9 is 12000 by 8000; the height cap gives 7500 by 5000, and the width
        ' cap then gives 5000 by 3333.
        If iNewX > 5000 OrElse iNewY > 5000 Then
            If iNewX > m_fmLocal.MapImage.Width OrElse iNewY > m_fmLocal.MapImage.Height Then

                If dblMultiplyFactor > 1.01 Then
                    If iNewY > 5000 Then
                        iNewX = (5000 / iNewY) * iNewX
                        iNewY = 5000
                    End If
                    If iNewX > 5000 Then
                        iNewY = (5000 / iNewX) * iNewY
                        iNewX = 5000
                    End If
                End If
            End If
        End If

        ' At the highest position a result still smaller than the source falls back to the source
        ' size: fit 0.1 times 6 is 0.6 of the source, so the source size is used instead.
        If iNewX < m_fmLocal.MapImage.Width OrElse iNewY < m_fmLocal.MapImage.Height Then
            If trkZoom.Value = 10 Then
                iNewX = m_fmLocal.MapImage.Width
                iNewY = m_fmLocal.MapImage.Height
            End If
        End If

        ' The whole source is stretched into the new bitmap in one DrawImage call.
        imgTemp = New Bitmap(iNewX, iNewY)
        Dim g As Graphics = Graphics.FromImage(imgTemp)

        Dim rectImage As Rectangle = Nothing
        rectImage.X = 0
        rectImage.Y = 0
        rectImage.Width = imgTemp.Width
        rectImage.Height = imgTemp.Height

        g.DrawImage(m_fmLocal.MapImage, rectImage, 0, 0, m_fmLocal.MapImage.Width, m_fmLocal.MapImage.Height, GraphicsUnit.Pixel)
        ' The old background is disposed unless it is the source or the picture shown now, which
        ' is dealt with after the swap below.
        If m_img IsNot Nothing AndAlso m_img IsNot m_fmLocal.MapImage AndAlso m_img IsNot picMap.Image Then m_img.Dispose()
        m_img = imgTemp
        picMap.Height = imgTemp.Height
        picMap.Width = imgTemp.Width
        Dim imgShown As Image = picMap.Image
        picMap.Image = m_img
        If imgShown IsNot Nothing AndAlso imgShown IsNot m_fmLocal.MapImage Then imgShown.Dispose()
        g.Dispose()

        ' Replaces the plain scaled picture with the composite; the drawing code keeps m_img alive
        ' because it is the background.
        DrawFacilityMapItems()
    End Sub

    Private Sub picZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picZoomIn.Click
        ' Setting Value in code does not raise the Scroll event, so the handler is called directly
        ' after the step.
        If trkZoom.Value = trkZoom.Maximum Then Exit Sub
        trkZoom.Value += 1
        trkZoom_Scroll(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' These handlers only swap the zoom button images for the pressed, hover and idle states.
    ''' </summary>
    Private Sub picZoomIn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picZoomIn.MouseDown
        picZoomIn.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.zoom_in_press)
    End Sub
    Private Sub picZoomIn_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picZoomIn.MouseEnter
        picZoomIn.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.zoom_in_hover)
    End Sub
    Private Sub picZoomIn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picZoomIn.MouseLeave
        picZoomIn.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.zoom_in_off)
    End Sub

    Private Sub picZoomOut_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picZoomOut.MouseDown
        picZoomOut.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.zoom_out_press)
    End Sub

    Private Sub picZoomOut_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picZoomOut.MouseEnter
        picZoomOut.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.zoom_out_hover)
    End Sub

    Private Sub picZoomOut_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picZoomOut.MouseLeave
        picZoomOut.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.zoom_out_off)
    End Sub

    Private Sub picZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picZoomOut.Click
        ' Same direct call as zooming in, after checking the lower limit.
        If trkZoom.Value = trkZoom.Minimum Then Exit Sub
        trkZoom.Value -= 1
        trkZoom_Scroll(Nothing, Nothing)
    End Sub

#End Region

#Region "Popup"
    ''' <summary>
    ''' A Tag above 0 means the zoom controls are shown now, so this click hides them; the Tag and
    ''' menu text then flip.
    ''' </summary>
    Private Sub HideZoomBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideZoomBarToolStripMenuItem.Click
        If Val(HideZoomBarToolStripMenuItem.Tag) > 0 Then
            trkZoom.Visible = False
            lblZoomOut.Visible = False
            lblZoomIn.Visible = False
            picZoomOut.Visible = False
            picZoomIn.Visible = False
            HideZoomBarToolStripMenuItem.Tag = 0
            HideZoomBarToolStripMenuItem.Text = My.Resources.FacilityMapSetup_ShowZoomBar
        Else
            trkZoom.Visible = True
            lblZoomOut.Visible = True
            lblZoomIn.Visible = True
            picZoomOut.Visible = True
            picZoomIn.Visible = True
            HideZoomBarToolStripMenuItem.Tag = 1
            HideZoomBarToolStripMenuItem.Text = My.Resources.FacilityMapSetup_HideZoomBar
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Stops at 0, the value that lets MouseCheck switch a layout again.
    ''' </summary>
    Private Sub tmrCountdown_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCountdown.Tick
        If m_iCountdown > 0 Then m_iCountdown -= 1
    End Sub

    ''' <summary>
    ''' Redraws once when any cached door is Nothing or MonitorStation reports a change; the scan
    ''' stops at the first such door. A door stays Nothing until GetCurrentDoorItem returns a value
    ''' during one of these redraws, so it triggers a redraw on every tick until then.
    ''' </summary>
    Private Sub tmrUI_Tick(sender As Object, e As EventArgs) Handles tmrUI.Tick
        Dim requireUIUpdate As Boolean
        For Each pair As KeyValuePair(Of Integer, DoorItem) In Me.m_doorList
            If pair.Value Is Nothing Then
                requireUIUpdate = True
            Else
                If MonitorStation.HasDoorStatusChanged(pair.Value) Then
                    requireUIUpdate = True
                End If
            End If

            If requireUIUpdate Then Exit For
        Next

        If requireUIUpdate Then DrawFacilityMapItems()
    End Sub

    Private Sub tmrAlarmCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAlarmCheck.Tick
        ' Static keeps the counter between ticks of this form.
        Static iChecker As Long = 0
        Dim Beepable As Boolean

        'Logic for the Countdown
        iChecker += 1

        ' True on ticks 3, 8, 13 and so on, so the flash state flips every fifth tick and a full
        ' on-off cycle takes ten ticks.
        If (iChecker Mod 5 = 3) Then
            m_bAlarmOn = Not m_bAlarmOn
            DrawFacilityMapItems()
        End If

        'Logic for the Door Updates
        Dim selUser As LocalServerItem = Nothing
        If m_aryNewEntries IsNot Nothing Then
            If m_aryNewEntries.Count > 0 Then
                ' TryEnter never waits on a thread adding entries; when the list is busy, the
                ' batch is left for the next tick.
                If (System.Threading.Monitor.TryEnter(m_aryNewEntries) = True) Then
                    Try
                        For Each se As ServerEventItem In m_aryNewEntries
                            For Each fmi As FacilityMapItem In m_fmLocal.FacilityMapItems
                                If fmi.LinkType = VITypes.FacilityMapItemTypes.Access Then
                                    ' Entries are matched to access items by the linked id in
                                    ' iData1.
                                    If fmi.LinkID = se.iData1 Then
                                        Select Case se.GetEvent
                                            Case ServerEventItem.EventType.DoorOpen
                                                Dim imgDoor As Image = Nothing
                                                ' Paints directly onto the composite in picMap, so
                                                ' the next full DrawFacilityMapItems replaces these
                                                ' door images with its own.
                                                Dim grpTemp As Graphics = Graphics.FromImage(picMap.Image)
                                                Dim ptPlace As New Point(fmi.X_Percent * m_img.Width, fmi.Y_Percent * m_img.Height)
                                                Dim dOpen As Boolean = Not (se.iData2 = 0)
                                                ' A new image is chosen only when the open state
                                                ' changes; a repeat of the same state draws nothing.
                                                If fmi.DoorOpen <> dOpen Then
                                                    fmi.DoorOpen = dOpen
                                                    If dOpen Then
                                                        imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.biggreendoor)
                                                    Else
                                                        If fmi.DoorLocked Then
                                                            imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.bigreddoor)
                                                        Else
                                                            imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.bigorangedoor)
                                                        End If
                                                    End If
                                                End If
                                                If imgDoor IsNot Nothing Then grpTemp.DrawImage(imgDoor, ptPlace)
                                                If imgDoor IsNot Nothing Then imgDoor.Dispose()
                                                grpTemp.Dispose()

                                            Case ServerEventItem.EventType.DoorLock
                                                Dim imgDoor As Image = Nothing
                                                Dim grpTemp As Graphics = Graphics.FromImage(picMap.Image)
                                                Dim ptPlace As New Point(fmi.X_Percent * m_img.Width, fmi.Y_Percent * m_img.Height)
                                                Dim dLocked As Boolean = Not (se.iData2 = 0)
                                                ' Same state-change rule as the open case, keyed on
                                                ' the locked flag.
                                                If fmi.DoorLocked <> dLocked Then
                                                    fmi.DoorLocked = dLocked
                                                    If dLocked Then
                                                        imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.bigreddoor)
                                                    Else
                                                        imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.bigorangedoor)
                                                    End If
                                                End If
                                                If imgDoor IsNot Nothing Then grpTemp.DrawImage(imgDoor, ptPlace)
                                                If imgDoor IsNot Nothing Then imgDoor.Dispose()
                                                grpTemp.Dispose()
                                        End Select
                                    End If
                                End If
                            Next
                        Next

                        ' Every entry read in this batch is consumed, so none is handled twice.
                        m_aryNewEntries.Clear()
                    Catch ex As Exception
                    Finally
                        ' Runs even after an exception, so the map repaints and the lock is
                        ' released; entries are cleared only when the loop finishes.
                        picMap.Refresh()
                        System.Threading.Monitor.Exit(m_aryNewEntries)
                    End Try
                End If
            End If
        End If

        'Logic for the Alarm Events
        If m_aryNewAlarms IsNot Nothing Then
            ' Taken without first checking the count, so an empty list still costs one lock per
            ' tick.
            If (System.Threading.Monitor.TryEnter(m_aryNewAlarms) = True) Then
                Try
                    ' Exit Sub inside the Try still runs the Finally, so the lock is released and
                    ' the picture refreshed.
                    If m_aryNewAlarms.Count < 1 Then Exit Sub
                    ' One sound per batch, not per event.
                    If MonitorStation.m_mOptions.CurrentAudioMode = VITypes.AudioMode.Beep Then
                        Beep()
                    ElseIf MonitorStation.m_mOptions.CurrentAudioMode = VITypes.AudioMode.AudioFiles Then
                        VI.PlayAudioFile(MonitorStation.m_mOptions.TaskAudioFile)
                    End If

                    For Each se As ServerEventItem In m_aryNewAlarms
                        selUser = Nothing
                        Beepable = False
                        For Each lsiLoop As LocalServerItem In m_aryLsi
                            If lsiLoop.DoorItems IsNot Nothing Then
                                For Each diLoop As DoorItem In lsiLoop.DoorItems
                                    ' The third "~"-separated field of strData1 is matched against
                                    ' each door's DeviceAddressID, and the last match wins. With
                                    ' fewer than three fields no door matches.
                                    If se.strData1.Split("~"c).Length > 2 AndAlso diLoop.DeviceAddressID = se.strData1.Split("~"c)(2) Then
                                        selUser = lsiLoop
                                    End If
                                Next
                            End If
                        Next

                        ' Alarms whose door cannot be traced to a server are handled with the
                        ' current map's server.
                        If selUser Is Nothing Then selUser = m_lsi

                        If m_Access Is Nothing Then
                            m_Access = New AccessView(m_aryLsi)
                        End If

                        If m_Access.IsDisposed Then
                            m_Access = New AccessView(m_aryLsi)
                        End If

                        m_Access.CameraID = se.iData1

                        For Each fmi As FacilityMapItem In m_fmLocal.FacilityMapItems
                            If fmi.LinkType = VITypes.FacilityMapItemTypes.Access Then
                                If fmi.LinkID = se.iData1 Then
                                    Dim imgDoor As Image = Nothing
                                    Dim ptPlace As New Point(fmi.X_Percent * m_img.Width, fmi.Y_Percent * m_img.Height)
                                    Dim grpTemp As Graphics = Graphics.FromImage(picMap.Image)
                                    ' Access-control settings are fetched once, on the first alarm
                                    ' that needs them, and kept on the server item.
                                    If selUser.AccessControl Is Nothing Then selUser.AccessControl = CommandChannelCommands.GetAccessControlInfo(selUser)
                                    Select Case selUser.AccessControl.Type
                                        Case VITypes.ACCESSCONTROLTYPE.NetStar5
                                            If se.iData2 = 1 Or se.iData2 = 0 Then
                                                imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.biggreendoor)
                                            Else
                                                imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.bigorangedoor)
                                            End If
                                            Beepable = True
                                        Case VITypes.ACCESSCONTROLTYPE.XP1000
                                            If se.strData2.IndexOf("Door Forced Open") >= 0 OrElse se.strData2.IndexOf("Door Held Open") >= 0 Then
                                                imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.biggreendoor)
                                            Else
                                                imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.bigorangedoor)
                                            End If
                                            Beepable = True
                                        Case VITypes.ACCESSCONTROLTYPE.VISIX, VITypes.ACCESSCONTROLTYPE.NetStar5Ethernet
                                            ' For these types the event code 38 with iData2
                                            ' toggles the item's alarmed flag. A repeat of the
                                            ' current state skips the item, and only a change to
                                            ' alarmed sets Beepable; no door image is drawn in
                                            ' this branch.
                                            If se.GetEvent = 38 Then
                                                If se.iData2 = 1 Then
                                                    If fmi.DoorAlarmed = True Then Continue For
                                                    fmi.DoorAlarmed = True
                                                    Beepable = True
                                                Else
                                                    If fmi.DoorAlarmed = False Then Continue For
                                                    fmi.DoorAlarmed = False
                                                    Beepable = False
                                                End If
                                            End If
                                        Case 999
                                            imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.bigorangedoor)
                                            Beepable = True
                                        Case Else
                                            imgDoor = FacilityMapRenderer.GetDoorImage(Elvivex.RES.ImageManagement.GeneralImageList.bigorangedoor)
                                            Beepable = True
                                    End Select
                                    If imgDoor IsNot Nothing Then grpTemp.DrawImage(imgDoor, ptPlace)
                                    If imgDoor IsNot Nothing Then imgDoor.Dispose()
                                    grpTemp.Dispose()
                                End If
                            End If
                        Next

                        ' The access view is shown and handed the event only when some matching
                        ' item set Beepable; Beepable is reset for each event.
                        If Beepable = True Then
                            m_Access.Show()
                            m_Access.BringToFront()
                            m_Access.SetNewEvent(se)
                        End If
                    Next
                Catch ex As Exception
                Finally
                    picMap.Refresh()
                    ' The whole batch is cleared even if handling stopped partway, so no alarm is
                    ' handled twice.
                    m_aryNewAlarms.Clear()
                    System.Threading.Monitor.Exit(m_aryNewAlarms)
                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' Resolves display names, and for cameras and access items the DoorId used by the door
    ''' drawing, from all servers. An item whose lookup fails keeps its old values; each item has
    ''' its own Try.
    ''' </summary>
    Private Sub SetFacilityMapItemProperties()
        If m_fmLocal.FacilityMapItems Is Nothing Then Return
        Dim itemForDrawing As FacilityMapItem

        For Each itemForDrawing In m_fmLocal.FacilityMapItems
            Try
                Select Case itemForDrawing.LinkType
                    Case VITypes.FacilityMapItemTypes.CustomStationMon
                        itemForDrawing.Name = itemForDrawing.Data
                    Case VITypes.FacilityMapItemTypes.AccessControlCMD
                        Dim btn As Button_Condition = GetButtonByID(itemForDrawing.LinkID)
                        If btn IsNot Nothing Then
                            itemForDrawing.Name = btn.Name
                            Continue For
                        End If
                    Case VITypes.FacilityMapItemTypes.Camera
                        Dim cam As Camera = GetCameraFromAryLsi(itemForDrawing.LinkID)
                        If cam IsNot Nothing Then
                            itemForDrawing.Name = cam.CameraName
                            Dim doorItem As DoorItem = GetDoorItem(cam.CameraID)
                            SetItemPropertiesByDoorItem(itemForDrawing, doorItem)
                            Continue For
                        End If
                    Case VITypes.FacilityMapItemTypes.Access
                        ' The door name is stored in Data, so it is copied into Name and then used
                        ' to look up the door by name.
                        itemForDrawing.Name = itemForDrawing.Data

                        ' an access item from the xml can only have the name stored as an id
                        Dim fmiDoorItem As DoorItem = GetDoorItem(itemForDrawing.Name)
                        SetItemPropertiesByDoorItem(itemForDrawing, fmiDoorItem)
                        Continue For
                    Case VITypes.FacilityMapItemTypes.FacilityMap
                        Dim thisFaciltyMap As FaciltyMap = GetFacilityMapByID(itemForDrawing.LinkID)
                        If thisFaciltyMap IsNot Nothing Then
                            itemForDrawing.Name = thisFaciltyMap.Name
                            Continue For
                        End If
                    Case VITypes.FacilityMapItemTypes.Layout
                        Dim thisLayout As LayoutClass = GetLayoutByLayoutID(itemForDrawing.LinkID)
                        If thisLayout IsNot Nothing Then
                            itemForDrawing.Name = thisLayout.Name
                            Continue For
                        End If
                    ' Link type values 5 to 8 that no earlier Case took use their Data text as the
                    ' name.
                    Case 5 To 8
                        itemForDrawing.Name = itemForDrawing.Data
                End Select
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Copies only the door id; a Nothing door leaves the item unchanged.
    ''' </summary>
    Private Sub SetItemPropertiesByDoorItem(ByRef fmi As FacilityMapItem, ByVal di As DoorItem)
        If di Is Nothing Then Return
        fmi.DoorId = di.DoorID
    End Sub


    ''' <summary>
    ''' Searches the conditions of every task on every server for a button condition with this id;
    ''' the cast follows the Type check. An id of 0 returns Nothing at once.
    ''' </summary>
    Private Function GetButtonByID(ByVal buttonId As Integer) As Button_Condition
        If buttonId = 0 Then Return Nothing

        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Tasks Is Nothing Then Continue For

            For Each task As VITask In lsi.Tasks
                For Each condition As TaskCondition In task.Conditions
                    If condition.Type = TaskCondition.ConditionType.Button Then
                        Dim btn As Button_Condition = CType(condition, Button_Condition)
                        If btn.ButtonID = buttonId Then
                            Return btn
                        End If
                    End If
                Next
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' First camera with this id across all servers; servers without a server object or camera list
    ''' are skipped, and id 0 returns Nothing.
    ''' </summary>
    Private Function GetCameraFromAryLsi(ByVal iCameraID As Integer) As Camera
        If iCameraID = 0 Then Return Nothing

        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server Is Nothing Then Continue For
            If lsi.Server.Cameras Is Nothing Then Continue For

            For Each cm As Camera In lsi.Server.Cameras
                If cm.CameraID = iCameraID Then
                    Return cm
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' First door linked to this camera across all servers; camera id 0 returns Nothing.
    ''' </summary>
    Private Function GetDoorItem(ByVal cameraId As Integer) As DoorItem
        If cameraId = 0 Then Return Nothing
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.DoorItems Is Nothing Then Continue For
            For Each di As DoorItem In lsi.DoorItems
                If di.CameraID = cameraId Then
                    Return di
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' First door whose name equals doorName across all servers; a Nothing or empty name returns
    ''' Nothing.
    ''' </summary>
    Private Function GetDoorItem(ByVal doorName As String) As DoorItem
        If String.IsNullOrEmpty(doorName) Then Return Nothing
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.DoorItems Is Nothing Then Continue For
            For Each di As DoorItem In lsi.DoorItems
                If di.DoorName = doorName Then
                    Return di
                End If
            Next
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' First map with this id across all servers; id 0 returns Nothing.
    ''' </summary>
    Friend Function GetFacilityMapByID(ByVal mapId As Integer) As FaciltyMap
        If mapId = 0 Then Return Nothing
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.FacilityMapArray IsNot Nothing Then
                For Each fm As FaciltyMap In lsi.FacilityMapArray
                    If fm.FacilityMapID = mapId Then
                        Return fm
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' First layout with this id across all servers; id 0 returns Nothing.
    ''' </summary>
    Private Function GetLayoutByLayoutID(ByVal iLayoutID As Integer) As LayoutClass
        If iLayoutID = 0 Then Return Nothing
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.LayoutArray IsNot Nothing Then
                For Each lc As LayoutClass In lsi.LayoutArray
                    If lc.LayoutID = iLayoutID Then
                        Return lc
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function

End Class
