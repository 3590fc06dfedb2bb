''' <summary>
''' Collects one or more new cameras for a server through a dialog of embedded setup tabs that all
''' edit the Camera held by the general tab. The general tab is built and shown in the constructor,
''' and clicking Details adds the record, advanced, video and contact or maintenance tabs. All tabs
''' are kept in m_hshLoadedTabs so that Add can have each tab write its edits into the same Camera.
''' Add checks the fields, gathers the tab edits, applies the recording rule and appends the camera
''' to m_aryList, which callers read through GetAddedCameraList. In auto-search mode one Add or
''' Close ends the dialog with OK or Cancel; otherwise the form resets for another camera until the
''' user declines.
''' </summary>
Public Class NewCameraForm
    Public m_GenTab As GeneralTab
    Private m_aryList As New ArrayList
    Private m_lsi As LocalServerItem
    Private m_bUsingAutoSearch As Boolean
    Private m_hshLoadedTabs As Hashtable
    Private m_bMaintenanceOnly As Boolean

    ''' <summary>
    ''' Is read only when Details is clicked, so it must be set before that to pick the maintenance
    ''' tab over the contact tab.
    ''' </summary>
    Public Property MaintenanceMode() As Boolean
        Get
            Return m_bMaintenanceOnly
        End Get
        Set(ByVal Value As Boolean)
            m_bMaintenanceOnly = Value
        End Set
    End Property

    Public Sub New(ByVal lsi As LocalServerItem)
        InitializeComponent()
        m_lsi = lsi

        'Add an empty camera
        Dim cam As New Elvivex.LIB.Camera
        cam.CameraID = 0

        m_GenTab = New GeneralTab
        m_GenTab.BackColor = Color.FromArgb(253, 254, 255)
        m_GenTab.lblLive.BackColor = Color.FromArgb(253, 254, 255)
        m_GenTab.LSI = m_lsi
        m_GenTab.Camera = New [LIB].Camera
        m_GenTab.NewCamera()


        AddTabPage(m_GenTab)

    End Sub

    Private Sub NewCameraForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = My.Resources.OEMManagement.viewer
    End Sub
    ''' <summary>
    ''' Also switches the button captions to Ok/Cancel when set to True; setting it back to False
    ''' leaves the captions as they are.
    ''' </summary>
    Public Property AutoSearch() As Boolean
        Get
            Return m_bUsingAutoSearch
        End Get
        Set(ByVal value As Boolean)
            m_bUsingAutoSearch = value
            If m_bUsingAutoSearch = True Then
                btnAdd.Text = My.Resources.Resources.Ok
                btnClose.Text = My.Resources.Resources.Cancel
            End If
        End Set
    End Property
    Private Sub AddTabPage(ByVal dTab As TabSetupInterface)
        Dim tPage As New TabPage

        tPage.Text = dTab.GetName
        ' A tab with no setup form still gets a titled, empty page.
        Dim frm As Form = dTab.GetSetupForm

        If Not frm Is Nothing Then
            ' A top-level form cannot be added to another control's Controls collection, so it is
            ' turned into a child control first.
            frm.TopLevel = False
            tPage.Controls.Add(frm)
            frm.Show()
        End If

        tabMain.TabPages.Add(tPage)

    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' In auto-search mode the caller reads DialogResult, so Cancel is returned without asking
        ' for confirmation.
        If m_bUsingAutoSearch = True Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If

        If MessageBox.Show(My.Resources.FinishedAdding, My.Resources.IPServer, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub


    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        'Valid info
        If m_GenTab.txtCameraName.Text.Length < 1 Then
            MessageBox.Show(My.Resources.CameraNoName, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_GenTab.txtCameraName.Focus()
            Exit Sub
        End If

        ' Both a manufacturer and a model must be selected; index -1 means nothing is chosen in
        ' that combo box.
        If m_GenTab.cboManufacturer.SelectedIndex = -1 Or m_GenTab.cboModel.SelectedIndex = -1 Then
            MessageBox.Show(My.Resources.ErrorModelNotSet, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim strBaseIP As String = m_GenTab.txtIPAddress.Text

        ' For the multicast models the address to check comes from the multicast IP field, not the
        ' normal IP field.
        If m_GenTab.cboModel.Text = "iVDO Multicast" Or m_GenTab.cboModel.Text = "DVTel 9000 Series Multicast" Or m_GenTab.cboModel.Text = "Verint Multicast Camera" Then
            strBaseIP = m_GenTab.txtMultiCameraIP.Text
        End If

        If m_GenTab.cboModel.Text = "TGCC Demolition Cam" And Not IO.File.Exists(m_GenTab.txtFileLocation.Text) Then
            MessageBox.Show(My.Resources.ErrorInvalidFileName, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_GenTab.txtFileLocation.Focus()
            Exit Sub
        End If


        ' The IP check is skipped for the four models named here, so their address field may hold
        ' any text.
        If [LIB].VI.IsValidIP(strBaseIP) = False And m_GenTab.cboModel.Text <> "Universal HTTP MJPEG" And m_GenTab.cboModel.Text <> "Universal RTSP/RTP UDP" And m_GenTab.cboModel.Text <> "Separate RTSP Audio/Video" And m_GenTab.cboModel.Text <> "TGCC Demolition Cam" Then
            MessageBox.Show(My.Resources.ErrorInvalidIP, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If


        ' Asks for confirmation only when both user name and password are empty and the
        ' manufacturer or model is not on the exempt list; answering No cancels the add.
        If m_GenTab.txtUser.Text.Length < 1 And m_GenTab.txtPassword.Text.Length < 1 And _
            (m_GenTab.cboManufacturer.Text <> "Video Insight") And m_GenTab.cboModel.Text <> "Universal HTTP MJPEG" And _
               m_GenTab.cboModel.Text <> "Universal RTSP/RTP UDP" And m_GenTab.cboManufacturer.Text <> "Cornet Technology" And m_GenTab.cboModel.Text <> "TGCC Demolition Cam" Then
            If MessageBox.Show(My.Resources.UserNamePasswordBlank & ControlChars.NewLine & My.Resources.MaxLicensedCameras3, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If
        Dim dSetupTab As TabSetupInterface
        Dim cCamera As [LIB].Camera
        If m_bUsingAutoSearch = True Then
            ' The general tab writes its fields into its Camera first, so the recording rule sees
            ' the selected model.
            m_GenTab.GetCameraChanges(m_GenTab.Camera)
            SetToRecAlwaysWhenNoCameraSideMD()
            cCamera = m_GenTab.Camera

            If Not m_hshLoadedTabs Is Nothing Then
                For Each dSetupTab In m_hshLoadedTabs.Values

                    dSetupTab.GetCameraChanges(cCamera)

                Next
            End If


            m_aryList.Add(cCamera)
        Else


            ' Outside auto-search, tab edits are gathered before SaveCameraInfo and again after it
            ' and after the recording rule, so the detail tabs have the last write.
            cCamera = m_GenTab.Camera
            If Not m_hshLoadedTabs Is Nothing Then
                For Each dSetupTab In m_hshLoadedTabs.Values

                    dSetupTab.GetCameraChanges(cCamera)
                Next
            End If

            m_GenTab.SaveCameraInfo()

            SetToRecAlwaysWhenNoCameraSideMD()

            ' Read again so that the list receives whichever Camera the general tab holds after
            ' the save.
            cCamera = m_GenTab.Camera
            If Not m_hshLoadedTabs Is Nothing Then
                For Each dSetupTab In m_hshLoadedTabs.Values
                    dSetupTab.GetCameraChanges(cCamera)
                Next
            End If

            ' The list keeps every camera added during the session, in the order they were added.
            m_aryList.Add(cCamera)

        End If

        If m_bUsingAutoSearch = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else


            If MessageBox.Show(My.Resources.CameraAdded & ControlChars.NewLine & My.Resources.CameraAddedQuestion, My.Resources.IPServer, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
                Me.Close()
                Exit Sub
            End If
            ' Gives the next add its own Camera object instead of reusing the one already stored
            ' in the list.
            m_GenTab.Camera = New [LIB].Camera
            m_GenTab.NewCamera()
        End If


    End Sub
    ''' <summary>
    ''' Applies only when the server filter turns on all recording options; a model without
    ''' camera-side motion detection is set to record all the time. Any other case, including an
    ''' unknown model (IPCType Nothing), is set to use the camera's own motion detection.
    ''' </summary>
    Private Sub SetToRecAlwaysWhenNoCameraSideMD()
        If Not m_lsi Is Nothing Then
            If Not m_lsi.Server Is Nothing Then
                Dim svrFilter As New [LIB].ServerFilter(m_lsi.Server.ServerFilter)

                If svrFilter.GetServerFilter([LIB].ServerFilter.ServerFilterBool.Show_All_Video_Recording_Options) = True Then
                    If (m_GenTab.Camera.IPCType IsNot Nothing) AndAlso (Not m_GenTab.Camera.IPCType.isMD) Then
                        m_GenTab.Camera.RecordingType = [LIB].VITypes.RecordingType.AllTheTime
                    Else
                        m_GenTab.Camera.useCameraMD = True
                    End If
                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Returns the form's own list, not a copy, so later adds on this form also show up in it.
    ''' </summary>
    Public Function GetAddedCameraList() As ArrayList
        Return m_aryList
    End Function

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click

        ' The general tab is stored too, so the gathering loops in Add include it along with the
        ' detail tabs.
        m_hshLoadedTabs = New Hashtable
        Dim strKey As String = "General"
        Dim dSetupTab As TabSetupInterface
        m_hshLoadedTabs.Add(strKey, m_GenTab)

        ' Detail tabs load from m_GenTab.Camera, so the general tab's current choices are written
        ' into it first when no model type is set yet.
        If m_GenTab.Camera.IPCType Is Nothing Then   'This amount of logic is because this cam exsists in the OEM camera and the standard camera.  
            m_GenTab.GetCameraChanges(m_GenTab.Camera)

        End If

        strKey = "Record"
        dSetupTab = New RecordTab(m_lsi)
        dSetupTab.LoadCamera(m_GenTab.Camera, m_lsi)
        m_hshLoadedTabs.Add(strKey, dSetupTab)
        AddTabPage(dSetupTab)

        strKey = "AdvancedSettings"
        dSetupTab = New CameraSettingsAdvanced

        dSetupTab.LoadCamera(m_GenTab.Camera, m_lsi)
        m_hshLoadedTabs.Add(strKey, dSetupTab)
        AddTabPage(dSetupTab)

        strKey = "AdvancedVideoSettings"
        dSetupTab = New CameraVideoSettingsAdvanced
        dSetupTab.LoadCamera(m_GenTab.Camera, m_lsi)
        m_hshLoadedTabs.Add(strKey, dSetupTab)
        AddTabPage(dSetupTab)

        strKey = "Contact"
        If m_bMaintenanceOnly = True Then
            dSetupTab = New MaintenanceSettingsTab(m_lsi)
        Else
            dSetupTab = New ContactSettingsTab(m_lsi)
        End If
        dSetupTab.LoadCamera(m_GenTab.Camera, m_lsi)
        m_hshLoadedTabs.Add(strKey, dSetupTab)
        AddTabPage(dSetupTab)

        ' Hiding the button stops a second click from adding the same keys again, which
        ' Hashtable.Add would reject with an exception.
        btnDetails.Visible = False

    End Sub
End Class
