' Lets the user edit a camera's advanced recording, streaming, error-log and second-stream
' settings on a setup tab. LoadCamera stores the camera and its server item, then LoadCameraInfo
' clamps some stored values and fills the controls. GetCameraChanges copies the control values
' back onto a camera, and SaveCameraInfo applies them to the stored camera and calls AutoUpdate.
' One shared change handler enables the Apply button supplied through SetApplyButton and marks the
' tab as changed, but only after loading has finished, so values set during loading do not count
' as edits.
Imports Elvivex.LIB

Public Class CameraSettingsAdvanced
    Implements TabSetupInterface

    ''' <summary>
    ''' Apply button supplied by the host; while it is Nothing, control changes neither enable it
    ''' nor mark the tab changed.
    ''' </summary>
    Private m_btnApply As Button
    Private m_iCameraID As Integer
    ''' <summary>
    ''' Becomes True at the end of LoadCameraInfo and gates the shared change handler.
    ''' </summary>
    Private m_bLoaded As Boolean = False
    Private m_cCamera As Camera
    Private m_lsi As LocalServerItem
    Private m_bChanged As Boolean = False
    ''' <summary>
    ''' Default image path generated during loading; when the camera already had a stored path this
    ''' stays unset, so the text box value is written back.
    ''' </summary>
    Private m_strOriginal As String

    Public Sub GetCameraChanges(ByRef cCamera As Camera) Implements TabSetupInterface.GetCameraChanges
        Try
            With cCamera
                ' A generated default that the user left untouched is not stored as the camera's
                ' own path.
                If m_strOriginal <> txtImageLocation.Text Then
                    .RecordingLocalDataPath = txtImageLocation.Text
                End If
                .MaxAllocatedSpace = numRecMaxDiskSpace.Value

                .RecordingFileSize = CInt(numFileSize.Value)

                .StreamingFPS = CInt(numRefresh.Value)


                ' Default maps to 255, bandwidth to 1 and CPU to 0; on load any value other than
                ' 255 or 0 shows as bandwidth.
                If rdoDefault.Checked Then
                    .StreamingMode = 255
                End If
                If rdoFavorBandwidth.Checked Then
                    .StreamingMode = 1
                End If
                If rdoFavorCPU.Checked Then
                    .StreamingMode = 0
                End If
                .LogCamera = chkLogErrors.Checked
                .LogPath = txtErrorLogPath.Text

                ' Values outside 1 to 998 are stored as -1, and loading shows any value below 1 as
                ' 999, so 999 in the box round-trips to -1 and back to 999.
                If numDaysOfVideo.Value < 1 Or numDaysOfVideo.Value > 998 Then
                    .NumberOfDaysOfVideo = -1
                Else
                    .NumberOfDaysOfVideo = numDaysOfVideo.Value
                End If

                ' Second-stream fields are touched only when the camera type reports streams;
                ' unchecking stores format 0, which loading reads as dual stream off.
                If grpDualStream.Visible Then
                    If chkEnableDual.Checked Then
                        .CaptureFrameRate2 = numFrameRate2.Value
                        ' A negative SelectedIndex means nothing is selected, so the camera keeps
                        ' its previous value.
                        If cboResolution2.SelectedIndex >= 0 Then .CaptureResolution2 = cboResolution2.SelectedIndex
                        If cboQuality2.SelectedIndex >= 0 Then .CaptureQuality2 = cboQuality2.SelectedIndex
                        If cboCaptureFormat2.SelectedIndex >= 0 Then
                            .CaptureFormat2 = CType(cboCaptureFormat2.SelectedItem, CaptureFormatItem).iType
                        End If
                    Else
                        .CaptureFrameRate2 = 0
                        .CaptureFormat2 = 0
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    Public Function GetCameraID() As Integer Implements TabSetupInterface.GetCameraID
        Return m_iCameraID
    End Function

    Public Function GetName() As String Implements TabSetupInterface.GetName
        Dim strName As String
        strName = My.Resources.Advanced
        Return strName
    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements TabSetupInterface.GetSetupForm
        Return Me
    End Function


    Public Function IsTabChanged() As Boolean Implements TabSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    ''' <summary>
    ''' Keeps the camera and server item for later loading and saving, then fills the controls from
    ''' them.
    ''' </summary>
    Public Sub LoadCamera(ByRef cCamera As Camera, ByRef lsi As LocalServerItem) Implements TabSetupInterface.LoadCamera
        m_cCamera = cCamera
        m_lsi = lsi
        If Not cCamera Is Nothing Then
            m_iCameraID = cCamera.CameraID
        End If
        LoadCameraInfo()
    End Sub

    ''' <summary>
    ''' Writes the controls into the camera given to LoadCamera and pushes the update, so LoadCamera
    ''' must have supplied a camera first.
    ''' </summary>
    Public Function SaveCameraInfo() As Boolean Implements TabSetupInterface.SaveCameraInfo
        GetCameraChanges(m_cCamera)
        m_cCamera.AutoUpdate()
    End Function

    Public Sub SetApplyButton(ByRef btnApply As Button) Implements TabSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub

    Public Sub LoadCameraInfo()


        ' With no camera, the controls keep their designer values and m_bLoaded stays False, so
        ' edits never enable Apply.
        If m_cCamera Is Nothing Then Exit Sub

        With m_cCamera

            ' Clamps the file size into 10 to 2000 on the camera object itself before it is shown,
            ' so 5 becomes 10 even if the user never saves.
            If .RecordingFileSize < 10 Then
                .RecordingFileSize = 10
            End If
            If .RecordingFileSize > 2000 Then
                .RecordingFileSize = 2000
            End If

            chkLogErrors.Checked = m_cCamera.LogCamera
            txtErrorLogPath.Text = m_cCamera.LogPath

            ' Error-log controls are shown only when the camera type supports camera logs.
            If .IPCType.IsCameraLog Then
                chkLogErrors.Visible = True
                txtErrorLogPath.Visible = True
                btnBrowseLog.Visible = True
                grpErrorLog.Visible = True

            Else
                chkLogErrors.Visible = False
                txtErrorLogPath.Visible = False
                btnBrowseLog.Visible = False
                grpErrorLog.Visible = False

            End If


            numFileSize.Value = .RecordingFileSize
            ' A path shorter than two characters counts as unset, and a default is built from the
            ' server data path, the camera IP and its ID, for example ID 7 gives "<data
            ' path>\<ip>-7".
            If Len(.RecordingLocalDataPath) < 2 Then
                If Not m_lsi Is Nothing Then
                    If Not m_lsi.Server Is Nothing Then
                        txtImageLocation.Text = m_lsi.Server.LocalDataPath & "\" & .IPAddress & "-" & .CameraID
                        m_strOriginal = txtImageLocation.Text
                    End If
                End If
            Else
                txtImageLocation.Text = .RecordingLocalDataPath
            End If
            numRecMaxDiskSpace.Value = .MaxAllocatedSpace

            ' A rate below 1 is reset to 5 and one above 60 to 60, so 0 shows as 5 and 90 as 60.
            If .StreamingFPS < 1 Then .StreamingFPS = 5
            If .StreamingFPS > 60 Then .StreamingFPS = 60

            numRefresh.Value = .StreamingFPS
            m_iCameraID = m_cCamera.CameraID

            If .NumberOfDaysOfVideo < 1 Then
                numDaysOfVideo.Value = 999
            Else
                numDaysOfVideo.Value = .NumberOfDaysOfVideo
            End If

            If .StreamingMode = 255 Then
                rdoDefault.Checked = True

            ElseIf .StreamingMode = 0 Then
                rdoFavorCPU.Checked = True
            Else
                rdoFavorBandwidth.Checked = True
            End If

            If .IPCType.StreamCount > 0 Then
                ' Dual Stream
                grpDualStream.Visible = True
                ' A second-stream format above 0 means the second stream is enabled.
                If .CaptureFormat2 > 0 Then
                    chkEnableDual.Checked = True
                Else
                    chkEnableDual.Checked = False
                End If
                ' An out-of-range index throws; the exception is ignored, so the previous
                ' selection stays.
                Try
                    cboQuality2.SelectedIndex = CInt(.CaptureQuality2)
                Catch ex As Exception

                End Try
                numFrameRate2.Value = CInt(.CaptureFrameRate2)

                ' The list is cleared first so reloading does not duplicate entries; each format
                ' of the camera type becomes one item named by its FourCC description.
                cboCaptureFormat2.Items.Clear()
                Dim myFormat As CaptureFormatItem
                Dim iVideoFormat As Integer
                Dim strValue As Elvivex.LIB.MediaShare.FourCCValue
                For Each iVideoFormat In .IPCType.AvailableVideoFormat
                    myFormat = New CaptureFormatItem
                    myFormat.iType = iVideoFormat
                    strValue = iVideoFormat
                    myFormat.strName = Elvivex.LIB.DescriptionAttribute.Get(strValue)
                    cboCaptureFormat2.Items.Add(myFormat)
                Next
                Dim bFound As Boolean = False
                ' Selects the entry whose format equals the camera's stored second-stream format.
                For Each myFormat In cboCaptureFormat2.Items
                    If myFormat.iType = m_cCamera.CaptureFormat2 Then
                        cboCaptureFormat2.SelectedItem = myFormat
                        bFound = True
                        Exit For
                    End If
                Next
                ' The first format is chosen when none matches the camera's second-stream format.
                If cboCaptureFormat2.SelectedIndex < 0 Then
                    If cboCaptureFormat2.Items.Count > 0 Then
                        cboCaptureFormat2.SelectedIndex = 0
                    End If
                End If

                ' Clamps resolution to 0 to 4 to match the five entries added in the constructor,
                ' where 0 is the camera's own setting.
                If .CaptureResolution2 < 0 Then .CaptureResolution2 = 0
                If .CaptureResolution2 > 4 Then .CaptureResolution2 = 4

                Try
                    cboResolution2.SelectedIndex = CInt(.CaptureResolution2)
                Catch ex As Exception

                End Try

            Else
                grpDualStream.Visible = False
            End If
        End With
        ' From here on, control changes count as user edits.
        m_bLoaded = True
    End Sub

    Public Sub New()

        ' This method is required by the Windows Form Designer.
        InitializeComponent()
        ' F1 opens the help file at the tab's keyword.
        AddHandler HelpRequested, AddressOf ProcessHelp
        ' Add any initialization after the InitializeComponent() call.
        cboQuality2.Items.Add(My.Resources.UseCameraSetting)
        cboQuality2.Items.Add(My.Resources.Lowest)
        cboQuality2.Items.Add(My.Resources.Low)
        cboQuality2.Items.Add(My.Resources.Normal)
        cboQuality2.Items.Add(My.Resources.High)
        cboQuality2.Items.Add(My.Resources.Highest)

        cboResolution2.Items.Add(My.Resources.UseCameraSetting)
        cboResolution2.Items.Add(My.Resources.Low)
        cboResolution2.Items.Add(My.Resources.Normal)
        cboResolution2.Items.Add(My.Resources.High)
        cboResolution2.Items.Add(My.Resources.Highest)


    End Sub

    Private Const TAB_HELP As String = "Advanced"
    Public Sub ProcessHelp(ByVal sender As Object, ByVal helpArgs As System.Windows.Forms.HelpEventArgs)
        Dim navigator As HelpNavigator = HelpNavigator.KeywordIndex
        Help.ShowHelp(Me, My.Resources.HelpFileName, navigator, TAB_HELP)
    End Sub


    ''' <summary>
    ''' Enables or disables the second-stream controls to match the checkbox; the shared change
    ''' handler also runs on this event.
    ''' </summary>
    Private Sub chkEnableDual_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnableDual.CheckedChanged
        If chkEnableDual.Checked Then
            cboCaptureFormat2.Enabled = True
            cboQuality2.Enabled = True
            cboResolution2.Enabled = True
            numFrameRate2.Enabled = True
        Else
            cboCaptureFormat2.Enabled = False
            cboQuality2.Enabled = False
            cboResolution2.Enabled = False
            numFrameRate2.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Toggles only the image path, size limits and browse buttons; the other controls keep their
    ''' state.
    ''' </summary>
    Public Sub SetEnabled(ByVal bIn As Boolean)
        btnBrowse.Enabled = bIn
        btnBrowseLog.Enabled = bIn
        numFileSize.Enabled = bIn
        numRecMaxDiskSpace.Enabled = bIn
        txtImageLocation.Enabled = bIn


    End Sub

    ''' <summary>
    ''' One handler serves every editable control, so any edit after loading enables Apply and sets
    ''' the changed flag.
    ''' </summary>
    Private Sub numRecMaxDiskSpace_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImageLocation.TextChanged, numRecMaxDiskSpace.ValueChanged, numDaysOfVideo.ValueChanged, rdoFavorBandwidth.CheckedChanged, rdoFavorCPU.CheckedChanged, rdoDefault.CheckedChanged, cboQuality2.SelectedValueChanged, cboResolution2.SelectedValueChanged, cboCaptureFormat2.SelectedValueChanged, chkEnableDual.CheckedChanged, numFrameRate2.ValueChanged, numRefresh.ValueChanged, chkLogErrors.CheckedChanged, txtErrorLogPath.TextChanged, numFileSize.ValueChanged
        If m_btnApply Is Nothing Then Exit Sub
        If Not m_bLoaded Then Exit Sub
        m_btnApply.Enabled = True
        m_bChanged = True
    End Sub

    ''' <summary>
    ''' Combo entry pairing a FourCC format with its display name; ToString supplies the text the
    ''' combo shows.
    ''' </summary>
    Private Class CaptureFormatItem
        Public iType As Elvivex.LIB.MediaShare.FourCCValue
        Public strName As String
        Public Overrides Function ToString() As String
            Return strName
        End Function
    End Class

    ''' <summary>
    ''' A chosen folder replaces the log path; cancelling leaves it unchanged.
    ''' </summary>
    Private Sub btnBrowseLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseLog.Click
        Dim fd As New FolderBrowserDialog
        If fd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtErrorLogPath.Text = fd.SelectedPath
        End If
    End Sub

    Private Sub numRecMaxDiskSpace_ValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles numFileSize.KeyUp

    End Sub
End Class
