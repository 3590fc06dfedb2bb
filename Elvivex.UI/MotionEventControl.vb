' Lists logged camera events from a chosen local server and sends the video file and frame range
' of a clicked event to the shared streaming player. The constructor stores the server list and
' player. Load fills the server and camera lists and switches to advanced mode before setting
' m_bLoaded, so the guarded change handlers do nothing during setup. The reload and search buttons
' fetch a DataSet into m_dsMotion, and LoadUI filters its first table by camera, minimum motion
' and plate text. The grid click handlers look rows up by LogID in that same DataSet, so the grids
' must come from the current m_dsMotion.
Imports Elvivex.LIB
Imports Elvivex.RES

Public Class MotionEventControl
    ''' <summary>
    ''' Server whose logs are queried; LoadServerList sets it to the first listed server and a
    ''' server selection replaces it.
    ''' </summary>
    Private m_lsi As LocalServerItem
    Private m_iCameraID As Integer
    ''' <summary>
    ''' Last fetched log data; LoadUI renders Tables(0) and both grid click handlers search it by
    ''' LogID.
    ''' </summary>
    Private m_dsMotion As DataSet
    Private m_tt As ToolTip
    ''' <summary>
    ''' Starts as Basic (0) until Load calls btnAdvanced_Click.
    ''' </summary>
    Private m_Mode As MotionMode
    Private m_aryLsi As System.Collections.ArrayList
    ''' <summary>
    ''' Set only at the end of Load; until then the cboServer and cboTypes change handlers return
    ''' without work.
    ''' </summary>
    Private m_bLoaded As Boolean = False
    ''' <summary>
    ''' True while the pointer is over the title label, arrow picture or title panel; read by
    ''' SetBackgrounds.
    ''' </summary>
    Private m_bMouseOver As Boolean = False

    Private m_vPlayer As VideoPlayer_StreamingControl


    ''' <summary>
    ''' Collapsed height; SetBackgrounds and picMaxMin_Click compare Height against it exactly, so
    ''' any other height counts as expanded.
    ''' </summary>
    Private Const MIN_SIZE As Integer = 21
    Private Const REG_SIZE As Integer = 373
    Private Const BUTTON_OFFSET As Integer = 29 'amount that buttons that need to be offset by through simple/advanced toggle
    ''' <summary>
    ''' Top of pnlEvents in advanced and basic mode; the panel fills the rest of the control, e.g.
    ''' at height 373 it is 373 - 229 = 144 high in advanced mode and 373 - 81 = 292 in basic.
    ''' </summary>
    Private Const DataGrid_Adv = 229
    Private Const DataGrid_Bas = 81
    ''' <summary>
    ''' cboTypes width is Me.Width minus one of these; the larger margin for motion events leaves
    ''' room for the minimum-motion controls.
    ''' </summary>
    Private Const CBOTYPES_WIDTH_MOTION = 241
    Private Const CBOTYPES_WIDTH_NO_MOTION = 175


    Private Enum MotionMode
        Basic = 0
        Advanced = 1
    End Enum

    Public Property LSI() As LocalServerItem
        Get
            Return m_lsi
        End Get
        Set(ByVal value As LocalServerItem)
            m_lsi = value
        End Set
    End Property

    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal value As Integer)
            m_iCameraID = value
        End Set
    End Property

    Public Property Data() As DataSet
        Get
            Return m_dsMotion
        End Get
        Set(ByVal value As DataSet)
            m_dsMotion = value
        End Set
    End Property

    ''' <summary>
    ''' Only the list reference is kept, so LoadServerList sees whatever the caller's list holds
    ''' when it runs.
    ''' </summary>
    Public Sub New(ByRef aryLsi As System.Collections.ArrayList, ByRef vPlayer As VideoPlayer_StreamingControl)
        InitializeComponent()
        m_aryLsi = aryLsi
        picMaxMin.Image = ImageManagement.GetImage(ImageID.ArrowUp)
        pnlTitle.BackgroundImage = ImageManagement.GetImage(ImageID.AlarmTitleBar)
        m_vPlayer = vPlayer

        ' Called before Load, so the title images follow the designer height at this point.
        SetBackgrounds()


    End Sub

    ''' <summary>
    ''' Shared by three buttons. Basic mode ignores the time range and type and queries m_iCameraID
    ''' with type 1; advanced mode sends checked camera IDs as text, e.g. cameras 3 and 5 give "3,
    ''' 5, ".
    ''' </summary>
    Private Sub btnReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReload.Click, btnReload2.Click, btnSearch.Click
        ' Without a selected server nothing is fetched and the grids keep their rows.
        If m_lsi Is Nothing Then Return
        Dim sCameras As String = String.Empty
        Dim sStart As String = String.Empty
        Dim sStop As String = String.Empty
        Dim cam As Camera

        dgEvents.Rows.Clear()
        dgLPR.Rows.Clear()

        'get the start and end times
        If trcTimes.chkStart.Checked Then sStart = trcTimes.GetStartTime()
        ' An unchecked box leaves its bound as an empty string.
        If trcTimes.chkAfter.Checked Then sStop = trcTimes.GetStopTime()

        If m_Mode = MotionMode.Basic Then
            m_dsMotion = CommandChannelCommands.GetVideoLogInformation(m_iCameraID, 1, m_lsi, "", "", 0)
        Else
            'get all active cameras
            For i As Integer = 0 To clstCameras.Items.Count - 1
                If clstCameras.GetItemCheckState(i) = CheckState.Checked Then
                    cam = clstCameras.Items(i)
                    sCameras &= cam.CameraID.ToString & ", "
                End If
            Next
            ' The query type comes from CurrentType, while LoadUI picks its grid through
            ' GetSelectedType.
            Dim iType As Integer = CurrentType()
            m_dsMotion = CommandChannelCommands.GetVideoLogInformation(sCameras, iType, m_lsi, sStart, sStop)
        End If


        LoadUI()

    End Sub

    ''' <summary>
    ''' Maps the type combo index to a LogType for the query; no selection (-1) and every index
    ''' above 5, including 6, fall back to MotionEnd, whereas GetSelectedType maps 6 to HTTPAlarm.
    ''' </summary>
    Private Function CurrentType() As Integer
        Select Case cboTypes.SelectedIndex
            Case -1
                Return LogType.MotionEnd
            Case 0
                Return LogType.MotionEnd
            Case 1
                Return LogType.SystemSettings
            Case 2
                Return LogType.ServerStarted
            Case 3
                Return LogType.LPR
            Case 4
                Return LogType.AlarmStarted
            Case 5
                Return LogType.AlarmStopped
            Case Else
                Return LogType.MotionEnd
        End Select
    End Function

    ''' <summary>
    ''' Public and also called after a server change; it only reads m_dsMotion and the filter
    ''' controls, and does not fetch.
    ''' </summary>
    Public Sub LoadUI()
        Dim str As String = String.Empty
        Dim sRow() As String
        Dim i As Integer = 0
        dgEvents.Rows.Clear()
        dgLPR.Rows.Clear()
        ' Any exception while filtering or formatting ends the load. The grids are then cleared
        ' and show the error text in a placeholder row.
        Try
            ' With no data both grids stay empty, without a placeholder row.
            If m_dsMotion Is Nothing Then Return
            If m_dsMotion.Tables(0) Is Nothing Then Return

            ' Builds a DataTable.Select expression, e.g. cameras 2 and 7 checked with minimum 40
            ' gives "(CameraID= 2 OR CameraID= 7)  AND HighestMotionPercent >= 40".
            If m_Mode = MotionMode.Advanced Then
                Dim cam As Camera
                For Each cam In clstCameras.CheckedItems
                    If i = 0 Then
                        str = "(CameraID= " & cam.CameraID.ToString()
                    Else
                        str &= " OR CameraID= " & cam.CameraID.ToString()
                    End If
                    i += 1
                Next

                If i > 0 Then
                    str &= ") "
                Else
                    ' With no camera checked the placeholder goes to dgEvents even when the LPR
                    ' grid is the one shown.
                    sRow = New String() {"", "No events found."}
                    dgEvents.Rows.Add(sRow)
                    Return
                End If


                If chkMinMotion.Checked Then str &= " AND HighestMotionPercent >= " & numMotion.Value

            Else
                ' Index 0 is the synthetic All Cameras entry, so it adds no clause; an empty
                ' expression makes Select return every row.
                If cboCamera.SelectedIndex >= 1 Then
                    str = "CameraID=" & DirectCast(cboCamera.SelectedItem, Camera).CameraID
                End If
            End If

            ' Decides which grid is filled; the columns of the two row arrays differ in order,
            ' with the plate text fourth in the LPR row.
            If GetSelectedType() = LogType.LPR Then

                If txtPlate.Text.Length > 0 Then
                    ' Doubling single quotes keeps a plate containing an apostrophe a valid string
                    ' literal inside the LIKE pattern.
                    str &= " AND UID_STR LIKE '%" + txtPlate.Text.Replace("'", "''") + "%'"
                End If

                For Each r As DataRow In m_dsMotion.Tables(0).Select(str)
                    ' A DBNull in any converted field throws and lands in the Catch, which
                    ' replaces the grids with the error text.
                    sRow = New String() {r("LogID").ToString, CDate(r("StartTime")).ToShortDateString, CDate(r("StartTime")).ToString("HH:mm:ss"), CStr(r("UID_STR")), m_lsi.Server.Cameras.GetCameraID(CInt(r("CameraID"))).CameraName, VI.GetVideoFileDisplayName(r("FileName").ToString), r("StartFrame").ToString, r("EndFrame").ToString}
                    ' Take trims the array to the grid's column count, so a grid with fewer
                    ' columns receives only the leading values.
                    dgLPR.Rows.Add(sRow.Take(dgLPR.ColumnCount).ToArray())
                Next

                If dgLPR.RowCount < 1 Then
                    ' The placeholder's empty first cell is what the click handlers test to ignore
                    ' it.
                    sRow = New String() {"", "No events found."}
                    dgLPR.Rows.Add(sRow)
                    Return

                End If
            Else
                For Each r As DataRow In m_dsMotion.Tables(0).Select(str)
                    sRow = New String() {r("LogID").ToString, CDate(r("StartTime")).ToShortDateString, CDate(r("StartTime")).ToString("HH:mm:ss"), CStr(r("HighestMotionPercent")), VI.GetVideoFileDisplayName(r("FileName").ToString), m_lsi.Server.Cameras.GetCameraID(CInt(r("CameraID"))).CameraName, r("StartFrame").ToString, r("EndFrame").ToString}
                    dgEvents.Rows.Add(sRow.Take(dgEvents.ColumnCount).ToArray())
                Next

                If dgEvents.RowCount < 1 Then
                    sRow = New String() {"", "No events found."}
                    dgEvents.Rows.Add(sRow)

                End If
            End If
        Catch ex As Exception
            dgEvents.Rows.Clear()
            dgLPR.Rows.Clear()
            sRow = New String() {"", ex.Message}
            dgEvents.Rows.Add(sRow)
            dgLPR.Rows.Add(sRow)
        End Try

    End Sub

    ''' <summary>
    ''' Only expands; clicking while expanded changes nothing.
    ''' </summary>
    Public Sub picMaxMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'If we are minimized then maximize
        If Me.Height = MIN_SIZE Then
            Me.Height = REG_SIZE
            m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
            picMaxMin.Image = ImageManagement.GetImage(ImageID.ArrowUp)
        End If

    End Sub

    Private Sub MotionEventControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        m_tt = New ToolTip()
        m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
        m_tt.SetToolTip(lblTitle, My.Resources.MotionPlayer_LocateVideo)

        ' Servers first, because LoadCameraList reads LSI, which LoadServerList sets.
        LoadServerList()
        LoadCameraList()

        ' Start in basic layout; btnAdvanced_Click then moves the panel to the advanced offset.
        pnlEvents.Top = DataGrid_Bas
        pnlEvents.Height = Me.Height - DataGrid_Bas

        ' Runs before m_bLoaded is set, so the cboTypes change it triggers is ignored.
        btnAdvanced_Click(Nothing, Nothing)
        m_bLoaded = True
    End Sub

    ''' <summary>
    ''' Collapses the control; the hover look is not reapplied here.
    ''' </summary>
    Public Sub SetToMin()
        Me.Height = MIN_SIZE
        m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
        picMaxMin.Image = ImageManagement.GetImage(ImageID.ArrowDown)
    End Sub

    ''' <summary>
    ''' Moves controls by BUTTON_OFFSET relative to where they are, so this and btnBasic_Click must
    ''' alternate; each hides its own button to enforce that.
    ''' </summary>
    Private Sub btnAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvanced.Click
        'hide the camera combo box and enable the clstCameras checklist box
        m_Mode = MotionMode.Advanced
        pnlEvents.Top = DataGrid_Adv
        pnlEvents.Height = Me.Height - DataGrid_Adv
        btnBasic.Visible = True
        btnAdvanced.Visible = False
        cboCamera.Visible = False
        clstCameras.Visible = True
        lblCameras.Visible = True
        lblCamera.Visible = False

        trcTimes.Visible = True
        chkMinMotion.Visible = True
        numMotion.Visible = True
        lblPercent.Visible = True
        btnReload2.Visible = True
        btnAll.Visible = True
        cboTypes.Visible = True
        btnBasic.Top -= BUTTON_OFFSET
        clstCameras.Location = New Point(cboCamera.Left, cboCamera.Top)
        lblCameras.Top -= BUTTON_OFFSET
        chkMinMotion.Top -= BUTTON_OFFSET
        numMotion.Top -= BUTTON_OFFSET
        lblPercent.Top -= BUTTON_OFFSET
        trcTimes.Top -= BUTTON_OFFSET
        cboTypes.Top -= BUTTON_OFFSET

        ' Clears every check that LoadCameraList set, so advanced mode starts with no cameras and
        ' LoadUI shows "No events found." until some are checked.
        For i As Integer = 0 To clstCameras.Items.Count - 1
            clstCameras.SetItemChecked(i, False)
        Next

        trcTimes.chkAfter.Checked = True
        trcTimes.chkStart.Checked = True
        ' Raises cboTypes_SelectedIndexChanged only if the index actually changes, which restores
        ' the motion layout after load.
        cboTypes.SelectedIndex = 0
        dgEvents.Top = 32

    End Sub

    Private Sub btnBasic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBasic.Click
        'show the camera combo box and hide the clstCameras checklist box
        m_Mode = MotionMode.Basic
        ' Reset so LoadUI picks the motion grid while the type combo is hidden in basic mode.
        cboTypes.SelectedIndex = 0

        pnlEvents.Top = DataGrid_Bas
        pnlEvents.Height = Me.Height - DataGrid_Bas
        btnBasic.Visible = False
        btnAdvanced.Visible = True
        cboCamera.Visible = True
        clstCameras.Visible = False
        lblCameras.Visible = False
        lblCamera.Visible = True
        trcTimes.Visible = False
        chkMinMotion.Visible = False
        numMotion.Visible = False
        lblPercent.Visible = False
        btnReload2.Visible = False
        btnAll.Visible = False
        cboTypes.Visible = False
        btnBasic.Top += BUTTON_OFFSET
        clstCameras.Location = New Point(cboCamera.Left, cboCamera.Top)
        lblCameras.Top += BUTTON_OFFSET
        chkMinMotion.Top += BUTTON_OFFSET
        numMotion.Top += BUTTON_OFFSET
        lblPercent.Top += BUTTON_OFFSET
        trcTimes.Top += BUTTON_OFFSET
        cboTypes.Top += BUTTON_OFFSET
        dgEvents.Top = 0
    End Sub

    ''' <summary>
    ''' Skips entries without a Server object. With none left, m_lsi is unchanged and a later reload
    ''' returns early if it is still Nothing.
    ''' </summary>
    Public Sub LoadServerList()
        Dim sbi As ServerCameraDateSelector.ServerBoxItem
        Dim lsiServer As LocalServerItem

        cboServer.Items.Clear()

        For Each lsiServer In m_aryLsi
            If Not lsiServer.Server Is Nothing Then
                sbi = New ServerCameraDateSelector.ServerBoxItem()
                sbi.LSI = lsiServer
                cboServer.Items.Add(sbi)
            End If
        Next

        If cboServer.Items.Count > 0 Then
            cboServer.SelectedIndex = 0
            ' Set directly because the SelectedIndexChanged handler is ignored before load
            ' completes.
            m_lsi = DirectCast(cboServer.Items(0), ServerCameraDateSelector.ServerBoxItem).LSI
        End If
    End Sub

    Private Sub cboServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServer.SelectedIndexChanged
        ' After load, a server change fetches type 1 logs for camera 0, rebuilds the camera lists
        ' and renders at once.
        If m_bLoaded Then
            'set the local server
            m_lsi = DirectCast(cboServer.SelectedItem, ServerCameraDateSelector.ServerBoxItem).LSI

            'get the camera events and load the UI
            m_dsMotion = CommandChannelCommands.GetVideoLogInformation(0, 1, m_lsi, "", "", 0)
            LoadCameraList()
            LoadUI()
        End If
    End Sub

    Private Sub LoadCameraList()
        ' Placeholder camera with ID 0, added only to the combo, which LoadUI treats as no camera
        ' filter.
        Dim c As New Camera()
        c.CameraID = 0
        c.CameraName = My.Resources.AllCameras
        cboCamera.Items.Clear()
        clstCameras.Items.Clear()
        cboCamera.Items.Add(c)

        cboCamera.SelectedIndex = 0

        If LSI Is Nothing Then Return
        If LSI.Server Is Nothing Then Return

        Dim cam As Camera
        Dim iMaxCamPos As Integer

        'find the max camera position
        For Each cam In LSI.Server.Cameras
            If cam.CameraPosition > iMaxCamPos Then iMaxCamPos = cam.CameraPosition
        Next

        'now go through iMaxCamPos and add each camera sequentially
        For i As Integer = 0 To iMaxCamPos
            For Each cam In LSI.Server.Cameras
                If i = cam.CameraPosition Then
                    cboCamera.Items.Add(cam)
                    clstCameras.Items.Add(cam)
                End If
            Next
        Next

        'check everything in the checklistbox
        For i As Integer = 0 To clstCameras.Items.Count - 1
            clstCameras.SetItemChecked(i, True)
        Next

    End Sub

    Private Sub chkMinMotion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMinMotion.CheckedChanged
        numMotion.Enabled = chkMinMotion.Checked
        lblPercent.Enabled = chkMinMotion.Checked
    End Sub

    ''' <summary>
    ''' Uses the first selected row's LogID to find the matching DataRow in m_dsMotion.
    ''' </summary>
    Private Sub dgEvents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgEvents.Click
        If dgEvents.SelectedRows.Count = 0 Then Exit Sub
        Dim dgvRow As DataGridViewRow = dgEvents.SelectedRows(0)
        ' The placeholder row has an empty ID cell and opens nothing.
        If dgvRow.Cells("clmVID").Value.ToString = "" Then Exit Sub 'if they click on no events
        Dim sSelect As String = "LogID=" & dgvRow.Cells("clmVID").Value.ToString

        'send the selected row to the player

        For Each drMotion As DataRow In m_dsMotion.Tables(0).Select(sSelect)
            ' Hands the player the file, server, camera and frame range of the event.
            m_vPlayer.ChangeToFilePlayer(CStr(drMotion("FileName")), m_lsi, CInt(drMotion("CameraID")), CInt(drMotion("StartFrame")), CInt(drMotion("EndFrame")))
            Exit For 'there should only be one row returned
        Next

    End Sub

    Private Sub btnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAll.Click
        ' Tag "1" means the next click selects all; the button text always names the following
        ' action.
        If btnAll.Tag Is "1" Then
            For i As Integer = 0 To clstCameras.Items.Count - 1
                clstCameras.SetItemChecked(i, True)
            Next
            btnAll.Tag = "0"
            btnAll.Text = "Clear All"
        Else
            For i As Integer = 0 To clstCameras.Items.Count - 1
                clstCameras.SetItemChecked(i, False)
            Next
            btnAll.Tag = "1"
            btnAll.Text = "Select All"
        End If
    End Sub

    ''' <summary>
    ''' Chooses the grid and layout from the type combo; index 6 maps to HTTPAlarm here.
    ''' </summary>
    Private Function GetSelectedType() As Integer
        Select Case cboTypes.SelectedIndex
            Case 0
                Return LogType.MotionEnd
            Case 1
                Return LogType.SystemSettings
            Case 2
                Return LogType.ServerStarted
            Case 3
                Return LogType.LPR
            Case 4
                Return LogType.AlarmStarted
            Case 5
                Return LogType.AlarmStopped
            Case 6
                Return LogType.HTTPAlarm
            Case Else
                Return LogType.MotionEnd
        End Select
    End Function

    ''' <summary>
    ''' Ignored before load; afterwards the LPR type swaps in pnlLPR at the same position and size
    ''' as pnlEvents.
    ''' </summary>
    Private Sub cboTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTypes.SelectedIndexChanged
        If Not m_bLoaded Then Exit Sub

        Dim iType As Integer = GetSelectedType()

        If iType = LogType.MotionEnd Then
            chkMinMotion.Visible = True
            lblPercent.Visible = True
            numMotion.Visible = True
            cboTypes.Width = Me.Width - CBOTYPES_WIDTH_MOTION
            pnlLPR.Visible = False
            pnlEvents.Visible = True
        ElseIf iType = LogType.LPR Then
            chkMinMotion.Visible = False
            lblPercent.Visible = False
            numMotion.Visible = False
            cboTypes.Width = Me.Width - CBOTYPES_WIDTH_NO_MOTION
            pnlLPR.Visible = True
            pnlEvents.Visible = False
            pnlLPR.Top = pnlEvents.Top
            pnlLPR.Height = pnlEvents.Height
        Else
            chkMinMotion.Visible = False
            lblPercent.Visible = False
            numMotion.Visible = False
            cboTypes.Width = Me.Width - CBOTYPES_WIDTH_NO_MOTION
            pnlLPR.Visible = False
            pnlEvents.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' MouseMove is handled too, so moving back onto the title panel from its children sets the
    ''' hover state again.
    ''' </summary>
    Private Sub LiveEventAlarms_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.MouseEnter, picMaxMin.MouseEnter, pnlTitle.MouseEnter, pnlTitle.MouseMove
        m_bMouseOver = True
        SetBackgrounds()
    End Sub

    Private Sub LiveEventAlarms_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.MouseLeave, picMaxMin.MouseLeave, pnlTitle.MouseLeave
        m_bMouseOver = False
        SetBackgrounds()
    End Sub

    ''' <summary>
    ''' Collapsed height shows down arrows and expanded height up arrows, each with a selected
    ''' variant while hovered.
    ''' </summary>
    Private Sub SetBackgrounds()
        If Me.Height = MIN_SIZE Then
            If m_bMouseOver Then
                picMaxMin.Image = ImageManagement.GetImage(ImageID.ArrowDownSelected)
                pnlTitle.BackgroundImage = ImageManagement.GetImage(ImageID.AlarmTitleBarSelected)
                lblTitle.BackColor = Color.FromArgb(194, 224, 255)
            Else
                picMaxMin.Image = ImageManagement.GetImage(ImageID.ArrowDown)
                pnlTitle.BackgroundImage = ImageManagement.GetImage(ImageID.AlarmTitleBar)
                lblTitle.BackColor = Color.FromArgb(217, 220, DataGrid_Adv)
            End If
        Else
            If m_bMouseOver Then
                picMaxMin.Image = ImageManagement.GetImage(ImageID.ArrowUpSelected)
                pnlTitle.BackgroundImage = ImageManagement.GetImage(ImageID.AlarmTitleBarSelected)
                lblTitle.BackColor = Color.FromArgb(194, 224, 255)
            Else
                picMaxMin.Image = ImageManagement.GetImage(ImageID.ArrowUp)
                pnlTitle.BackgroundImage = ImageManagement.GetImage(ImageID.AlarmTitleBar)
                lblTitle.BackColor = Color.FromArgb(217, 220, DataGrid_Adv)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as dgEvents_Click, reading the LogID from the LPR grid's clmLprID column.
    ''' </summary>
    Private Sub dgLPR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLPR.Click
        If dgLPR.SelectedRows.Count = 0 Then Exit Sub
        Dim dgvRow As DataGridViewRow = dgLPR.SelectedRows(0)
        If dgvRow.Cells("clmLprID").Value.ToString = "" Then Exit Sub 'if they click on no events
        Dim sSelect As String = "LogID=" & dgvRow.Cells("clmLprID").Value.ToString

        'send the selected row to the player

        For Each drMotion As DataRow In m_dsMotion.Tables(0).Select(sSelect)
            m_vPlayer.ChangeToFilePlayer(CStr(drMotion("FileName")), m_lsi, CInt(drMotion("CameraID")), CInt(drMotion("StartFrame")), CInt(drMotion("EndFrame")))
            Exit For 'there should only be one row returned
        Next
    End Sub
End Class
