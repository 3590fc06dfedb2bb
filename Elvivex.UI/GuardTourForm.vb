' Guides a user through a queued guard tour one camera at a time, showing each camera's location
' details, its motion log, live video and a once-a-second readout of the last image time. The
' constructor fixes the start time and the first camera. Next and Finish then move
' m_currentCameraIndex forward, and each move reloads the details, the motion grid and the video.
' Notes gather in m_cameraNotes until Finish sends them as a ClientTaskReport and removes the
' queue entry from the server. The video layout held in m_UniversalLayout must be taken off the
' streaming manager and closed before it is replaced or the form closes.
Imports Elvivex.LIB

Public Class GuardTourForm
    Private m_lsi As LocalServerItem
    Private m_queuedTask As ClientTaskQueue
    Private m_currentCameraIndex As Integer
    Private m_currentCamera As Camera
    Private m_startTime As DateTime
    ''' <summary>
    ''' Holds the notes as "cameraID~note" entries joined by "|". For example, cameras 5 and 9 with
    ''' notes "ok" and "door open" give "5~ok|9~door open".
    ''' </summary>
    Private m_cameraNotes As String = ""
    ''' <summary>
    ''' The layout that is currently registered with m_MainDataStreamManager. PlayVideo replaces it,
    ''' and FormClosing releases it.
    ''' </summary>
    Private m_UniversalLayout As VIUniversalLayout
    Private m_MainDataStreamManager As New DataStreamingManagerMultiThread

    Public Sub New(ByVal lsi As LocalServerItem, ByVal queuedTask As ClientTaskQueue)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_lsi = lsi
        m_queuedTask = queuedTask
        m_currentCameraIndex = 0 '// start with first camera
        m_currentCamera = GetCurrentCamera(m_currentCameraIndex)
        ' The tour's start time is taken here, not at Load. Finish uses it as TimeStarted and in
        ' the completion message.
        m_startTime = Now

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub GuardTourForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        ' A one-camera tour can never reach the index test in btnNext_Click, so Finish is shown
        ' straight away.
        If m_queuedTask.Cameras.Count = 1 Then
            btnNext.Visible = False
            btnFinish.Visible = True
        End If
        LoadCameraData()
        LoadMotionEvents()

        PlayVideo(m_currentCamera.CameraID)

        ' The timer fires every second, and each tick polls the server's health status.
        Timer1.Interval = 1000
        Timer1.Enabled = True
        Timer1.Start()
    End Sub

    Private Sub GuardTourForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtNotes.Focus()
    End Sub

    Private Sub LoadCameraData()
        txtCameraName.Text = m_currentCamera.CameraName
        Dim ci As ContactInformation = CommandChannelCommands.GetContactInformation(VITypes.ContactType.CameraContact, m_currentCamera.CameraID, m_lsi)
        txtBuilding.Text = ci.Building
        txtFloor.Text = ci.Floor
        txtRoom.Text = ci.Room
    End Sub

    Private Sub LoadMotionEvents()
        gridMotionEvents.Rows.Clear()
        ' The motion log is fetched for the current camera only. Each row is flattened to display
        ' strings.
        Dim ds as DataSet= CommandChannelCommands.GetVideoLogInformation(m_currentCamera.CameraID, 1, m_lsi, "", "", 0)
        For Each row As DataRow In ds.Tables(0).Rows
            Dim values() As String = New String() {row("LogID").ToString, CDate(row("StartTime")).ToShortDateString, CDate(row("StartTime")).ToString("HH:mm:ss"), CStr(row("HighestMotionPercent")), VI.GetVideoFileDisplayName(row("FileName").ToString), m_lsi.Server.Cameras.GetCameraID(CInt(row("CameraID"))).CameraName, row("StartFrame").ToString, row("EndFrame").ToString}
            ' Take trims the values to the grid's column count, so a grid with fewer columns
            ' receives only the leading values in this order.
            gridMotionEvents.Rows.Add(values.Take(gridMotionEvents.ColumnCount).ToArray())
        Next
    End Sub

    Private Function GetCurrentCamera(ByVal cameraIndex As Integer) As Camera
        ' Returns Nothing for an empty queue. It also returns Nothing when no server camera has
        ' the queued ID.
        If m_queuedTask.Cameras.Count = 0 Then Return Nothing
        ' The queue stores camera IDs, not positions, so the ID is looked up among the server's
        ' cameras.
        Dim idx As Integer = m_queuedTask.Cameras(cameraIndex)

        '//check the camera id and determine what camera we should be reviewing
        For Each cam As Camera In m_lsi.Server.Cameras
            If cam.CameraID = idx Then
                Return cam
            End If
        Next

        Return Nothing

    End Function

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        lblValidation.Text = ""

        ' When notes are required and the box is empty, the user stays on the current camera.
        If Not ValidateData() Then Exit Sub

        '// append note or prompt for user entry

        If txtNotes.TextLength > 0 Then
            ' Each entry ends with "|" here. Finish removes the last trailing pipe.
            m_cameraNotes = m_cameraNotes & m_currentCamera.CameraID & "~" & txtNotes.Text & "|"
            txtNotes.Clear()
        End If

        m_currentCameraIndex = m_currentCameraIndex + 1
        m_currentCamera = GetCurrentCamera(m_currentCameraIndex)

        LoadCameraData()
        LoadMotionEvents()
        PlayVideo(m_currentCamera.CameraID)

        ' With three cameras the index goes 0, 1, 2. At 2 (Count - 1), Next is hidden and only
        ' Finish remains.
        If m_currentCameraIndex = m_queuedTask.Cameras.Count - 1 Then
            btnNext.Visible = False
            btnFinish.Visible = True
        End If

        txtNotes.Focus()

    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        lblValidation.Text = ""

        If Not ValidateData() Then Exit Sub

        '//append note
        If txtNotes.TextLength > 0 Then
            ' The final note is appended without a pipe. If it is empty, the earlier entry's
            ' trailing pipe stays and is trimmed below, so "5~ok|" becomes "5~ok".
            m_cameraNotes = m_cameraNotes & m_currentCamera.CameraID & "~" & txtNotes.Text
        End If

        '//trim trailing pipe
        m_cameraNotes = m_cameraNotes.TrimEnd(New Char() {"|"c})

        '//done creating notes - create ClientTaskReport and save to server
        Dim ctr As New ClientTaskReport
        ctr.ClientTaskID = m_queuedTask.ClientTaskID
        ctr.DueDate = m_queuedTask.DueDate
        ctr.ServerID = m_queuedTask.ServerID
        ctr.TaskType = m_queuedTask.TaskType
        ctr.UserName = m_queuedTask.UserName
        ctr.TimeStarted = m_startTime
        ctr.TimeCompleted = Now
        ctr.ReportText = m_cameraNotes
        ctr.ImageData = Nothing
        ' The report is saved before the queue item is deleted.
        CommandChannelCommands.UpdateClientTaskReport(ctr, m_lsi)

        '//close the queue item with the server
        CommandChannelCommands.DeleteClientTasksQueue(m_queuedTask.QueueID, m_lsi)

        MessageBox.Show("Guard Tour is complete." & vbNewLine & vbNewLine & "Start Time: " & m_startTime.ToString("h:mm tt") & vbNewLine & "End Time: " & Now.ToString("h:mm tt"), "Guard Tour", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Me.Close()

    End Sub

    Public Function ValidateData() As Boolean
        ' Blank notes are rejected only when the queued task demands user input.
        If m_queuedTask.UserInputRequired = True And txtNotes.Text.Length = 0 Then
            lblValidation.Text = "Notes are required." : Return False
        End If
        Return True
    End Function

    Private Sub PlayVideo(ByVal cameraId As Integer)
        Try
            ' The old layout is unregistered from the streaming manager before it is closed.
            ' Errors during this teardown are ignored so the new video can still start.
            If m_UniversalLayout IsNot Nothing Then
                m_MainDataStreamManager.AddRemoveUniveralLayout(m_UniversalLayout, Nothing)
                m_UniversalLayout.Close()
            End If
        Catch ex As Exception
            'nothing to do closing the layout
        End Try

        ' The camera ID is read again from the queue at m_currentCameraIndex.
        Dim camID As Integer = m_queuedTask.Cameras(m_currentCameraIndex)
        Dim sli As New ServerLayoutItem(m_lsi)
        Dim cli As New CameraLayoutItem(camID, 1, False, False, False, False)
        ' A single-cell grid layout.
        Dim UniversalLayout As New VIUniversalLayout(VITypes.LAYOUT_GRID.Glayoutmode_1, True)
        ' Clearing the panel removes the previous camera's host label before a new one is added.
        pnlVideo.Controls.Clear()

        Dim lbl As New Label()

        lbl.Left = pnlVideo.Left
        lbl.Width = pnlVideo.Width
        lbl.Top = pnlVideo.Top
        lbl.Height = pnlVideo.Height

        pnlVideo.Controls.Add(lbl)

        sli.AddCameraLayout(cli)
        UniversalLayout.AddServerLayout(sli)
        ' The label acts as the container that the layout draws video into, on a black background.
        UniversalLayout.AddContainerControl(lbl, "", System.Drawing.Color.Black, Nothing)
        UniversalLayout.SetWindowSize()
        ' Registering with Nothing as the old layout only adds the new one. The reference is kept
        ' so the next switch or close can release it.
        m_MainDataStreamManager.AddRemoveUniveralLayout(Nothing, UniversalLayout)
        m_UniversalLayout = UniversalLayout

    End Sub

    Private Sub GuardTourForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_UniversalLayout IsNot Nothing Then
            ' This is the same release order as in PlayVideo. The timer is stopped so no status
            ' poll runs after the form closes.
            m_MainDataStreamManager.AddRemoveUniveralLayout(m_UniversalLayout, Nothing)
            m_UniversalLayout.Close()
        End If
        Timer1.Stop()
    End Sub

    Private Sub btnCameraDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCameraDetails.Click
        Me.Cursor = Cursors.WaitCursor
        Dim frm As New NonAdminCameraProperties
        ' The properties window is non-modal and opened above other windows. Its size comes from
        ' its GroupBox.
        frm.LoadCamera(m_currentCamera, m_lsi)
        frm.Size = New System.Drawing.Size(300, 500)
        frm.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        frm.TopMost = True
        frm.ControlBox = True
        frm.FormBorderStyle = FormBorderStyle.FixedDialog
        frm.Width = frm.GroupBox1.Width + 40
        frm.Height = frm.GroupBox1.Height + 62
        ' The display fields are removed from the tab order.
        frm.txtCameraID.TabStop = False
        frm.txtCameraName.TabStop = False
        frm.txtManufacturer.TabStop = False
        frm.txtModel.TabStop = False
        frm.txtIpAddress.TabStop = False
        frm.Text = "Camera Properties"
        frm.MinimizeBox = False
        frm.MaximizeBox = False
        frm.Show()
        ' Show returns at once, so the wait cursor covers only the window setup.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim hms As New HealthMonitorStatus
        hms = CommandChannelCommands.GetServerStatus(m_lsi)

        For Each item As HealthCamera In hms.Cameras
            ' Only the entry for the camera currently on screen updates the display. The loop
            ' stops at the first match.
            If item.ID = m_currentCamera.CameraID Then
                '//only update the display if the date is valid
                If item.LastRecievedTime <> Nothing Then
                    dtLastImageReceived.Value = item.LastRecievedTime
                Else
                    dtLastImageReceived.Value = "1/1/1900"
                End If
                Exit For
            End If
        Next
        dtCurrentTime.Value = Now

    End Sub

    Private Sub GuardTourForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If m_UniversalLayout IsNot Nothing Then
            ' The video layout is refitted to the new form size, but only once a layout exists.
            m_UniversalLayout.SetWindowSize()
        End If
    End Sub

End Class
