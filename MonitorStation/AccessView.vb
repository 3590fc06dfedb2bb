' A Windows form for watching and controlling access-control doors picked from a combo box. It
' shows the door camera's live video, the recent entry history and alarms, the photo of the newest
' entrant, and buttons that send door state commands. Load builds the door list with a synthetic
' "All Doors" entry. From then on, each selection clears the form, rebuilds the live video layout
' in the streaming manager, and reloads history and alarms, which a timer keeps refreshing.
' History and alarms come from per-camera video log queries whose tables are merged, and the
' newest history row starts a BackgroundWorker photo download cached by user key. m_formLoading
' blocks the selection handler until the combo is bound, and Load then calls that handler once
' itself.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.IO
Imports System.Linq
Imports Elvivex.LIB
Imports Elvivex.LIB.AccessControl
Imports Elvivex.LIB.VITypes
Imports Elvivex.RES
Imports Elvivex.UI
Public Class AccessView

    ''' <summary>
    ''' Stays True until Load has bound the combo, because binding DataSource raises
    ''' SelectedValueChanged and the handler must not run against a half-built form.
    ''' </summary>
    Private m_formLoading As Boolean = True
    ''' <summary>
    ''' Server list given to the constructor; every lookup of a server by camera ID or door ID and
    ''' every door enumeration walks it.
    ''' </summary>
    Private m_aryLsi As ArrayList
    Private m_bwPhotos As BackgroundWorker = New BackgroundWorker()
    Private m_doorList As List(Of DoorItem)
    Private m_selectedDoor As DoorItem
    Private m_universalLayout As VIUniversalLayout
    ''' <summary>
    ''' Key of the last photo request, in the same "custKey|customerID" form as the cache key;
    ''' LoadHistory compares against it so a timer tick showing the same entrant does not start
    ''' another download.
    ''' </summary>
    Private m_lastPhotoUserKey As String
    ''' <summary>
    ''' Photo bytes per "custKey|customerID" key, written by GetUserPhoto only after a successful
    ''' fetch, so a fetch that returned Nothing is tried again next time.
    ''' </summary>
    Private m_cachedPhotos As Dictionary(Of String, Byte()) = New Dictionary(Of String, Byte())
    ''' <summary>
    ''' Pause state of the embedded live view; LoadVideo resets it to False whenever it rebuilds the
    ''' stream.
    ''' </summary>
    Private m_bPauseLive As Boolean
    ''' <summary>
    ''' The label the live video currently draws into; LoadVideo replaces it with a new label on
    ''' each door change.
    ''' </summary>
    Private m_lblLive As System.Windows.Forms.Label
    ''' <summary>
    ''' Merged table from the last history load; the entry filter dialog and the double-click lookup
    ''' read it.
    ''' </summary>
    Private m_dtHistory As DataTable
    ''' <summary>
    ''' Merged table from the last alarm load, used the same way by the alarm filter and alarm
    ''' double-click.
    ''' </summary>
    Private m_dtAlarms As DataTable
    ''' <summary>
    ''' DoorID of the synthetic "All Doors" item; that item has CameraID 0, so it never gets video
    ''' and is skipped when collecting cameras.
    ''' </summary>
    Private Const m_allDoorsId As Integer = -1
    ''' <summary>
    ''' Separator in photo keys, e.g. custKey 42 with an empty customer ID gives "42|", and custKey
    ''' -1 with "A7" gives "-1|A7".
    ''' </summary>
    Private Const m_photoKeyDelimiter As String = "|"

#Region " Public Properties "

    Public Property CameraID As Integer
    Public Property InitDoorString As String

#End Region


    Public Sub New(aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_aryLsi = aryLsi

    End Sub

    ''' <summary>
    ''' Treats the event's iData1 as a camera ID and lets the door combo selection drive the
    ''' refresh.
    ''' </summary>
    Public Sub SetNewEvent(ByRef evnt As ServerEventItem)
        'just trigger a change in the door control
        GotoDoorAlarmCamera(evnt.iData1)

    End Sub
    ''' <summary>
    ''' Selects the first door whose camera matches, which raises SelectedValueChanged and reloads
    ''' video, history and alarms; if no door matches, the selection is left unchanged, and
    ''' exceptions are swallowed.
    ''' </summary>
    Public Sub GotoDoorAlarmCamera(cameraId As Integer)
        Try
            For Each di As DoorItem In cboDoor.Items
                If di.CameraID = cameraId Then
                    cboDoor.SelectedItem = di
                    Exit Sub
                End If
            Next
        Catch ex As Exception

        End Try


    End Sub

#Region " Form Events "

    ''' <summary>
    ''' Order matters here: worker handlers are attached before any history load can start a
    ''' download, and the combo is bound while m_formLoading is still True.
    ''' </summary>
    Private Sub AccessView_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()

        ' Init background worker for photo download
        m_bwPhotos.WorkerReportsProgress = False
        m_bwPhotos.WorkerSupportsCancellation = False

        ' Setup background worker handlers for photo download
        AddHandler m_bwPhotos.DoWork, AddressOf BeginPhotoDownload
        ' RunWorkerCompleted is raised on the thread that started the worker, which is the UI
        ' thread here, so EndPhotoDownload can set controls directly.
        AddHandler m_bwPhotos.RunWorkerCompleted, AddressOf EndPhotoDownload

        ' Layout variable init
        m_lblLive = Me.lblLive

        'create the door combo
        LoadDoorCombo()

        ' Cleared only after binding, so the combo's own change events during LoadDoorCombo were
        ' ignored and the explicit call below does the first render.
        m_formLoading = False

        ' Render first camera for first door
        cboDoorCamera_SelectedValueChanged(Nothing, Nothing)

        Me.cboDoor.Focus()

    End Sub

    ''' <summary>
    ''' Removing the layout from the streaming manager on dispose stops it from decoding into this
    ''' form's controls after they are gone.
    ''' </summary>
    Private Sub AccessView_Disposed(sender As System.Object, e As System.EventArgs) Handles Me.Disposed
        Try
            If IsNothing(m_universalLayout) = False Then

                ' AddRemoveUniveralLayout takes (old, new): passing Nothing as the second argument
                ' only removes, matching the add-only call at the end of LoadVideo.
                DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_universalLayout, Nothing)
                m_universalLayout = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Central refresh path for a door change; ClearForm first disables the timer so no tick runs
    ''' while the data is rebuilt, and the timer is turned back on at the end.
    ''' </summary>
    Private Sub cboDoorCamera_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles cboDoor.SelectedValueChanged
        If m_formLoading = True Then Exit Sub
        ClearForm()

        m_selectedDoor = If(cboDoor.SelectedItem Is Nothing, Nothing, DirectCast(cboDoor.SelectedItem, DoorItem))

        ' Admit is only allowed for a single door, not for the "All Doors" item.
        btnAdmit.Enabled = m_selectedDoor.DoorID <> m_allDoorsId

        LoadVideo()
        LoadHistory()
        LoadAlarms()

        ' Turned back on here because ClearForm turned it off.
        tmrRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Each tick reloads both grids from the server, which clears them and so drops any rows
    ''' removed by the filter dialogs.
    ''' </summary>
    Private Sub tmrRefresh_Tick(sender As System.Object, e As System.EventArgs) Handles tmrRefresh.Tick
        LoadHistory()
        LoadAlarms()
    End Sub

    Private Sub btnReloadHistory_Click(sender As System.Object, e As System.EventArgs) Handles btnReloadHistory.Click
        LoadHistory()
    End Sub

    Private Sub btnAlarmReload_Click(sender As System.Object, e As System.EventArgs) Handles btnAlarmReload.Click
        LoadAlarms()
    End Sub

    ''' <summary>
    ''' The filter dialog reads m_dtHistory to offer choices. On OK the grid is reloaded and then
    ''' pruned in place, so the filter lasts only until the next reload.
    ''' </summary>
    Private Sub btnEntryFilter_Click(sender As System.Object, e As System.EventArgs) Handles btnEntryFilter.Click
        Dim frm As AccessViewFilter = New AccessViewFilter()
        frm.DataSource = m_dtHistory
        frm.FilterDataType = AccessViewFilter.FilterType.Events
        Dim dlgResult As DialogResult = frm.ShowDialog()
        If dlgResult = DialogResult.OK Then
            LoadHistory()
            ' Walks backwards so RemoveAt does not shift rows that have not been visited yet.
            For i As Integer = dgHistory.Rows.Count - 1 To 0 Step -1
                ' "<All>" turns a criterion off; the checks run door, then description (matched
                ' against the full name column), then date range, and the first failed check
                ' removes the row.
                If frm.DoorDevice <> "<All>" AndAlso dgHistory.Rows(i).Cells("clmDoor").Value.ToString <> frm.DoorDevice Then
                    dgHistory.Rows.RemoveAt(i)
                ElseIf frm.EventDescription <> "<All>" AndAlso dgHistory.Rows(i).Cells("clmCust_FullName").Value.ToString <> frm.EventDescription Then
                    dgHistory.Rows.RemoveAt(i)
                ElseIf frm.UseDateRange Then
                    If dgHistory.Rows(i).Cells("clmTime").Value < frm.StartDate Then
                        dgHistory.Rows.RemoveAt(i)
                    ElseIf dgHistory.Rows(i).Cells("clmTime").Value > frm.EndDate Then
                        dgHistory.Rows.RemoveAt(i)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same pruning as the entry filter, applied to the alarm grid, with the description matched
    ''' against the details column.
    ''' </summary>
    Private Sub btnAlarmFilter_Click(sender As System.Object, e As System.EventArgs) Handles btnAlarmFilter.Click
        Dim frm As AccessViewFilter = New AccessViewFilter()
        frm.DataSource = m_dtAlarms
        frm.FilterDataType = AccessViewFilter.FilterType.Alarm
        Dim dlgResult As DialogResult = frm.ShowDialog()
        If dlgResult = DialogResult.OK Then
            LoadAlarms()
            For i As Integer = dgAlarms.Rows.Count - 1 To 0 Step -1
                If frm.DoorDevice <> "<All>" AndAlso dgAlarms.Rows(i).Cells("clmDoorAlarm").Value.ToString <> frm.DoorDevice Then
                    dgAlarms.Rows.RemoveAt(i)
                ElseIf frm.EventDescription <> "<All>" AndAlso dgAlarms.Rows(i).Cells("clmdetails").Value.ToString <> frm.EventDescription Then
                    dgAlarms.Rows.RemoveAt(i)
                ElseIf frm.UseDateRange Then
                    If dgAlarms.Rows(i).Cells("clmAlarmTime").Value < frm.StartDate Then
                        dgAlarms.Rows.RemoveAt(i)
                    ElseIf dgAlarms.Rows(i).Cells("clmAlarmTime").Value > frm.EndDate Then
                        dgAlarms.Rows.RemoveAt(i)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens a playback window for the double-clicked entry: finds the row in m_dtHistory with the
    ''' grid row's LogID, then passes that row's file, camera, start frame and start time, with both
    ''' durations set to 15.
    ''' </summary>
    Private Sub dgHistory_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgHistory.CellDoubleClick

        Dim dr As DataRow = Nothing
        Dim lastIframe As Integer = 0
        Dim logCameraID As Integer = 0
        Dim CaptureTime As Date
        Dim vlogfile As String

        Dim dur As Integer = 15
        Dim postDur As Integer = 15

        ' Uses the first selected row rather than e.RowIndex, so it depends on the grid selecting
        ' the clicked row.
        If dgHistory.SelectedRows.Count < 1 Then Exit Sub
        Dim dgR As DataGridViewRow = dgHistory.SelectedRows(0)
        If dgR Is Nothing Then Exit Sub
        ' Linear search; if the table has no matching LogID, nothing opens.
        For Each row As DataRow In m_dtHistory.Rows
            If CInt(dgR.Cells("clmVideoLogID").Value) = CInt(row.Item("LogID")) Then
                dr = row
                Exit For
            End If
        Next

        If dr Is Nothing Then Exit Sub
        logCameraID = CInt(dr("CameraID"))
        lastIframe = CInt(dr("StartFrame"))
        CaptureTime = CDate(dr("StartTime"))
        vlogfile = CStr(dr("FileName"))

        ' The server handed to the player is the one that owns the logged camera, which may differ
        ' from the selected door's server under "All Doors".
        Dim access As New AccessControlEventVideo(vlogfile, logCameraID, lastIframe, CaptureTime, dur, postDur, MainLayoutControl.GetLsiByCameraID(m_aryLsi, logCameraID))
        access.Show()

    End Sub

    ''' <summary>
    ''' Alarm counterpart of the history double-click, matching on the hidden alarm LogID column
    ''' against m_dtAlarms.
    ''' </summary>
    Private Sub dgAlarms_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAlarms.CellDoubleClick
        Dim dr As DataRow = Nothing
        Dim logCameraID As Integer = 0
        Dim lastIframe As Integer = 0
        Dim CaptureTime As Date
        Dim vlogfile As String
        Dim dur As Integer = 15
        Dim postDur As Integer = 15

        If dgAlarms.SelectedRows.Count < 1 Then Exit Sub
        Dim dgR As DataGridViewRow = dgAlarms.SelectedRows(0)
        If dgR Is Nothing Then Exit Sub
        For Each row As DataRow In m_dtAlarms.Rows
            If CInt(dgR.Cells("clmVideoLogID_Alarm").Value) = CInt(row.Item("LogID")) Then
                dr = row
                Exit For
            End If
        Next

        If dr Is Nothing Then Exit Sub
        logCameraID = CInt(dr("CameraID"))
        lastIframe = CInt(dr("StartFrame"))
        CaptureTime = CDate(dr("StartTime"))
        vlogfile = CStr(dr("FileName"))

        Dim access As New AccessControlEventVideo(vlogfile, logCameraID, lastIframe, CaptureTime, dur, postDur, MainLayoutControl.GetLsiByCameraID(m_aryLsi, logCameraID))
        access.Show()

    End Sub

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#Region " Load Data "

    ''' <summary>
    ''' Builds the combo source with "All Doors" first, followed by the name-sorted doors, so
    ''' binding leaves "All Doors" selected.
    ''' </summary>
    Private Sub LoadDoorCombo()

        m_doorList = New List(Of DoorItem)()

        ' Insert All Doors item
        Dim allDoors As DoorItem = New DoorItem()
        allDoors.DoorID = m_allDoorsId
        allDoors.DoorName = "All Doors"
        allDoors.CameraID = 0
        allDoors.DeviceAddressID = ""
        m_doorList.Add(allDoors)

        For Each di As DoorItem In GetDoors(m_aryLsi)
            m_doorList.Add(di)
        Next

        cboDoor.DisplayMember = "DoorName"
        cboDoor.ValueMember = "DoorID"

        ' Binding raises SelectedValueChanged, which is ignored here because m_formLoading is
        ' still True.
        cboDoor.DataSource = m_doorList

    End Sub

    ''' <summary>
    ''' Gets list of Doors sorted by name.
    ''' </summary>
    ''' <param name="aryLsi"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDoors(aryLsi As ArrayList) As IEnumerable(Of DoorItem)

        ' Collects doors only from servers whose access control exists and is enabled and whose
        ' DoorItems list is present; a Nothing server list gives an empty result.
        Dim listAut As List(Of DoorItem) = New List(Of DoorItem)()

        If (IsNothing(aryLsi) = True) Then Return listAut

        For Each lsi As LocalServerItem In aryLsi
            If IsNothing(lsi.AccessControl) = False AndAlso lsi.AccessControl.Enabled = True Then

                If lsi.DoorItems Is Nothing Then _
                     Continue For

                For Each di As DoorItem In lsi.DoorItems
                    listAut.Add(di)
                Next
            End If
        Next

        ' Returns a deferred LINQ query sorted by DoorName; it is evaluated when LoadDoorCombo
        ' enumerates it.
        Return From x As DoorItem In listAut Order By x.DoorName

    End Function

    Private Sub LoadHistory()
        ' Cleared before the guard, so the grid ends up empty even when no door is selected.
        dgHistory.Rows.Clear()

        Try

            ' Must have a valid selected door object before executing
            If IsNothing(m_selectedDoor) Then Exit Sub
            Dim doorCameraList As List(Of Integer) = New List(Of Integer)()

            ' For "All Doors", gathers each distinct positive camera ID, e.g. door cameras 5, 5, 0
            ' and 7 give [5, 7]; the "All Doors" item itself has camera 0 and is skipped.
            If m_selectedDoor.DoorID = m_allDoorsId Then
                For Each di As DoorItem In m_doorList
                    If di.CameraID > 0 AndAlso Not doorCameraList.Contains(di.CameraID) Then doorCameraList.Add(di.CameraID)
                Next
            Else
                If m_selectedDoor.CameraID > 0 Then doorCameraList.Add(m_selectedDoor.CameraID)
            End If

            Dim dSet As DataSet
            Dim dt As DataTable = Nothing

            For Each doorCameraId As Integer In doorCameraList

                ' One query per camera, sent to that camera's own server; the same call with 4
                ' instead of 3 feeds LoadAlarms.
                dSet = CommandChannelCommands.GetVideoLogInformation(doorCameraId, 3, MainLayoutControl.GetLsiByCameraID(m_aryLsi, doorCameraId), "", "", 0)
                If dSet Is Nothing OrElse dSet.Tables(0) Is Nothing Then
                    Continue For
                Else
                    ' The first returned table is kept as-is and later tables are merged into it,
                    ' so dt is the very table object from the first data set.
                    If dt Is Nothing Then
                        dt = dSet.Tables(0)
                    Else
                        dt.Merge(dSet.Tables(0))
                    End If
                End If

            Next

            ' When no camera returns a table, dt is Nothing, and the Select below throws into the
            ' outer Catch, leaving the grid empty.
            m_dtHistory = dt

            Dim zoneids As String = String.Empty
            Dim users As String() = Nothing
            ' Sorted newest first, so grid row 0 is the latest entry, which fills the text boxes
            ' and picks the photo.
            For Each dr As DataRow In dt.Select("", "StartTime DESC")
                If IsNothing(dr.Item("ZoneIDs")) = True Then _
                     Continue For
                zoneids = dr.Item("ZoneIDs").ToString()
                ' Values are added by position, so their order has to match the grid's column
                ' order: name, door, time, log ID, customer ID, camera ID.
                users = {ParseUserFullName(zoneids), ParseDoorName(zoneids), dr.Item("StartTime").ToString(), dr.Item("LogID").ToString(), ParseCust_ID(zoneids).ToString(), CType(dr.Item("CameraID"), String)}
                Me.dgHistory.Rows.Add(users)
            Next

            ' Tests the table, not the grid, so rows skipped above could still leave the grid
            ' empty; the inner Catch covers that.
            If dt.Rows.Count > 0 Then
                Try
                    Dim dgR As DataGridViewRow = Me.dgHistory.Rows(0)
                    Me.txtEntryTime.Text = CStr(dgR.Cells("clmTime").Value) 'EntryTime"
                    Me.txtName.Text = CStr(dgR.Cells("clmCust_FullName").Value)

                    Me.txtEntryDoor.Text = CStr(dgR.Cells("clmDoor").Value)
                    Dim customerID As String = ""
                    Dim entryCameraID As Integer = CInt(dgR.Cells("clmCameraID").Value)
                    ' A numeric customer ID becomes custKey with an empty customerID, e.g. "123"
                    ' gives key "123|"; anything else gives custKey -1 with the raw text kept,
                    ' e.g. "A7" gives "-1|A7".
                    Dim custKey As Integer
                    Try
                        custKey = CInt(dgR.Cells("clmCust_ID").Value)
                    Catch ex As Exception
                        custKey = -1
                        customerID = CStr(dgR.Cells("clmCust_ID").Value)
                    End Try

                    ' Downloads only when the entrant changed; RunWorkerAsync throws if the worker
                    ' is still busy, and the inner Catch then skips this refresh's request.
                    If m_lastPhotoUserKey <> custKey.ToString() & m_photoKeyDelimiter & customerID Then
                        m_bwPhotos.RunWorkerAsync(New Object() {entryCameraID, custKey.ToString(), customerID})
                    End If
                Catch ex As Exception

                End Try

            Else
                ' Reset Photo Image
                Me.picPerson.Image = Nothing
            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Mirrors LoadHistory with query code 4. Its rows carry event message instead of user name,
    ''' have no camera column, and do not load a photo.
    ''' </summary>
    Private Sub LoadAlarms()

        dgAlarms.Rows.Clear()

        Try

            ' Must have a valid selected door object before executing
            If IsNothing(m_selectedDoor) Then Exit Sub

            Dim doorCameraList As List(Of Integer) = New List(Of Integer)()

            If m_selectedDoor.DoorID = m_allDoorsId Then
                For Each di As DoorItem In m_doorList
                    If di.CameraID > 0 AndAlso Not doorCameraList.Contains(di.CameraID) Then doorCameraList.Add(di.CameraID)
                Next
            Else
                If m_selectedDoor.CameraID > 0 Then doorCameraList.Add(m_selectedDoor.CameraID)
            End If
            Dim dSet As DataSet
            Dim dt As DataTable = Nothing

            For Each doorCameraId As Integer In doorCameraList
                dSet = CommandChannelCommands.GetVideoLogInformation(doorCameraId, 4, MainLayoutControl.GetLsiByCameraID(m_aryLsi, doorCameraId), "", "", 0)
                If dSet Is Nothing OrElse dSet.Tables(0) Is Nothing Then
                    Continue For
                Else
                    If dt Is Nothing Then
                        dt = dSet.Tables(0)
                    Else
                        dt.Merge(dSet.Tables(0))
                    End If
                End If
            Next

            m_dtAlarms = dt

            Dim zoneids As String = String.Empty
            Dim users As String() = Nothing

            For Each dr As DataRow In dt.Select("", "StartTime DESC")
                If IsNothing(dr.Item("ZoneIDs")) = True Then _
                    Continue For
                zoneids = dr.Item("ZoneIDs").ToString()
                ' Five values by position: message, door, time, log ID, customer ID.
                users = {ParseEventMessage(zoneids), ParseDoorName(zoneids), dr.Item("StartTime").ToString(), dr.Item("LogID").ToString(), ParseCust_ID(zoneids).ToString()}
                dgAlarms.Rows.Add(users)
            Next

            If dt.Rows.Count > 0 Then
                Try
                    Dim dgR As DataGridViewRow = Me.dgAlarms.Rows(0)
                    Me.txtAlarmTime.Text = CStr(dgR.Cells("clmAlarmTime").Value)
                    ' Late-bound concatenation gives text of the form "<details> (<door>)" for the
                    ' newest alarm.
                    Me.txtAlarmInfo.Text = dgR.Cells("clmDetails").Value & " (" & dgR.Cells("clmDoorAlarm").Value & ")"
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " Camera Live Video "

    ''' <summary>
    ''' Rebuilds the embedded live view for the selected door. It swaps in a new drawing label,
    ''' unregisters the previous layout, and when the door has a camera registers a new
    ''' single-camera layout.
    ''' </summary>
    Private Sub LoadVideo()

        ' The new label copies the current label's bounds so the video appears in the same place.
        Dim tmplbl As New System.Windows.Forms.Label
        tmplbl.Left = m_lblLive.Left
        tmplbl.Top = m_lblLive.Top
        tmplbl.Width = m_lblLive.Width
        tmplbl.Height = m_lblLive.Height
        tmplbl.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        tmplbl.BackColor = DispLayout.BlankImageColor
        Dim oldLbl As System.Windows.Forms.Label = m_lblLive
        pnlLive.Controls.Remove(m_lblLive)
        pnlLive.Controls.Add(tmplbl)
        m_lblLive = tmplbl

        m_bPauseLive = False
        btnStill.Text = "Pause Live"

        ' The old layout is removed before the old label is disposed below, so the label is gone
        ' only after the streaming manager has been told to drop it.
        If IsNothing(m_universalLayout) = False Then
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_universalLayout, Nothing)
        End If
        oldLbl.Dispose()

        Dim doorCameraID As Integer

        If IsNothing(m_selectedDoor) = False Then
            doorCameraID = m_selectedDoor.CameraID
        End If

        ' Camera 0 covers "All Doors", a door without a camera and no selection; the view stays
        ' blank and the video buttons are disabled.
        If doorCameraID = 0 Then
            btnLive.Enabled = False
            btnStill.Enabled = False
            btnLast30.Enabled = False
            Exit Sub
        End If

        Dim cam As Elvivex.LIB.Camera = MainLayoutControl.GetCameraFromAryLsi(doorCameraID, m_aryLsi)
        If IsNothing(cam) = False Then
            txtCamera.Text = cam.CameraName
        End If

        ' A one-cell grid holding a single camera item on the server that owns the camera;
        ' btnStill relies on there being exactly one server and one camera entry.
        m_universalLayout = New VIUniversalLayout(LAYOUT_GRID._1, False)
        Dim camItem As CameraLayoutItem = New CameraLayoutItem(doorCameraID, 1, False, False, False, False)
        Dim layoutItem As ServerLayoutItem = New ServerLayoutItem(MainLayoutControl.GetLsiByCameraID(m_aryLsi, doorCameraID))
        layoutItem.AddCameraLayout(camItem)
        m_universalLayout.AddServerLayout(layoutItem)


        btnLive.Enabled = True
        btnStill.Enabled = True
        btnLast30.Enabled = True


        ' setthe correct control that will draw on screen
        m_universalLayout.AddContainerControl(tmplbl, "", DispLayout.BlankImageColor, Nothing)
        m_universalLayout.SetWindowSize()

        'This starts the decoding stuff
        DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(Nothing, m_universalLayout)

    End Sub


    ''' <summary>
    ''' Opens a separate live window for the selected door's camera, limited to that camera's
    ''' server, with selectors hidden.
    ''' </summary>
    Private Sub btnLive_Click(sender As System.Object, e As System.EventArgs) Handles btnLive.Click
        Dim lsi As LocalServerItem = MainLayoutControl.GetLsiByCameraID(m_aryLsi, m_selectedDoor.CameraID)
        Dim ary As ArrayList = New ArrayList
        ary.Add(lsi)
        Dim form As LiveWindow = New LiveWindow(ary) With {.UniqueServerID = lsi.Server.UniqueServerID, .CameraID = m_selectedDoor.CameraID}
        form.ShowSelectors = False
        form.Show()

    End Sub

    ''' <summary>
    ''' Pauses or resumes by flipping Pause on the only camera item that LoadVideo put in the
    ''' layout.
    ''' </summary>
    Private Sub btnStill_Click(sender As System.Object, e As System.EventArgs) Handles btnStill.Click
        m_bPauseLive = Not m_bPauseLive
        Dim slayout As ServerLayoutItem = CType(m_universalLayout.ServerLayoutCollection.Values(0), ServerLayoutItem)
        Dim clayout As CameraLayoutItem = CType(slayout.CameraLayoutCollection(0), CameraLayoutItem)
        clayout.Pause = m_bPauseLive
        If m_bPauseLive = True Then
            btnStill.Text = "Resume Live"
        Else
            btnStill.Text = "Pause Live"
        End If

    End Sub

#End Region

#Region " Camera 30 seconds Video "

    ''' <summary>
    ''' Opens the last-30-seconds player for the selected door's camera, with only that camera's
    ''' server in its list.
    ''' </summary>
    Private Sub btnLast30_Click(sender As System.Object, e As System.EventArgs) Handles btnLast30.Click
        Dim lsi As LocalServerItem = MainLayoutControl.GetLsiByCameraID(m_aryLsi, m_selectedDoor.CameraID)
        Dim ary As ArrayList = New ArrayList
        ary.Add(lsi)
        Dim form As Last30SecVideo = New Last30SecVideo(ary) With {.UniqueServerID = lsi.Server.UniqueServerID,
                                                                                .CameraID = m_selectedDoor.CameraID}

        form.Show()

    End Sub

#End Region

#Region " Face Photos "

    ''' <summary>
    ''' Runs on the worker thread with arguments {camera ID, custKey text, customer ID}; it records
    ''' the key first so overlapping history reloads see it, then blocks on Invoke to clear the
    ''' picture and show progress.
    ''' </summary>
    Private Sub BeginPhotoDownload(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs)
        m_lastPhotoUserKey = e.Argument(1).ToString() & m_photoKeyDelimiter & e.Argument(2).ToString()
        Me.Invoke(New MethodInvoker(Sub()
                                        picPerson.Image = Nothing
                                        ProgressBar1.Visible = True
                                        ProgressBar1.BringToFront()
                                    End Sub))
        Try
            ' Any failure leaves e.Result as Nothing, which clears the picture in
            ' EndPhotoDownload.
            e.Result = GetUserPhoto(MainLayoutControl.GetLsiByCameraID(m_aryLsi, CInt(e.Argument(0))), CInt(e.Argument(1)), CStr(e.Argument(2)))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread; a Nothing result clears the picture.
    ''' </summary>
    Private Sub EndPhotoDownload(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        picPerson.Image = CType(e.Result, Image)
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Gets user photo from selected door access control system
    ''' </summary>
    ''' <param name="iCustID"></param>
    ''' <param name="strCustomerID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetUserPhoto(doorLsi As LocalServerItem, iCustID As Integer, strCustomerID As String) As Image
        ' Called from the worker thread. It serves the cache first, fetches from the door's server
        ' only when there is a usable ID (custKey > 0 or non-empty text), and falls back to the
        ' NoPhoto image, e.g. key "-1|" never queries the server.
        Dim cachedPhotoKey As String = iCustID.ToString() & m_photoKeyDelimiter & strCustomerID
        Dim dataPhoto As Byte() = Nothing

        Try

            If m_cachedPhotos.ContainsKey(cachedPhotoKey) Then
                dataPhoto = m_cachedPhotos(cachedPhotoKey)
            ElseIf iCustID > 0 Or strCustomerID <> "" Then
                dataPhoto = CommandChannelCommands.GetAccessControlCustomerPhoto(iCustID, doorLsi, strCustomerID)

                If Not dataPhoto Is Nothing Then
                    m_cachedPhotos.Add(cachedPhotoKey, dataPhoto)
                End If
            End If

            If dataPhoto Is Nothing Then
                Return ImageManagement.GetImage(ImageManagement.ImageContainer.NoPhoto)
            End If

            ' The stream is left open because a Bitmap built from a stream needs that stream for
            ' the image's lifetime.
            Dim ms As MemoryStream = New MemoryStream(dataPhoto)
            Return New Bitmap(ms)
        Catch ex As Exception
            Return ImageManagement.GetImage(ImageManagement.ImageContainer.NoPhoto)
        End Try

    End Function

#End Region

#Region " Door buttons "

    ''' <summary>
    ''' Every door button follows this pattern: require a selection, then send one DoorState to
    ''' PerformDoorAction.
    ''' </summary>
    Private Sub btnAdmit_Click(sender As System.Object, e As System.EventArgs) Handles btnAdmit.Click

        If cboDoor.SelectedItem Is Nothing Then _
            Exit Sub

        PerformDoorAction(DirectCast(cboDoor.SelectedItem, DoorItem), DoorState.SetAdmit)

    End Sub

    Private Sub btnSchedule_Click(sender As System.Object, e As System.EventArgs) Handles btnSchedule.Click

        If cboDoor.SelectedItem Is Nothing Then _
            Exit Sub

        PerformDoorAction(DirectCast(cboDoor.SelectedItem, DoorItem), DoorState.SetSchedule)

    End Sub

    Private Sub btnUnlock_Click(sender As System.Object, e As System.EventArgs) Handles btnUnlock.Click

        If cboDoor.SelectedItem Is Nothing Then _
            Exit Sub

        PerformDoorAction(DirectCast(cboDoor.SelectedItem, DoorItem), DoorState.SetUnlock)

    End Sub

    Private Sub btnLock_Click(sender As System.Object, e As System.EventArgs) Handles btnLock.Click

        If cboDoor.SelectedItem Is Nothing Then _
             Exit Sub

        PerformDoorAction(DirectCast(cboDoor.SelectedItem, DoorItem), DoorState.SetLock)

    End Sub

    Private Sub btnLockdown_Click(sender As System.Object, e As System.EventArgs) Handles btnLockdown.Click

        If cboDoor.SelectedItem Is Nothing Then _
            Exit Sub

        PerformDoorAction(DirectCast(cboDoor.SelectedItem, DoorItem), DoorState.SetLockdown)

    End Sub

    ''' <summary>
    ''' "All Doors" sends the action to each server with enabled access control and a door list,
    ''' using door ID 0, address "0" and the "All Doors" item's DoorType. A single door goes to the
    ''' server that lists it, with an address chosen by that server's access control type.
    ''' </summary>
    Private Sub PerformDoorAction(di As DoorItem, doorAction As DoorState)

        If IsNothing(m_selectedDoor) Then Exit Sub

        If m_selectedDoor.DoorID = m_allDoorsId Then
            For Each lsi As LocalServerItem In m_aryLsi
                If IsNothing(lsi.AccessControl) = False AndAlso lsi.AccessControl.Enabled = True Then
                    If lsi.DoorItems Is Nothing Then _
                         Continue For
                    CommandChannelCommands.SetDoorState(0, "0", doorAction, di.DoorType, lsi)
                End If
            Next
        Else
            ' GetLsiByDoorID returns Nothing when no server lists this door ID.
            Dim curLsi As LocalServerItem = GetLsiByDoorID(di.DoorID)
            Dim deviceAddressID As String = GetDeviceAddressIdForDoorControl(curLsi, di)
            CommandChannelCommands.SetDoorState(di.DoorID, deviceAddressID, doorAction, di.DoorType, curLsi)
        End If

    End Sub

#End Region

#Region " Support Functions "

    ''' <summary>
    ''' Returns the first server whose door list has a door with this ID; if several servers list
    ''' the same ID, the earliest in m_aryLsi wins.
    ''' </summary>
    Private Function GetLsiByDoorID(doorId As Integer) As LocalServerItem
        For Each lsi As LocalServerItem In m_aryLsi
            If IsNothing(lsi.DoorItems) = False AndAlso IsNothing(lsi.DoorItems.Find(Function(d As DoorItem) d.DoorID = doorId)) = False Then Return lsi
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Leaves the photo and the video alone; LoadVideo and the photo download handle those.
    ''' </summary>
    Private Sub ClearForm()
        tmrRefresh.Enabled = False
        txtCamera.Text = ""
        txtName.Text = ""
        txtEntryDoor.Text = ""
        txtEntryTime.Text = ""
        txtAlarmInfo.Text = ""
        txtAlarmTime.Text = ""
        dgHistory.Rows.Clear()
        dgAlarms.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Each Parse helper builds a new AccessControlEventData from the ZoneIDs text, so each grid
    ''' row parses the same string several times.
    ''' </summary>
    Private Function ParseEventMessage(strIn As String) As String
        Dim AccessControlEventData As Elvivex.LIB.AccessControlEventData = New Elvivex.LIB.AccessControlEventData(strIn)
        Return AccessControlEventData.EventMessage
    End Function
    Private Function ParseDoorName(strIn As String) As String
        Dim AccessControlEventData As Elvivex.LIB.AccessControlEventData = New Elvivex.LIB.AccessControlEventData(strIn)
        Return AccessControlEventData.DoorName
    End Function
    Private Function ParseCust_ID(strIn As String) As String
        Dim AccessControlEventData As Elvivex.LIB.AccessControlEventData = New Elvivex.LIB.AccessControlEventData(strIn)
        Return AccessControlEventData.UserId
    End Function
    Private Function ParseUserFullName(strIn As String) As String
        Dim AccessControlEventData As Elvivex.LIB.AccessControlEventData = New Elvivex.LIB.AccessControlEventData(strIn)
        Return AccessControlEventData.UserName
    End Function
    ''' <summary>
    ''' For the AccessLibrary type the door name serves as the device address; every other type uses
    ''' DeviceAddressID.
    ''' </summary>
    Private Function GetDeviceAddressIdForDoorControl(lsi As LocalServerItem, di As DoorItem) As String
        Dim [cType] As ACCESSCONTROLTYPE = lsi.AccessControl.Type

        Return If([cType] = ACCESSCONTROLTYPE.AccessLibrary, di.DoorName, di.DeviceAddressID)
    End Function

#End Region

End Class
