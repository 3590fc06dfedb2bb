' Provides the camera recording settings tab, which edits recording mode, frame rate and its time
' unit, capture and recording quality, resolution, audio, motion buffers, file and capture format
' and VCA. LoadCamera or the form's Load event fills the combo boxes and then copies the camera's
' fields into the controls. While that happens, m_bLoaded stays False so the change handlers do
' not enable Apply. GetCameraChanges copies the controls back into a camera object, and
' SaveCameraInfo runs it before sending the camera to the server. Every edit funnels into
' SomethingChanged, which enables the button passed to SetApplyButton and raises the flag read by
' IsTabChanged.
#Region "Video Source Wizard Tabs"
Partial Public Class RecordTab
    Implements TabSetupInterface
    ''' <summary>
    ''' Combo item pairing a recording type code with its display text; ToString supplies the text
    ''' the combo box shows.
    ''' </summary>
    Private Class MyComboBoxData
        Public iType As Elvivex.LIB.VITypes.RecordingType
        Public strType As String

        Overrides Function ToString() As String
            Return strType
        End Function
    End Class

    ''' <summary>
    ''' Combo item pairing a file format value with its display name.
    ''' </summary>
    Private Class FileFormatItem
        Public iType As Elvivex.LIB.VITypes.FileFormat
        Public Name As String

        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class
    ''' <summary>
    ''' Combo item pairing a FourCC capture format with the description text shown for it.
    ''' </summary>
    Private Class CaptureFormatItem
        Public iType As Elvivex.LIB.MediaShare.FourCCValue
        Public strName As String

        Public Overrides Function ToString() As String
            Return strName
        End Function
    End Class

    'local id
    Private m_iCameraID As Integer

    'hack to keep things from firing at load
    Private m_bLoaded As Boolean = False

    'apply button reference
    Dim m_btnApply As Button

    'local camera object
    Dim m_cCamera As Elvivex.LIB.Camera

    'connection server
    Dim m_lsi As LocalServerItem

    'lame storage calc
    Private Const Storage_Y_Basic As Int32 = 117
    Private Const Storage_y_Advanced As Int32 = 193

    ''' <summary>
    ''' Set once the user edits anything after loading; reported by IsTabChanged.
    ''' </summary>
    Private m_bChanged As Boolean = False

    ''' <summary>
    ''' Keyword looked up in the help file's keyword index by ProcessHelp.
    ''' </summary>
    Private Const TAB_HELP As String = "Record Tab"

    ''' <summary>
    ''' Stores the server connection, hooks F1 help and fills the fixed lists. For these lists the
    ''' SelectedIndex itself is the value stored on the camera, so the order of the Add calls is
    ''' part of the stored format.
    ''' </summary>
    Public Sub New(ByVal lsi As LocalServerItem)

        ' This call is required by the designer.
        InitializeComponent()

        m_lsi = lsi
        AddHandler Me.HelpRequested, AddressOf ProcessHelp

        ' Six entries, so indices 0 to 5, where 0 defers to the camera; the index is written
        ' directly to CaptureQuality and RecordingQuality.
        cboQuality.Items.Add(My.Resources.UseCameraSetting)
        cboQuality.Items.Add(My.Resources.Lowest)
        cboQuality.Items.Add(My.Resources.Low)
        cboQuality.Items.Add(My.Resources.Normal)
        cboQuality.Items.Add(My.Resources.High)
        cboQuality.Items.Add(My.Resources.Highest)

        cboRecQuality.Items.Add(My.Resources.UseCameraSetting)
        cboRecQuality.Items.Add(My.Resources.Lowest)
        cboRecQuality.Items.Add(My.Resources.Low)
        cboRecQuality.Items.Add(My.Resources.Normal)
        cboRecQuality.Items.Add(My.Resources.High)
        cboRecQuality.Items.Add(My.Resources.Highest)

        ' Five entries with no Lowest, so indices 0 to 4; LoadCameraInfo clamps CaptureResolution
        ' to this range.
        cboResolution.Items.Add(My.Resources.UseCameraSetting)
        cboResolution.Items.Add(My.Resources.Low)
        cboResolution.Items.Add(My.Resources.Normal)
        cboResolution.Items.Add(My.Resources.High)
        cboResolution.Items.Add(My.Resources.Highest)

        ' Order must match the Select Case in GetCameraChanges: 0 per second, 1 per minute, 2 per
        ' hour, 3 per day.
        cboRecTime.Items.Add(My.Resources.Second)
        cboRecTime.Items.Add(My.Resources.Minute)
        cboRecTime.Items.Add(My.Resources.Hour)
        cboRecTime.Items.Add(My.Resources.Day)
    End Sub

#Region "TabSetupInterface"
    Public Function GetName() As String Implements TabSetupInterface.GetName
        Return My.Resources.TaskManager_Action_Record
    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements TabSetupInterface.GetSetupForm
        Return Me
    End Function
    ''' <summary>
    ''' LoadCameraInfo overwrites this from the camera; a negative value makes loading disable the
    ''' editing controls.
    ''' </summary>
    Public Property NewCameraID() As Integer
        Set(ByVal value As Integer)
            m_iCameraID = value
        End Set
        Get
            Return m_iCameraID
        End Get
    End Property

    Public Property Camera() As Elvivex.LIB.Camera
        Set(ByVal value As Elvivex.LIB.Camera)
            m_cCamera = value
        End Set
        Get
            Return m_cCamera
        End Get
    End Property

    ''' <summary>
    ''' Pushes the control values into the held camera first, so the saved object reflects the
    ''' current edits.
    ''' </summary>
    Public Function SaveCameraInfo() As Boolean Implements TabSetupInterface.SaveCameraInfo
        GetCameraChanges(m_cCamera)
        CommandChannelCommands.SaveCameraToSystem(m_cCamera, m_lsi)
    End Function

    ''' <summary>
    ''' Lists are built before LoadCameraInfo because it selects among existing combo items.
    ''' m_bLoaded is cleared during population so the programmatic selections do not mark the tab
    ''' changed.
    ''' </summary>
    Private Sub RecordTab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        m_bLoaded = False
        LoadRecordTypes()
        LoadFileFormat()
        LoadCameraInfo()
        ' A negative ID is treated as no usable camera, so editing is disabled.
        If m_iCameraID < 0 Then
            SetEnabled(False)
        Else
            SetEnabled(True)
        End If
        ' Runs after SetEnabled so per-camera capability limits override the general enable.
        SetSpecialFields()
        SetVisibilityForFPS()
        m_bLoaded = True
    End Sub
    ''' <summary>
    ''' Copies camera fields into the controls, clamping values the controls cannot hold; does
    ''' nothing when no camera is set.
    ''' </summary>
    Private Sub LoadCameraInfo()
        'dont doit
        If m_cCamera Is Nothing Then
            Exit Sub
        End If
        With m_cCamera
            Me.m_iCameraID = .CameraID
            txtCameraID.Text = .CameraID
            ' Rebuilds both format lists, resetting the file format to index 0 before the stored
            ' format is selected below.
            LoadFileFormat()
            ' A stored type of 1 (off) for a camera that has a schedule is shown as Schedule (code
            ' 4). GetCameraChanges maps 4 back to 1, so schedule mode is stored as off plus an
            ' existing schedule.
            If .RecordingType = 1 And CameraSchedule.IsScheduleCamera(m_lsi, .CameraID) Then
                Dim cmbData As MyComboBoxData
                For Each cmbData In cboRecordingType.Items
                    If cmbData.iType = 4 Then
                        cboRecordingType.SelectedItem = cmbData
                    End If
                Next
            Else
                Dim iType As MyComboBoxData
                For Each iType In cboRecordingType.Items
                    If iType.iType = .RecordingType Then
                        cboRecordingType.SelectedItem = iType
                        Exit For
                    End If
                Next
            End If

            ' Audio controls are hidden only when the camera type is known and reports no audio;
            ' an unknown type shows them.
            If Not m_cCamera.IPCType Is Nothing AndAlso Not m_cCamera.IPCType.isAudio Then
                Me.chkCapAudio.Visible = False
                Me.chkRecordAudio.Visible = False
                Me.lblAudio.Visible = False
            Else
                Me.chkCapAudio.Visible = True
                Me.chkRecordAudio.Visible = True
                Me.lblAudio.Visible = True

            End If
            Me.chkCapAudio.Checked = .CaptureAudio
            Me.chkRecordAudio.Checked = .RecordAudio
            ' RecordingQuality must lie in 0 to 5, the list's index range, since it is used
            ' directly as the index.
            Me.cboRecQuality.SelectedIndex = .RecordingQuality

            ' Shows the rate per the smallest unit that gives at least 1. For example, 0.5 fps
            ' gives 30 per minute. 0.001 fps gives 0.06 per minute, which is below 1, so it
            ' becomes 3.6 per hour, rounded to 4 per hour. Zero or negative rates fall back to 5
            ' per second.
            If .RecordingFrameRate >= 1 Then
                Me.numRecFps.Value = .RecordingFrameRate
                Me.cboRecTime.SelectedIndex = 0
            ElseIf .RecordingFrameRate * 60 >= 1 Then
                Me.numRecFps.Value = CInt(Math.Round(.RecordingFrameRate * 60))
                Me.cboRecTime.SelectedIndex = 1
            ElseIf .RecordingFrameRate * 3600 >= 1 Then
                Me.numRecFps.Value = CInt(Math.Round(.RecordingFrameRate * 3600))
                Me.cboRecTime.SelectedIndex = 2
            ElseIf .RecordingFrameRate * 3600 * 24 >= 1 Then
                Me.numRecFps.Value = CInt(Math.Round(.RecordingFrameRate * 3600 * 24))
                Me.cboRecTime.SelectedIndex = 3
            Else
                Me.numRecFps.Value = 5
                Me.cboRecTime.SelectedIndex = 0
            End If

            Me.chkRecMotionAlways.Checked = .DoMotionAlways
            ' Clamped to 0 to 4, the resolution list's range, and the clamped value is written
            ' back to the camera object.
            If .CaptureResolution < 0 Then
                .CaptureResolution = 0
            End If
            If .CaptureResolution > 4 Then
                .CaptureResolution = 4
            End If
            Me.cboResolution.SelectedIndex = .CaptureResolution

            ' CaptureQuality is not clamped, so it must already be 0 to 5.
            Me.cboQuality.SelectedIndex = .CaptureQuality

            ' Pre- and post-motion seconds are clamped because setting a NumericUpDown Value
            ' outside Minimum..Maximum throws.
            If Me.numRecPreMotion.Minimum > .PreMotionSeconds Then
                Me.numRecPreMotion.Value = Me.numRecPreMotion.Minimum
            ElseIf Me.numRecPreMotion.Maximum < .PreMotionSeconds Then
                Me.numRecPreMotion.Value = Me.numRecPreMotion.Maximum
            Else
                Me.numRecPreMotion.Value = .PreMotionSeconds
            End If


            If Me.numRecPostMotion.Minimum > .PostMotionSeconds Then
                Me.numRecPostMotion.Value = Me.numRecPostMotion.Minimum
            ElseIf Me.numRecPostMotion.Maximum < .PostMotionSeconds Then
                Me.numRecPostMotion.Value = Me.numRecPostMotion.Maximum
            Else
                Me.numRecPostMotion.Value = .PostMotionSeconds
            End If
            Me.chkWatermark.Checked = .Watermark

            ' A rate below 1 means no separate always-record rate. A larger rate is capped at the
            ' control's maximum, and the cap is written back to the camera.
            If .NoMotionRecordingFrameRate < 1 Then
                Me.chkCaptureRate.Checked = False
            Else
                Me.chkCaptureRate.Checked = True
                If .NoMotionRecordingFrameRate > numAlwaysFPS.Maximum Then
                    .NoMotionRecordingFrameRate = numAlwaysFPS.Maximum
                End If
                Me.numAlwaysFPS.Value = .NoMotionRecordingFrameRate
            End If
            ' Selects the matching format item. The transcoding box then mirrors whether index 1
            ' (Wmv, smallest size) is chosen. Finally the format's numeric value is also applied
            ' as an index when it is within the list.
            For Each formatitem As FileFormatItem In cboFileFormat.Items
                If formatitem.iType = m_cCamera.RecordingFileFormat Then
                    cboFileFormat.SelectedItem = formatitem
                    Exit For
                End If
            Next
            If cboFileFormat.SelectedIndex = 1 Then
                chkEnableTranscoding.Checked = True
            Else
                chkEnableTranscoding.Checked = False
            End If
            If .RecordingFileFormat < cboFileFormat.Items.Count Then
                cboFileFormat.SelectedIndex = .RecordingFileFormat
            End If


            ' VCA is offered only for camera types reporting it; otherwise the box is hidden and
            ' unchecked, so GetCameraChanges writes 0.
            If Not Camera.IPCType Is Nothing AndAlso Camera.IPCType.isVCA Then
                Me.chkEnableVCA.Visible = True
                If .EnableVCA = 0 Then
                    Me.chkEnableVCA.Checked = False
                Else
                    Me.chkEnableVCA.Checked = True

                End If
            Else
                Me.chkEnableVCA.Visible = False
                Me.chkEnableVCA.Checked = False
            End If
            ' Refreshes the always-FPS controls now that chkCaptureRate has its loaded state.
            SetVisibilityForFPS()
        End With
    End Sub
    Sub SetApplyButton(ByRef btnApply As Button) Implements TabSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub
    ''' <summary>
    ''' Shared change handler; ignored until an Apply button is supplied and while loading is in
    ''' progress.
    ''' </summary>
    Private Sub SomethingChanged(sender As Object, e As EventArgs) Handles cboRecQuality.SelectedIndexChanged, cboResolution.SelectedIndexChanged, cboRecTime.SelectedIndexChanged, numRecPreMotion.ValueChanged, numRecPostMotion.ValueChanged, cboCaptureFormat.SelectedIndexChanged, cboFileFormat.SelectedIndexChanged, cboQuality.SelectedIndexChanged, chkEnableTranscoding.CheckedChanged, chkEnableVCA.CheckedChanged, numAlwaysFPS.ValueChanged, chkRecMotionAlways.CheckedChanged, chkWatermark.CheckedChanged

        If m_btnApply Is Nothing Then Exit Sub
        If m_bLoaded = False Then Exit Sub
        m_btnApply.Enabled = True
        m_bChanged = True
    End Sub
    ''' <summary>
    ''' Marks the change and warns of a service restart only when the user turns capture audio on
    ''' after loading.
    ''' </summary>
    Private Sub chkEnableAudio(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCapAudio.CheckedChanged
        If m_bLoaded = False Then Exit Sub
        SomethingChanged(Nothing, Nothing)
        If chkCapAudio.Checked = True Then
            MessageBox.Show(My.Resources.WarningServiceRestart, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Forwards keystrokes so typing in the box marks the tab changed before the typed value is
    ''' committed.
    ''' </summary>
    Private Sub numRecFps_KeyPress(sender As Object, e As KeyPressEventArgs) Handles numRecFps.KeyPress
        numRecFps_ValueChanged(Nothing, Nothing)
    End Sub
    Private Sub numRecFps_ValueChanged(sender As Object, e As EventArgs) Handles numRecFps.ValueChanged
        SomethingChanged(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Recording audio needs captured audio, so checking record also checks capture, which can
    ''' raise the restart warning in chkEnableAudio.
    ''' </summary>
    Private Sub chkRecordAudio_Checked(sender As Object, e As EventArgs) Handles chkRecordAudio.CheckedChanged
        If chkRecordAudio.Checked Then
            chkCapAudio.Checked = True
        End If
        SomethingChanged(Nothing, Nothing)
    End Sub
    Private Sub SetEnabled(ByVal bIn As Boolean)
        cboFileFormat.Enabled = bIn
        cboRecordingType.Enabled = bIn
        btnConfig.Enabled = bIn
        cboRecTime.Enabled = bIn
        cboResolution.Enabled = bIn
        chkRecordAudio.Enabled = bIn
        chkCapAudio.Enabled = bIn
        cboQuality.Enabled = bIn
        numRecFps.Enabled = bIn
        numRecPreMotion.Enabled = bIn
        numRecPostMotion.Enabled = bIn
    End Sub

    ''' <summary>
    ''' Only disables the quality and resolution boxes for camera types that cannot set compression
    ''' or resolution; re-enabling relies on SetEnabled having run first.
    ''' </summary>
    Private Sub SetSpecialFields()
        If Not m_cCamera Is Nothing AndAlso Not m_cCamera.IPCType Is Nothing Then
            If m_cCamera.IPCType.IsSetCompression = False Then
                Me.cboQuality.Enabled = False
            End If


            If m_cCamera.IPCType.IsSetResolution = False Then
                Me.cboResolution.Enabled = False
            End If

        End If

    End Sub

    Public Sub InitializeTab(ByVal strDefaultDir As String)

    End Sub

    ''' <summary>
    ''' Reloads the controls for another camera without rebuilding the recording type list, so
    ''' LoadRecordTypes must already have run. The lsi argument is not stored, so the connection
    ''' from the constructor stays in use.
    ''' </summary>
    Public Sub LoadCamera(ByRef cCamera As Elvivex.LIB.Camera, ByRef lsi As LocalServerItem) Implements TabSetupInterface.LoadCamera
        m_cCamera = cCamera
        m_bLoaded = False
        LoadCameraInfo()
        If m_iCameraID < 0 Then
            SetEnabled(False)
        Else
            SetEnabled(True)
        End If
        SetSpecialFields()
        m_bLoaded = True
    End Sub
#End Region
    ''' <summary>
    ''' Fills the capture format list from the camera type's available formats, or hides it when no
    ''' formats are known. Then rebuilds the two-entry file format list.
    ''' </summary>
    Private Sub LoadFileFormat()
        Dim bFound As Boolean = False

        'capture format
        If m_cCamera Is Nothing OrElse m_cCamera.IPCType Is Nothing OrElse m_cCamera.IPCType.AvailableVideoFormat Is Nothing Then
            Me.lblCapture.Visible = False
            cboCaptureFormat.Visible = False
        Else
            lblCapture.Visible = True
            cboCaptureFormat.Visible = True
            ' Each Integer in the array is treated as a FourCC value and shown by its description
            ' attribute.
            Dim fSampleVideoFormat() As Integer
            fSampleVideoFormat = m_cCamera.IPCType.AvailableVideoFormat

            cboCaptureFormat.Items.Clear()
            Dim iVidFormat As Elvivex.LIB.MediaShare.FourCCValue
            For Each iVidFormat In fSampleVideoFormat
                Dim vfi As New CaptureFormatItem
                vfi.iType = iVidFormat
                Dim iLoc As Elvivex.LIB.MediaShare.FourCCValue
                iLoc = iVidFormat
                vfi.strName = Elvivex.LIB.DescriptionAttribute.Get(iLoc)
                cboCaptureFormat.Items.Add(vfi)
            Next
            ' Selects the camera's current streaming mode, or the first entry when it is not in
            ' the list.
            Dim vfiTemp As CaptureFormatItem
            For Each vfiTemp In cboCaptureFormat.Items
                If vfiTemp.iType = m_cCamera.CameraVideoStreamingMode Then
                    cboCaptureFormat.SelectedItem = vfiTemp
                    bFound = True
                    Exit For
                End If
            Next
            If cboCaptureFormat.Items.Count > 0 And Not bFound Then
                cboCaptureFormat.SelectedIndex = 0
            End If
        End If

        ' File format entries are fixed in the order MaxSpeed, Wmv; index 1 is what LoadCameraInfo
        ' treats as transcoding on.
        cboFileFormat.Items.Clear()
        Dim item As New FileFormatItem
        item.iType = Elvivex.LIB.VITypes.FileFormat.MaxSpeed
        item.Name = My.Resources.MaximumSpeed
        cboFileFormat.Items.Add(item)
        item = New FileFormatItem
        item.iType = Elvivex.LIB.VITypes.FileFormat.Wmv
        item.Name = My.Resources.SmallestSize
        cboFileFormat.Items.Add(item)
        cboFileFormat.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Codes 1 off, 2 always, 3 motion, 4 schedule, each at index code minus 1.
    ''' cboRecordingType_SelectedIndexChanged tests index 2 for motion and index 3 for schedule.
    ''' </summary>
    Public Sub LoadRecordTypes()
        cboRecordingType.Items.Clear()
        Dim iItem As New MyComboBoxData
        iItem.iType = 1
        iItem.strType = My.Resources.TaskManager_RecordOff
        cboRecordingType.Items.Add(iItem)
        iItem = New MyComboBoxData
        iItem.iType = 2
        iItem.strType = My.Resources.TaskManager_RecordAlways
        cboRecordingType.Items.Add(iItem)
        iItem = New MyComboBoxData
        iItem.iType = 3
        iItem.strType = My.Resources.TaskManager_RecordMotion
        cboRecordingType.Items.Add(iItem)
        iItem = New MyComboBoxData
        iItem.iType = 4
        iItem.strType = My.Resources.TaskManager_Schedule
        cboRecordingType.Items.Add(iItem)
    End Sub


    ''' <summary>
    ''' Reveals the advanced and motion buffer groups; the button hides itself, so this is one-way.
    ''' </summary>
    Private Sub btnAdvanced_Click(sender As Object, e As EventArgs) Handles btnAdvanced.Click


        Me.grpAdvanced.Visible = True
        Me.btnAdvanced.Visible = False
        Me.grpMotionBuffers.Visible = True

        SetVisibilityForFPS()


    End Sub

    ''' <summary>
    ''' Reverses the conversions in LoadCameraInfo; for example, 30 per minute becomes 30 / 60 = 0.5
    ''' fps. With no time unit selected, RecordingFrameRate is left unchanged. A recording type must
    ''' be selected, because Items(-1) throws.
    ''' </summary>
    Public Sub GetCameraChanges(ByRef cCamera As Elvivex.LIB.Camera) Implements TabSetupInterface.GetCameraChanges

        With cCamera
            Select Case Me.cboRecTime.SelectedIndex
                Case 0
                    .RecordingFrameRate = numRecFps.Value
                Case 1
                    .RecordingFrameRate = CDbl(numRecFps.Value) / 60
                Case 2
                    .RecordingFrameRate = CDbl(numRecFps.Value) / 3600
                Case 3
                    .RecordingFrameRate = CDbl(numRecFps.Value) / 86400
            End Select
            If CType(Me.cboRecordingType.Items(Me.cboRecordingType.SelectedIndex), MyComboBoxData).iType = 4 Then
                .RecordingType = 1
            Else
                .RecordingType = CType(Me.cboRecordingType.Items(Me.cboRecordingType.SelectedIndex), MyComboBoxData).iType

            End If
            .DoMotionAlways = Me.chkRecMotionAlways.Checked
            .PreMotionSeconds = Me.numRecPreMotion.Value
            .PostMotionSeconds = Me.numRecPostMotion.Value
            .RecordAudio = Me.chkRecordAudio.Checked
            .CaptureAudio = Me.chkCapAudio.Checked
            .CaptureResolution = Me.cboResolution.SelectedIndex
            .UseCaptureFPSWithMotion = Me.chkCaptureRate.Checked
            If Me.chkCaptureRate.Checked Then
                .NoMotionRecordingFrameRate = Me.numAlwaysFPS.Value
            Else
                .NoMotionRecordingFrameRate = 0
            End If
            ' CInt rounds to the nearest integer with ties to even, so 2.5 fps gives 2 and 0.5 fps
            ' gives 0.
            .CaptureFrameRate = CInt(.RecordingFrameRate)
            .CaptureQuality = Me.cboQuality.SelectedIndex
            .RecordingQuality = Me.cboRecQuality.SelectedIndex
            .Watermark = Me.chkWatermark.Checked

            ' The stored file format follows the transcoding checkbox, not the file format combo
            ' selection.
            If Me.chkEnableTranscoding.Checked = True Then
                cCamera.RecordingFileFormat = Elvivex.LIB.VITypes.FileFormat.Wmv
            Else
                cCamera.RecordingFileFormat = Elvivex.LIB.VITypes.FileFormat.MaxSpeed
            End If
            ' The capture format is written only when the list has a selection, which requires it
            ' to have been filled.
            If cboCaptureFormat.SelectedIndex >= 0 Then
                cCamera.CameraVideoStreamingMode = CType(cboCaptureFormat.SelectedItem, CaptureFormatItem).iType
            End If

            If Me.chkEnableVCA.Checked = True Then
                .EnableVCA = 1
            Else
                .EnableVCA = 0
            End If
        End With
    End Sub

    Public Function IsTabChanged() As Boolean Implements TabSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    Public Function GetCameraID() As Integer Implements TabSetupInterface.GetCameraID
        Return m_cCamera.CameraID
    End Function

    ''' <summary>
    ''' Schedule (index 3) shows the schedule button. The capture-rate option is enabled only for
    ''' motion (index 2); otherwise it is unchecked and disabled.
    ''' </summary>
    Private Sub cboRecordingType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRecordingType.SelectedIndexChanged
        If cboRecordingType.SelectedIndex = 3 Then
            btnConfig.Visible = True

        Else
            btnConfig.Visible = False
        End If

        If cboRecordingType.SelectedIndex = 2 Then
            chkCaptureRate.Enabled = True
        Else
            chkCaptureRate.Checked = False
            chkCaptureRate.Enabled = False
        End If
        ' After loading, choosing motion is refused when the server filter says motion comes from
        ' the camera and the camera type has no motion detection. The selection reverts to always
        ' (index 1), which re-enters this handler with that index.
        If m_bLoaded = True AndAlso
           cboRecordingType.SelectedIndex = 2 AndAlso
           Not m_lsi Is Nothing AndAlso
           Not m_lsi.Server Is Nothing Then
            Dim menu As New Elvivex.LIB.ServerFilter(m_lsi.Server.ServerFilter)
            If Not m_cCamera.IPCType Is Nothing AndAlso
               menu.GetServerFilter(Elvivex.LIB.ServerFilter.ServerFilterBool.Motion_Via_Camera) AndAlso
               Not m_cCamera.IPCType.isMD Then
                MessageBox.Show(My.Resources.WarningNoCameraSideMD, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cboRecordingType.SelectedIndex = 1
            End If
        End If


        SomethingChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the schedule editor for this camera; LoadCameraInfo later reads whether a schedule
    ''' exists through CameraSchedule.IsScheduleCamera.
    ''' </summary>
    Private Sub btnConfig_Click(sender As Object, e As EventArgs) Handles btnConfig.Click
        Dim schedule As New CameraSchedule(m_lsi, m_iCameraID)

        If schedule.ShowDialog = Windows.Forms.DialogResult.OK Then


        End If

    End Sub
    Public Sub ProcessHelp(ByVal sender As Object, ByVal helpArgs As HelpEventArgs)
        Dim strHlp As String
        strHlp = My.Resources.HelpFileName
        Dim nav As HelpNavigator = HelpNavigator.KeywordIndex
        Help.ShowHelp(Me, strHlp, nav, TAB_HELP)
    End Sub

    ''' <summary>
    ''' One-way reveal of the transcoding group.
    ''' </summary>
    Private Sub btnShowTranscode_Click(sender As Object, e As EventArgs) Handles btnShowTranscode.Click
        Me.btnShowTranscode.Visible = False
        Me.grpTranscode.Visible = True
    End Sub

    ''' <summary>
    ''' The always-record FPS controls show only when the advanced group is visible and the
    ''' capture-rate option is checked.
    ''' </summary>
    Private Sub SetVisibilityForFPS()
        If grpAdvanced.Visible And chkCaptureRate.Checked Then
            Me.lblRecordAlways.Visible = True
            Me.numAlwaysFPS.Visible = True
        Else
            Me.lblRecordAlways.Visible = False
            Me.numAlwaysFPS.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Uses Click, which fires on user action rather than on programmatic Checked changes, and
    ''' applies the same guards as SomethingChanged.
    ''' </summary>
    Private Sub chkCaptureRate_Click(sender As Object, e As EventArgs) Handles chkCaptureRate.Click
        SetVisibilityForFPS()
        If m_btnApply Is Nothing Then Exit Sub
        If m_bLoaded = False Then Exit Sub
        m_btnApply.Enabled = True
        m_bChanged = True

    End Sub

End Class
#End Region
