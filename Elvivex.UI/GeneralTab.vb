' Edits the general settings of one camera on a tabbed setup dialog, through TabSetupInterface.
' LoadCamera fills the controls from a Camera and a server item. Selecting a brand and model runs
' SetGeneralInfo, which picks a SetupType; ChangeToElviVexType then shows the matching panels and
' sets m_bVinsight, m_bMC and m_bFp. SaveCameraInfo calls GetCameraChanges, which copies the
' controls back into the Camera and uses those three flags to decide which panel's values win,
' then sends the camera through CommandChannelCommands when a server item is present. After
' loading, most control edits enable the shared Apply button; a live one-cell view may be
' registered while an existing camera is shown and is dropped on Deactivate, Dispose or Destroy.
#Region " Imports "

Imports Elvivex.LIB


#End Region
Partial Public Class GeneralTab
    Inherits System.Windows.Forms.Form
    Implements TabSetupInterface
#Region " Member Variables "
    ''' <summary>
    ''' Heights given to grpInformation for each layout. SMALL_SIZE is used at load and for
    ''' SetupType.ElviVex, MULTI_SIZE for multicast and file path, HTTP_SIZE for the plain generic
    ''' HTTP and RTSP types, BIG_SIZE for the expanded general and RTSP-with-audio layouts, and
    ''' HYBRED_SIZE for analog.
    ''' </summary>
    Const SMALL_SIZE As Integer = 170
    Const MULTI_SIZE As Integer = 240
    Const HTTP_SIZE As Integer = 176
    Const BIG_SIZE As Integer = 310
    Const HYBRED_SIZE As Integer = 290

    ''' <summary>
    ''' Holds whatever IPCTypeResourceClient returned last: first the brand list, then the models of
    ''' the selected brand. It is overwritten on each manufacturer change.
    ''' </summary>
    Dim m_colIPCTypes As Collection
    ''' <summary>
    ''' Starts at -1 and is set by LoadCamera, which uses 0 for no camera.
    ''' KeepCheckingForImageUpdate stops once this differs from the value it started with, which is
    ''' why Disposed sets it to 0.
    ''' </summary>
    Dim m_iCameraID As Integer = -1
    ''' <summary>
    ''' Apply button owned by the host dialog and handed in through SetApplyButton. While it is
    ''' Nothing, the change handlers return before setting m_bChanged.
    ''' </summary>
    Dim m_btnApply As Button
    ''' <summary>
    ''' Set only at the end of the Load event, so control changes made while the form is being
    ''' filled neither enable Apply nor mark the tab changed.
    ''' </summary>
    Dim m_bLoaded As Boolean = False
    ''' <summary>
    ''' Returned by SaveCameraInfo. It becomes True once the name is edited after loading and is
    ''' never reset here.
    ''' </summary>
    Dim m_bNameChange As Boolean = False
    ''' <summary>
    ''' Model chosen in cboModel. GetCameraChanges reads its TypeKey, so a model must have been
    ''' selected before saving.
    ''' </summary>
    Dim m_curIPCType As IPCType
    Dim m_cCamera As Camera
    Dim m_bChanged As Boolean = False
    ''' <summary>
    ''' True only between NewCamera and the next LoadCamera. It makes SaveCameraInfo add the camera
    ''' to the system instead of updating it.
    ''' </summary>
    Dim m_bNewCamera As Boolean = False
    Private m_lsi As LocalServerItem
    ''' <summary>
    ''' Copies of the layout flags from the last ChangeToElviVexType call. GetCameraChanges uses
    ''' them to choose which panel's fields overwrite the general ones.
    ''' </summary>
    Dim m_bVinsight As Boolean = False
    Dim m_bMC As Boolean = False
    Dim m_bFp As Boolean = False
    ''' <summary>
    ''' Live view layout currently registered with the local data stream manager, or Nothing. Every
    ''' path that replaces or drops it first passes it to AddRemoveUniveralLayout, so a stale layout
    ''' is not left registered.
    ''' </summary>
    Private m_CurrentVIUniversalLayout As VIUniversalLayout = Nothing

    ''' <summary>
    ''' Layout item watched by the background image-wait thread. It is assigned just before that
    ''' thread starts.
    ''' </summary>
    Private m_cli As CameraLayoutItem
    ''' <summary>
    ''' Shared by every instance of the form: it holds the last image stored by the background wait,
    ''' and NewCamera clears it.
    ''' </summary>
    Public Shared jpgCurrentImage As Byte()

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Wires F1 help and adds the two time stamp choices. The stored BurnTimeStamp value is used
    ''' directly as the index into these items, so their order must match those values.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler HelpRequested, AddressOf ProcessHelp
        Me.cboTimeStamp.Items.Add(My.Resources.NoTimeStamp)
        Me.cboTimeStamp.Items.Add(My.Resources.BurnTimeStamp)
    End Sub
#End Region

#Region " Properties "

    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal Value As Integer)
            m_iCameraID = Value
        End Set
    End Property

    Public Property LSI() As LocalServerItem
        Get
            Return m_lsi
        End Get
        Set(ByVal Value As LocalServerItem)
            m_lsi = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this only replaces the camera object; the controls are refreshed by LoadCamera, not
    ''' here.
    ''' </summary>
    Public Property Camera() As Camera
        Get
            Return m_cCamera
        End Get
        Set(ByVal Value As Camera)
            m_cCamera = Value
        End Set
    End Property

    Public Function GetName() As String Implements TabSetupInterface.GetName
        Return My.Resources.General
    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements TabSetupInterface.GetSetupForm
        Return Me
    End Function

    ''' <summary>
    ''' Prepares the form for adding a camera: the name and URL get starting text, and m_bNewCamera
    ''' makes the next SaveCameraInfo add rather than update. LoadCamera clears that flag at its
    ''' end, so NewCamera has to come after any LoadCamera call when adding.
    ''' </summary>
    Public Sub NewCamera()
        SetEnabled(True)
        Me.txtCameraName.Text = My.Resources.NewCamera
        Me.txtUrl.Text = "http://"
        Me.chkEnableCamera.Checked = True
        m_bNewCamera = True
        jpgCurrentImage = Nothing
    End Sub

    ''' <summary>
    ''' Without a server item, the camera is only updated in memory and its ID is copied back. With
    ''' one, the edits are also sent, as a new camera or as an update depending on m_bNewCamera. The
    ''' return value tells whether the name was edited, not whether saving succeeded.
    ''' </summary>
    Public Function SaveCameraInfo() As Boolean Implements TabSetupInterface.SaveCameraInfo
        If m_lsi Is Nothing Then
            If m_cCamera Is Nothing Then
                m_cCamera = New Camera
            End If
            GetCameraChanges(m_cCamera)
            m_iCameraID = m_cCamera.CameraID
        Else
            If m_cCamera Is Nothing Then
                m_cCamera = New Camera
            End If
            GetCameraChanges(m_cCamera)
            ' New cameras get their recording choice adjusted from the server filter before they
            ' are sent; updates keep whatever recording settings they have.
            If m_bNewCamera Then
                'checks to see if it is a alway record mode and there is no MD to set the motion detection to on for the camera
                SetToRecAlwaysWhenNoCameraSideMD()
                CommandChannelCommands.SaveNewCameraToSystem(m_cCamera, m_lsi)
            Else
                CommandChannelCommands.SaveCameraToSystem(m_cCamera, m_lsi)
            End If
        End If
        Return m_bNameChange
    End Function

    ''' <summary>
    ''' Acts only when the server's filter has record-always turned on. A camera whose type reports
    ''' no motion detection is set to always record. Any other camera, including one with no type at
    ''' all, is set to use camera-side motion detection. Nothing changes without a server item or
    ''' server.
    ''' </summary>
    Private Sub SetToRecAlwaysWhenNoCameraSideMD()
        If m_lsi IsNot Nothing AndAlso m_lsi.Server IsNot Nothing Then
            Dim newServerFilter As New ServerFilter(m_lsi.Server.ServerFilter)
            If newServerFilter.GetServerFilter(ServerFilter.ServerFilterBool.sfiRecordAlways) Then
                If m_cCamera.IPCType IsNot Nothing AndAlso Not m_cCamera.IPCType.isMD Then
                    m_cCamera.RecordingType = VITypes.RecordingType.AlwaysRecord
                Else
                    m_cCamera.useCameraMD = True
                End If
            End If
        End If
    End Sub

    Private Sub btnAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvanced.Click
        ' This is one-way; only ChangeToElviVexType shows the button again.
        grpInformation.Height = BIG_SIZE
        btnAdvanced.Visible = False
    End Sub

    ''' <summary>
    ''' Unregisters the live view by asking the stream manager to replace it with Nothing. Clearing
    ''' the field makes a second call, or the Deactivate and Disposed handlers that do the same, do
    ''' nothing further.
    ''' </summary>
    Public Sub Destroy()
        If m_CurrentVIUniversalLayout IsNot Nothing Then
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Nothing)
            m_CurrentVIUniversalLayout = Nothing
        End If

    End Sub
#End Region

#Region " Event Handlers "

    ''' <summary>
    ''' Stops the live view as soon as the tab loses activation. Only another LoadCamera starts it
    ''' again.
    ''' </summary>
    Private Sub GeneralTab_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If m_CurrentVIUniversalLayout IsNot Nothing Then
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Nothing)
            m_CurrentVIUniversalLayout = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Setting the ID to 0 ends a running KeepCheckingForImageUpdate loop, because that loop
    ''' compares against the ID it started with. The stream manager is checked for Nothing before
    ''' the layout is removed.
    ''' </summary>
    Private Sub GeneralTab_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        m_iCameraID = 0
        If m_CurrentVIUniversalLayout IsNot Nothing Then
            If DataStreamingManager.LocalDataStreamManager IsNot Nothing Then
                DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Nothing)
            End If
            m_CurrentVIUniversalLayout = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The type boxes are filled before m_bLoaded is set, so the selection
    ''' changes they raise don't enable Apply. SetGeneralInfo then lays out the panels for whatever
    ''' model ended up selected.
    ''' </summary>
    Private Sub GeneralTab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        grpInformation.Height = SMALL_SIZE
        LoadTypeBox(m_lsi)

        LoadServers()
        m_bLoaded = True

        SetGeneralInfo()

    End Sub

    ''' <summary>
    ''' Fills the brand and model lists once per form: a non-empty brand list makes any later call
    ''' return at once, so both Load and LoadCamera can call it. Brands depend on the server's IPC
    ''' type version and OS bitness; without a server, an empty version and False are used. Any
    ''' exception is caught and ignored, which leaves the lists as far as they got.
    ''' </summary>
    Public Sub LoadTypeBox(ByRef lsi As LocalServerItem)
        Try
            If cboManufacturer.Items.Count > 0 Then
                Exit Sub
            End If
            Dim IPCTypeVersion As String = ""
            Dim is64BtOS As Boolean = False
            If lsi IsNot Nothing AndAlso lsi.Server IsNot Nothing Then
                IPCTypeVersion = lsi.Server.IPCTypeVersion
                is64BtOS = lsi.Server.Is64BitOS
            End If
            m_colIPCTypes = IPCTypeResourceClient.GetBrands(IPCTypeVersion, is64BtOS)
            cboManufacturer.Items.Clear()
            For Each o As Object In m_colIPCTypes
                ' Blank brand names are skipped, so combo positions need not match positions in
                ' the returned collection.
                If o.ToString <> "" Then
                    cboManufacturer.Items.Add(o.ToString)
                End If
            Next
            ' Setting the index raises cboManufacturer_SelectedIndexChanged, which loads the first
            ' brand's models. The lines below then load and select them again.
            cboManufacturer.SelectedIndex = 0
            m_colIPCTypes = IPCTypeResourceClient.Load(IPCTypeVersion, cboManufacturer.Items(cboManufacturer.SelectedIndex), lsi.Server.Is64BitOS)
            cboModel.Items.Clear()
            For Each o As Object In m_colIPCTypes
                cboModel.Items.Add(o)
            Next
            If cboModel.Items.Count > 0 Then
                cboModel.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements TabSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub

    ''' <summary>
    ''' Shared change handler for most editable controls. It refreshes the web link, and once the
    ''' form is loaded and holds an Apply button, it enables Apply and marks the tab changed.
    ''' txtCameraName and cboManufacturer have their own handlers with their own rules.
    ''' </summary>
    Private Sub cboType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkEnableCamera.CheckedChanged, cboModel.SelectedIndexChanged, chkShowText.CheckedChanged, _
        txtIPAddress.TextChanged, txtUrl.TextChanged, numMcPort.ValueChanged, _
        txtUser.TextChanged, txtPassword.TextChanged, txtMcUser.TextChanged, txtMcPassword.TextChanged, txtMcPassword.TextChanged, _
        cboTimeStamp.SelectedIndexChanged, numFTP.ValueChanged, numHttp.ValueChanged, numRtsp.ValueChanged, numRtp.ValueChanged, _
        numCamNum.ValueChanged, chkViDiablePtz.CheckedChanged, _
        numNcCamera.ValueChanged, chkDisablePtz.CheckedChanged, chkDisableMulticastPtz.CheckedChanged, numNcPort.ValueChanged, numViBaud.ValueChanged, numViPtzComPort.ValueChanged, cboPTZTypes.SelectedIndexChanged, numViPtzAddress.ValueChanged, txtAudioPassword.TextChanged, txtAudioURL.TextChanged, txtAudioUser.TextChanged, txtFileLocation.TextChanged
        ' The link is rebuilt before the guards, so it follows the IP and HTTP port even while the
        ' form is still loading.
        UpdateLink()
        If m_btnApply Is Nothing Then Exit Sub
        If m_bLoaded = False Then Exit Sub
        m_btnApply.Enabled = True
        m_bChanged = True
    End Sub

    ''' <summary>
    ''' Any of ' % $ # @ , &lt; &gt; in the name shows an error, and the text is replaced by the
    ''' result of RemoveSpecialCharacters; that assignment raises this handler again. After loading,
    ''' it also sets m_bNameChange, which SaveCameraInfo returns.
    ''' </summary>
    Private Sub txtCameraName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCameraName.TextChanged
        If txtCameraName.Text.IndexOf("'") >= 0 Or txtCameraName.Text.IndexOf("%") >= 0 Or txtCameraName.Text.IndexOf("$") >= 0 Or txtCameraName.Text.IndexOf("#") >= 0 Or txtCameraName.Text.IndexOf("@") >= 0 Or txtCameraName.Text.IndexOf(",") >= 0 Or txtCameraName.Text.IndexOf("<") >= 0 Or txtCameraName.Text.IndexOf(">") >= 0 Then
            MessageBox.Show(My.Resources.ErrorInvalidServerName, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtCameraName.Text = [LIB].VI.RemoveSpecialCharacters(txtCameraName.Text)
        End If
        If m_btnApply Is Nothing Then Exit Sub
        If m_bLoaded = False Then Exit Sub
        m_btnApply.Enabled = True
        m_bChanged = True
        m_bNameChange = True
    End Sub

    ''' <summary>
    ''' Switches only the general controls listed here; the panel-specific fields keep their state.
    ''' </summary>
    Private Sub SetEnabled(ByVal bIn As Boolean)
        txtCameraName.Enabled = bIn
        chkEnableCamera.Enabled = bIn
        cboManufacturer.Enabled = bIn
        chkAltPorts.Enabled = bIn
        chkSharedIP.Enabled = bIn
        chkShowText.Enabled = bIn
        cboTimeStamp.Enabled = bIn
        numCamNum.Enabled = bIn
        txtIPAddress.Enabled = bIn
        txtPassword.Enabled = bIn
        txtUser.Enabled = bIn
    End Sub

    Private Sub LoadServers()
    End Sub

    ''' <summary>
    ''' The camera number is editable only for shared-IP cameras, and unchecking resets it to 0.
    ''' LoadCamera, in turn, treats a stored number above 0 as a shared IP.
    ''' </summary>
    Private Sub chkSharedIP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSharedIP.CheckedChanged
        numCamNum.Enabled = chkSharedIP.Checked
        If numCamNum.Enabled = False Then numCamNum.Value = 0
    End Sub

    ''' <summary>
    ''' Unchecking restores the standard ports: HTTP 80, FTP 21, RTP 5004 and RTSP 554. LoadCamera
    ''' compares against the same values, plus RTCP 5005, when it decides whether a camera uses
    ''' alternate ports.
    ''' </summary>
    Private Sub chkAltPorts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAltPorts.CheckedChanged
        numHttp.Enabled = chkAltPorts.Checked
        numFTP.Enabled = chkAltPorts.Checked
        numRtp.Enabled = chkAltPorts.Checked
        numRtsp.Enabled = chkAltPorts.Checked
        If chkAltPorts.Checked = False Then
            numHttp.Value = 80
            numFTP.Value = 21
            numRtp.Value = 5004
            numRtsp.Value = 554
        End If
    End Sub

    ''' <summary>
    ''' Reloads the model list for the chosen brand; without a server item, a new Server supplies
    ''' the version and bitness. Clearing the items resets the model selection to -1, so the
    ''' SetGeneralInfo call here returns at once. The layout is really set when the first model is
    ''' selected, which raises cboModel's handlers. Unlike the shared handler, this one doesn't set
    ''' m_bChanged.
    ''' </summary>
    Private Sub cboManufacturer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboManufacturer.SelectedIndexChanged
        If m_lsi Is Nothing Then
            Dim newServer As New Server
            m_colIPCTypes = IPCTypeResourceClient.Load(newServer.IPCTypeVersion, cboManufacturer.Items(cboManufacturer.SelectedIndex), newServer.Is64BitOS)
        Else
            m_colIPCTypes = IPCTypeResourceClient.Load(m_lsi.Server.IPCTypeVersion, cboManufacturer.Items(cboManufacturer.SelectedIndex), m_lsi.Server.Is64BitOS)
        End If

        cboModel.Items.Clear()
        For Each o As Object In m_colIPCTypes
            cboModel.Items.Add(o)
        Next

        SetGeneralInfo()
        If cboModel.Items.Count > 0 Then
            cboModel.SelectedIndex = 0
        End If
        If m_btnApply Is Nothing Then Exit Sub
        If m_bLoaded = False Then Exit Sub
        m_btnApply.Enabled = True
    End Sub

#End Region

#Region " Methods "    

    ''' <summary>
    ''' Fills every control from c, or resets them when c is Nothing or its ID is 0 or less. After
    ''' the form has loaded, the control changes made here also run the shared handler, so they can
    ''' enable Apply and set m_bChanged. It ends by clearing m_bNewCamera.
    ''' </summary>
    Public Sub LoadCamera(ByRef c As Camera, ByRef lsi As LocalServerItem) Implements TabSetupInterface.LoadCamera
        ''remember the server item object if it has one
        m_lsi = lsi
        ' The type lists are filled first, since the brand and the model are picked from them
        ' below.
        LoadTypeBox(m_lsi)
        If c Is Nothing Then
            m_iCameraID = 0
        Else
            m_iCameraID = c.CameraID
        End If
        m_cCamera = c

        ' The reset branch sets only the general controls; RTSP, RTP and the panel-specific fields
        ' keep their previous values.
        If m_iCameraID <= 0 Then
            txtCameraName.Text = ""
            chkEnableCamera.Checked = False
            grpDisplayOptions.Visible = False
            cboTimeStamp.SelectedIndex = 0
            chkAltPorts.Checked = False
            chkSharedIP.Checked = False
            chkShowText.Checked = False
            numCamNum.Value = 0
            numFTP.Value = 21
            numHttp.Value = 80
            txtIPAddress.Text = ""
            txtPassword.Text = ""
            txtUser.Text = ""
            SetEnabled(True)
        Else
            SetEnabled(True)
            txtCameraName.Text = c.CameraName
            chkEnableCamera.Checked = c.Active
            Dim curIPCType As IPCType
            Dim ipcVersion As String = ""
            If lsi IsNot Nothing AndAlso lsi.Server IsNot Nothing Then
                ipcVersion = lsi.Server.IPCTypeVersion
                If ipcVersion Is Nothing Then
                    ipcVersion = ""
                End If
            End If

            ' An empty version is used when there is no server or the server reports none. An
            ' unknown TypeKey falls back to the "generichttp" type for choosing the brand and the
            ' PTZ and panel options.
            curIPCType = IPCTypeResourceClient.GetIPCType(ipcVersion, c.TypeKey)

            If curIPCType Is Nothing Then
                curIPCType = IPCTypeResourceClient.GetIPCType(ipcVersion, "generichttp")
            End If

            ' Selecting the brand raises cboManufacturer_SelectedIndexChanged, which refills
            ' cboModel, so the search below sees that brand's models. A brand missing from the
            ' list leaves the current brand and models as they were.
            For Each b As String In cboManufacturer.Items
                If b = curIPCType.Brand Then
                    cboManufacturer.SelectedItem = b
                    Exit For
                End If
            Next

            ' There is no Exit For, so if TypeKeys repeat, the last match is selected. Selecting
            ' the model raises cboModel's handlers, which set m_curIPCType and lay out the panels
            ' before the fields below are filled.
            For Each k As IPCType In cboModel.Items
                If k.TypeKey = c.TypeKey Then
                    cboModel.SelectedItem = k
                End If
            Next

            ' Example: ports 80, 21, 554, 5004 and 5005 show the defaults with alternate ports
            ' off. A camera with HTTP port 8080 checks the box instead and copies all four
            ' editable values. RTCP takes part in this test but has no box here.
            If c.HTTPPort = 80 And _
                c.FTPPort = 21 And _
                c.RTSPPort = 554 And _
                c.RTPPort = 5004 And _
                c.RTCPPort = 5005 Then
                chkAltPorts.Checked = False
                numHttp.Value = 80
                numFTP.Value = 21
                numRtsp.Value = 554
                numRtp.Value = 5004
                numHttp.Enabled = False
                numFTP.Enabled = False
                numRtsp.Enabled = False
                numRtp.Enabled = False
                numRtsp.Enabled = False

            Else
                chkAltPorts.Checked = True
                ' NumericUpDown throws when Value is set outside its Minimum and Maximum, so
                ' stored ports must lie in 1 to 65536. Only HTTP and RTSP (whose boxes end at
                ' 65535) are clamped here, and the clamp also changes c.
                If c.HTTPPort > 65535 Then
                    c.HTTPPort = 65535
                End If
                If c.RTSPPort > 65535 Then
                    c.RTSPPort = 65535
                End If
                numHttp.Value = c.HTTPPort
                numFTP.Value = c.FTPPort
                numRtsp.Value = c.RTSPPort
                numRtp.Value = c.RTPPort
                numHttp.Enabled = True
                numFTP.Enabled = True
                numRtsp.Enabled = True
                numRtp.Enabled = True
                numRtsp.Enabled = True

            End If
            ' The display options group appears only for types with a clock. The burn-text box is
            ' enabled only for types that can draw text, but its checked state still comes from
            ' the camera.
            If c.IPCType.isShowClock Then
                grpDisplayOptions.Visible = True
            Else
                grpDisplayOptions.Visible = False
            End If
            If c.IPCType.isShowText Then
                chkShowText.Enabled = True
            Else
                chkShowText.Enabled = False
            End If
            chkShowText.Checked = c.BurnText
            ' A camera number above 0 is what marks a shared IP. Setting the check box runs
            ' chkSharedIP_CheckedChanged, which keeps the number when checked and forces it to 0
            ' when not.
            numCamNum.Value = c.CameraNumber
            If numCamNum.Value > 0 Then
                chkSharedIP.Checked = True
                numCamNum.Enabled = True
            Else
                chkSharedIP.Checked = False
                numCamNum.Enabled = False
            End If
            txtIPAddress.Text = c.IPAddress
            txtPassword.Text = c.Password
            txtUser.Text = c.UserName
            ' Starts the live view now that the camera, its ID and the server item are in place.
            InitializeDisplay()
            ' A negative stored time stamp becomes None before it is used as the combo index, and
            ' the new value is also written back to c.
            If c.BurnTimeStamp < 0 Then
                c.BurnTimeStamp = VITypes.BurnTimeStampMethod.None
            End If
            cboTimeStamp.SelectedIndex = c.BurnTimeStamp
            txtUrl.Text = c.URLPattern
            If txtUrl.Text.Length < 2 Then
                txtUrl.Text = "http://"
            End If
            ' CameraGroup -1 means PTZ is disabled; any other value shows it as enabled.
            If curIPCType.IsPTZ Then
                chkDisablePtz.Visible = True
                If c.CameraGroup = -1 Then
                    chkDisablePtz.Checked = True
                Else
                    chkDisablePtz.Checked = False
                End If
            Else
                chkDisablePtz.Visible = False
            End If

            ' Each branch copies the camera's shared fields into its own layout's controls. For
            ' example, a multicast camera's address comes from URLPattern, or from
            ' MessageReceiveIPAddress when URLPattern is empty, and its port comes from RTPPort.
            ' m_bFp is set only in the file path branch; elsewhere it keeps the value the model
            ' selection gave it.
            If curIPCType.IsMulticastUI Then
                m_bMC = True
                txtMcPassword.Text = c.Password
                txtMcUser.Text = c.UserName
                txtMultiCast.Text = IIf(String.IsNullOrEmpty(c.URLPattern), c.MessageReceiveIPAddress, c.URLPattern)
                numMcPort.Value = c.RTPPort
                txtMultiCameraIP.Text = c.IPAddress
                If c.CameraGroup = -1 Then
                    chkDisableMulticastPtz.Checked = True
                Else
                    chkDisableMulticastPtz.Checked = False
                End If
            ElseIf curIPCType.IsFilepathUI Then
                m_bMC = False
                m_bFp = True
                txtFileLocation.Text = c.URLPattern
            ElseIf curIPCType.TypeKey = "viserver" Or curIPCType.TypeKey = "viserverptz" Then
                m_bMC = False
                numNcPort.Value = c.HTTPPort
                numNcCamera.Value = c.CameraNumber
            ElseIf curIPCType.isAnalog Then
                m_bMC = False
                numNcPort.Value = c.HTTPPort
                numNcCamera.Value = c.CameraNumber
                If c.CameraGroup < 0 Then
                    chkViDiablePtz.Checked = True
                Else
                    chkViDiablePtz.Checked = False
                End If
                ' The PTZ type is matched on BriefDesc; without a match, the combo keeps its
                ' current selection.
                If cboPTZTypes.Items.Count > 0 Then
                    For Each ob As VIAnalog.PTZ_Type In cboPTZTypes.Items
                        If ob.BriefDesc = c.PTZType Then
                            cboPTZTypes.SelectedItem = ob
                            Exit For
                        End If
                    Next
                End If

                numViPtzAddress.Value = c.PTZAddress
                numViPtzComPort.Value = c.PTZCOMPort
                numViBaud.Value = c.PTZBaudRate
            Else
                m_bMC = False
            End If
            txtAudioPassword.Text = c.GenericAudioPassword
            txtAudioURL.Text = c.GenericAudioURL
            txtAudioUser.Text = c.GenericAudioUserName
        End If
        m_bNewCamera = False
    End Sub
    ''' <summary>
    ''' Builds a 1x1 layout holding just this camera on this server, attaches it to lblLive, and
    ''' swaps it in for the previous layout. It does nothing without a camera, a server item or a
    ''' nonzero ID, and it only hides lblLive when Board.ServiceVersion is False.
    ''' </summary>
    Private Sub InitializeDisplay()
        If m_cCamera Is Nothing Then Exit Sub
        If Not Board.ServiceVersion Then
            lblLive.Visible = False
            Exit Sub
        End If
        Dim CameraItem As CameraLayoutItem
        Dim ServerItem As ServerLayoutItem
        Dim newLayout As VIUniversalLayout = Nothing
        If m_lsi Is Nothing Or m_iCameraID = 0 Then Exit Sub
        ' Removes the controls of any earlier layout before the new one is attached.
        lblLive.Controls.Clear()

        newLayout = New VIUniversalLayout(VITypes.LAYOUT_GRID.LAYOUT_1x1, False)

        ServerItem = New ServerLayoutItem(m_lsi)
        CameraItem = New CameraLayoutItem(m_cCamera.CameraID, 1, False, True, m_cCamera.IPCType.IsPTZ, False)
        ServerItem.AddCameraLayout(CameraItem)
        newLayout.AddServerLayout(ServerItem)
        newLayout.AddContainerControl(lblLive, "", DispLayout.BlankImageColor, Nothing)
        newLayout.SetWindowSize()
        ' One call both removes the old layout and adds the new one. The field is updated
        ' afterwards, so it always names the layout that is currently registered.
        DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, newLayout)

        ' For this one brand, TriggerSaveImage is set and a thread polls the item until its image
        ' is ready. m_cli has to be assigned before Start, because the thread reads it as soon as
        ' it begins.
        If m_cCamera.IPCType.Brand = "Sentry 360" Then
            m_cli = CameraItem
            Dim WaitForImageUpdate As New System.Threading.Thread(AddressOf KeepCheckingForImageUpdate)
            CameraItem.TriggerSaveImage = True
            WaitForImageUpdate.Start()
        End If
        m_CurrentVIUniversalLayout = newLayout
    End Sub

    ''' <summary>
    ''' Records the model for GetCameraChanges and lays out the panels for it.
    ''' cboType_SelectedIndexChanged also handles this event.
    ''' </summary>
    Private Sub cboModel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboModel.SelectedIndexChanged
        m_curIPCType = CType(cboModel.SelectedItem, IPCType)
        SetGeneralInfo()
    End Sub
    Private Sub UpdateLink()
        llWebAccess.Text = "http://" & txtIPAddress.Text & ":" & CType(numHttp.Value.ToString, String)
    End Sub

    ''' <summary>
    ''' Opens the link in a scripted browser window placed over this form, with no address bar, menu
    ''' or toolbar. Any exception, such as the browser object not being available, is caught and
    ''' ignored.
    ''' </summary>
    Private Sub llWebAccess_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llWebAccess.LinkClicked
        Dim oIex
        Try
            oIex = CreateObject("InternetExplorer.Application")
            With oIex
                .Navigate(llWebAccess.Text)
                .AddressBar = False
                .FullScreen = False
                .Top = Me.Top
                .Left = Me.Left
                .Width = Me.Width
                .Height = Me.Height
                .MenuBar = False
                .Toolbar = False
                .RegisterAsBrowser = True
                .Silent = False
                .StatusBar = True
                .Visible = True
            End With
        Catch ex As Exception

        End Try

        oIex = Nothing

    End Sub

    ''' <summary>
    ''' Copies the general controls into cCamera, then lets the panel marked active by m_bVinsight,
    ''' m_bMC or m_bFp overwrite the fields it owns. When the model's TypeKey differs from the
    ''' camera's, initByCamera is called with the new type before TypeKey is updated, and the later
    ''' assignments here overwrite any fields they share with it. m_curIPCType must already be set,
    ''' which happens whenever a model is selected.
    ''' </summary>
    Public Sub GetCameraChanges(ByRef cCamera As Camera) Implements TabSetupInterface.GetCameraChanges
        With cCamera
            .CameraName = txtCameraName.Text

            .CameraNumber = Convert.ToInt32(numCamNum.Value)
            .IPAddress = txtIPAddress.Text.Trim
            If .TypeKey <> m_curIPCType.TypeKey Then
                .initByCamera(m_curIPCType)
            End If
            .TypeKey = m_curIPCType.TypeKey
            ' The combo index is stored as the time stamp method, which is how LoadCamera reads it
            ' back.
            .BurnTimeStamp = cboTimeStamp.SelectedIndex
            .BurnText = chkShowText.Checked
            .UserName = txtUser.Text
            .Password = txtPassword.Text
            .HTTPPort = Convert.ToInt32(numHttp.Value)
            .FTPPort = Convert.ToInt32(numFTP.Value)
            .RTSPPort = Convert.ToInt32(numRtsp.Value)
            .RTPPort = Convert.ToInt32(numRtp.Value)
            .Active = chkEnableCamera.Checked
            .URLPattern = txtUrl.Text
            'need to ensure that should be disabled
            If chkDisablePtz.Checked Then
                .CameraGroup = -1
            Else
                .CameraGroup = 0
            End If
            ' The blocks below overwrite the general values, so in the ElviVex, analog and
            ' multicast layouts their own port, address, credentials and PTZ setting win.
            ' CameraGroup -1 marks PTZ as disabled and 0 enables it.
            If m_bVinsight Then
                .HTTPPort = Convert.ToInt32(numNcPort.Value)
                .CameraNumber = Convert.ToInt32(numNcCamera.Value)
                ' PTZType is written only when the PTZ list has items; otherwise the camera keeps
                ' its old value. SetGeneralInfo selects the first item when it fills the list.
                If cboPTZTypes.Items.Count > 0 Then
                    .PTZType = CType(cboPTZTypes.SelectedItem, VIAnalog.PTZ_Type).BriefDesc.ToString()
                End If

                .PTZAddress = Convert.ToInt32(numViPtzAddress.Value)
                .PTZCOMPort = Convert.ToInt32(numViPtzComPort.Value)
                .PTZBaudRate = Convert.ToInt32(numViBaud.Value)

                If chkViDiablePtz.Checked Then
                    .CameraGroup = -1
                Else
                    .CameraGroup = 0
                End If
            End If

            If m_bMC Then
                .URLPattern = txtMultiCast.Text
                .IPAddress = txtMultiCameraIP.Text
                .UserName = txtMcUser.Text
                .Password = txtMcPassword.Text
                .RTPPort = Convert.ToInt32(numMcPort.Value)
                If chkDisableMulticastPtz.Checked Then
                    .CameraGroup = -1
                Else
                    .CameraGroup = 0
                End If
            End If
            ' In file path mode, the URL pattern holds the chosen file path.
            If m_bFp Then
                .URLPattern = txtFileLocation.Text

            End If

            ' The audio fields are always copied, even in layouts where their boxes are hidden.
            .GenericAudioPassword = txtAudioPassword.Text
            .GenericAudioURL = txtAudioURL.Text
            .GenericAudioUserName = txtAudioUser.Text
        End With

    End Sub

    Public Function IsTabChanged() As Boolean Implements TabSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    ''' <summary>
    ''' Reads the camera object, so a camera must already be set through LoadCamera, the Camera
    ''' property or SaveCameraInfo.
    ''' </summary>
    Public Function GetCameraID() As Integer Implements TabSetupInterface.GetCameraID
        Return m_cCamera.CameraID
    End Function


    ''' <summary>
    ''' Chooses the layout for the selected model and hands it to ChangeToElviVexType. Analog models
    ''' of the two named brands also get the PTZ list and use the model's maxCameraNumber as the
    ''' camera-number limit. For other brands, multicast, file path and the three generic type keys
    ''' each get their own layout; every other model gets the general layout, with the PTZ box shown
    ''' only for PTZ types.
    ''' </summary>
    Private Sub SetGeneralInfo()
        If cboModel.SelectedIndex = -1 Then Exit Sub
        ' For these two brands, analog models are checked first. Otherwise the first two models in
        ' the list get the ElviVex layout, so reordering the model list changes which models get
        ' it.
        If CStr(cboManufacturer.Items(cboManufacturer.SelectedIndex)) = "Video Insight" Or CStr(cboManufacturer.Items(cboManufacturer.SelectedIndex)) = "Bridge" Then
            If CType(cboModel.Items(cboModel.SelectedIndex), IPCType).isAnalog Then
                ' The PTZ type list is filled only the first time an analog model is chosen, and
                ' its first entry is selected.
                If cboPTZTypes.Items.Count < 1 Then
                    cboPTZTypes.Items.Clear()
                    Dim myptz As System.Collections.Generic.List(Of VIAnalog.PTZ_Type) = VIAnalog.PTZ_Type.GetPTZTypes()
                    For Each ptzType As VIAnalog.PTZ_Type In myptz
                        cboPTZTypes.Items.Add(ptzType)
                    Next
                    If myptz.Count > 0 Then
                        cboPTZTypes.SelectedIndex = 0
                    End If
                End If

                ChangeToElviVexType(SetupType.Analog, CType(cboModel.Items(cboModel.SelectedIndex), IPCType).maxCameraNumber)
            ElseIf cboModel.SelectedIndex = 0 Or cboModel.SelectedIndex = 1 Then
                ChangeToElviVexType(SetupType.ElviVex)
            Else
                ChangeToElviVexType(SetupType.General)
            End If
        ElseIf cboModel.SelectedIndex = -1 Then
            ChangeToElviVexType(SetupType.General)
        ElseIf CType(cboModel.Items(cboModel.SelectedIndex), IPCType).IsMulticastUI Then
            ChangeToElviVexType(SetupType.MultiCast)
        ElseIf CType(cboModel.Items(cboModel.SelectedIndex), IPCType).IsFilepathUI Then
            ChangeToElviVexType(SetupType.Filepath)
        ElseIf CType(cboModel.Items(cboModel.SelectedIndex), IPCType).TypeKey = "generichttp" Then
            ChangeToElviVexType(SetupType.GenericHttp)
        ElseIf CType(cboModel.Items(cboModel.SelectedIndex), IPCType).TypeKey = "genericrtsp" Then
            ChangeToElviVexType(SetupType.GenericRTSP)
        ElseIf CType(cboModel.Items(cboModel.SelectedIndex), IPCType).TypeKey = "genericrtspseparate" Then
            ChangeToElviVexType(SetupType.GenericRTSPWithAudio)
        Else
            If CType(cboModel.Items(cboModel.SelectedIndex), IPCType).IsPTZ Then
                chkDisablePtz.Visible = True
            Else

                chkDisablePtz.Visible = False
            End If
            ChangeToElviVexType(SetupType.General)
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Layout choices for ChangeToElviVexType; SetGeneralInfo picks one for each model.
    ''' </summary>
    Private Enum SetupType
        General = 0
        ElviVex = 1
        MultiCast = 2
        GenericHttp = 3
        GenericRTSP = 4
        Analog = 5
        GenericRTSPWithAudio = 6
        Filepath = 7
    End Enum

    ''' <summary>
    ''' Shows the panels and sets the group height for one layout, then applies the common
    ''' visibility flags and copies the ElviVex, multicast and file path flags into the fields
    ''' GetCameraChanges reads. The Static OldAdvancedState, kept per form instance across calls,
    ''' records that a multicast or file path layout hid a visible Advanced button. iMaxNumber caps
    ''' numNcCamera and defaults to 32.
    ''' </summary>
    Private Sub ChangeToElviVexType(ByVal InType As SetupType, Optional ByVal iMaxNumber As Integer = 32)
        Static OldAdvancedState As Boolean
        Dim bGeneral As Boolean = False
        Dim bVinsight As Boolean = False
        Dim bMC As Boolean = False
        Dim bFp As Boolean = False
        Dim bGeneric As Boolean = False
        Dim bRTSP As Boolean = False
        Dim bShowWeb As Boolean = False
        Select Case InType
            Case SetupType.General
                bGeneral = True
                bShowWeb = True
                ' Example: Advanced is visible, then a multicast model hides it and sets the flag.
                ' Picking a general model next shows the button again at SMALL_SIZE and clears the
                ' flag; without the flag, General opens at BIG_SIZE.
                If OldAdvancedState Then
                    btnAdvanced.Visible = True
                    OldAdvancedState = False
                    grpInformation.Height = SMALL_SIZE
                Else
                    grpInformation.Height = BIG_SIZE
                End If
            Case SetupType.MultiCast
                bMC = True
                If btnAdvanced.Visible Then
                    btnAdvanced.Visible = False
                    OldAdvancedState = True
                End If
                grpInformation.Height = MULTI_SIZE
                pnlMultiCast.BringToFront()
            Case SetupType.Filepath
                bFp = True
                If btnAdvanced.Visible Then
                    btnAdvanced.Visible = False
                    OldAdvancedState = True
                End If
                grpInformation.Height = MULTI_SIZE
                pnlFilepath.BringToFront()
            Case SetupType.ElviVex
                bVinsight = True
                bShowWeb = True
                ' The ElviVex layout hides all the analog PTZ controls and shows the port box and
                ' its label.
                btnAdvanced.Visible = False
                pnlElviVex.BringToFront()
                grpInformation.Height = SMALL_SIZE
                lblNcNumber.Visible = True
                numNcPort.Visible = True
                numNcCamera.Maximum = iMaxNumber
                chkViDiablePtz.Visible = False
                lblViBaud.Visible = False
                lblViCom.Visible = False
                lblViPtzAdd.Visible = False
                lblVIPTZType.Visible = False
                numViBaud.Visible = False
                numViPtzComPort.Visible = False
                cboPTZTypes.Visible = False
                numViPtzAddress.Visible = False
            Case SetupType.GenericHttp
                bGeneric = True
                bRTSP = True
                grpInformation.Height = HTTP_SIZE
                btnAdvanced.Visible = False
                btnTest.Visible = True
                lblAudioPass.Visible = False
                lblAudioUrl.Visible = False
                lblAudioUser.Visible = False
                lblAudioTitle.Visible = False
                txtAudioPassword.Visible = False
                txtAudioURL.Visible = False
                txtAudioUser.Visible = False
                ' The panel is 89 high in the two plain generic layouts and 228 in the audio
                ' layout, where the audio fields are shown.
                pnlGenericHttp.Height = 89
            Case SetupType.GenericRTSP
                bGeneric = True
                bRTSP = True
                grpInformation.Height = HTTP_SIZE
                btnAdvanced.Visible = False
                btnTest.Visible = False
                lblAudioPass.Visible = False
                lblAudioUrl.Visible = False
                lblAudioUser.Visible = False
                lblAudioTitle.Visible = False
                txtAudioPassword.Visible = False
                txtAudioURL.Visible = False
                txtAudioUser.Visible = False
                pnlGenericHttp.Height = 89
            Case SetupType.GenericRTSPWithAudio
                pnlGenericHttp.Height = 228
                bGeneric = True
                bRTSP = True
                grpInformation.Height = BIG_SIZE
                btnAdvanced.Visible = False
                btnTest.Visible = False
                lblAudioTitle.Visible = True
                lblAudioPass.Visible = True
                lblAudioUrl.Visible = True
                lblAudioUser.Visible = True
                txtAudioPassword.Visible = True
                txtAudioURL.Visible = True
                txtAudioUser.Visible = True
            Case SetupType.Analog
                bVinsight = True
                bShowWeb = True
                btnAdvanced.Visible = False
                pnlElviVex.BringToFront()
                grpInformation.Height = HYBRED_SIZE
                numNcCamera.Maximum = 16
                lblNcNumber.Visible = False
                numNcPort.Visible = False
                numNcCamera.Maximum = iMaxNumber
                If txtIPAddress.Text.Length < 1 Then txtIPAddress.Text = "127.0.0.1"

                chkViDiablePtz.Visible = True
                lblViBaud.Visible = True
                lblViCom.Visible = True
                lblViPtzAdd.Visible = True
                lblVIPTZType.Visible = True
                numViBaud.Visible = True
                numViPtzComPort.Visible = True
                cboPTZTypes.Visible = True
                numViPtzAddress.Visible = True

        End Select
        ' Common visibility: the port and sharing controls appear only for General, the IP box and
        ' its label are hidden for the generic layouts, and the web link appears for General,
        ' ElviVex and analog.
        lblWeb.Visible = bShowWeb
        llWebAccess.Visible = bShowWeb
        pnlGenericHttp.Visible = bGeneric
        chkAltPorts.Visible = bGeneral
        chkSharedIP.Visible = bGeneral
        numCamNum.Visible = bGeneral
        numFTP.Visible = bGeneral
        numHttp.Visible = bGeneral
        numRtsp.Visible = bGeneral
        Label4.Visible = Not bRTSP
        txtIPAddress.Visible = Not bRTSP
        Label5.Visible = bGeneral
        Label6.Visible = bGeneral
        Label7.Visible = bGeneral
        Label14.Visible = bGeneral
        pnlElviVex.Visible = bVinsight
        ' These fields must stay in step with the visible panels, because GetCameraChanges relies
        ' on them to pick the values it saves.
        m_bVinsight = bVinsight
        pnlMultiCast.Visible = bMC
        m_bMC = bMC
        pnlFilepath.Visible = bFp
        m_bFp = bFp
    End Sub


#Region " HelpRegion "
    Const TAB_HELP As String = "General Tab"

    ''' <summary>
    ''' Pressing F1 anywhere on the form opens the help file's keyword index at this tab's entry.
    ''' </summary>
    Public Sub ProcessHelp(ByVal sender As Object, ByVal helpArgs As System.Windows.Forms.HelpEventArgs)
        Dim helpNav As HelpNavigator = HelpNavigator.KeywordIndex
        Help.ShowHelp(Me, My.Resources.HelpFileName, helpNav, TAB_HELP)
    End Sub
    ''' <summary>
    ''' Fetches one image from the URL box with a 5000 ms limit and shows it stretched in lblLive.
    ''' Any failure, including an empty URL or data that is not an image, shows the no-image error.
    ''' The cursor is reset after the Try, so it is restored in both cases.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim byImg As Byte()
        Dim iTries As Integer = 0
        Dim iCount As Integer = 0

        Me.Cursor = Cursors.WaitCursor
        Try
            byImg = CaptureSnapShot(txtUrl.Text, 5000)
            Dim ms As New System.IO.MemoryStream(byImg)
            lblLive.BackgroundImage = New System.Drawing.Bitmap(ms)
            lblLive.BackgroundImageLayout = ImageLayout.Stretch
            lblLive.Visible = True
        Catch ex As Exception
            MessageBox.Show(My.Resources.ErrorNoImage, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the reply to an HTTP GET, sent with the user and password boxes, into a growing
    ''' buffer. Reading stops when a read returns 0, the time limit passes, or the buffer grows past
    ''' 1,500,000 bytes. It returns Nothing for a blank URL or when a read throws, and Finally
    ''' closes the connection on every path once it has been created.
    ''' </summary>
    Protected Overridable Function CaptureSnapShot(ByVal URL As String, ByVal timeOut As Integer) As Byte()
        If Len(URL.Trim) = 0 Then
            Return Nothing
        End If
        Dim buffersize As Integer = 10000
        Dim bConnectionMade As Boolean
        Dim ReceiveBufferSize As Integer = 8192
        ' VB array bounds are upper indexes, so byTemp holds 8193 bytes, while each read asks for
        ' at most 8192.
        Dim byTemp(ReceiveBufferSize) As Byte
        Dim iBytesRead As Integer = 1
        Dim byImg As Byte()
        Dim byBuffer As Byte()
        Dim ED As Date = Now
        Dim cGetConnect As New [LIB].VIConnectionClient_HttpRequest_Get(URL, txtUser.Text, txtPassword.Text)
        bConnectionMade = cGetConnect.MakeConnection
        Try
            Dim iStart, iNextStart As Integer
            iNextStart = 0
            iStart = 0
            byBuffer = New Byte(buffersize) {}

            ' iBytesRead starts at 1, so the loop runs at least once whenever the connection was
            ' made.
            While bConnectionMade AndAlso iBytesRead > 0
                ' Read a buffer of data from the connection
                iBytesRead = cGetConnect.Read(byTemp, 0, ReceiveBufferSize)
                iNextStart = iStart
                iStart = iStart + iBytesRead
                ' Growth example: the buffer starts at 10001 bytes. Once the total read reaches
                ' 10000, it is enlarged to 30001 bytes with its contents kept, and by 20000 more
                ' each time after that. One read never exceeds 8192 bytes, so a single enlargement
                ' is enough.
                If iStart > buffersize - 1 Then
                    buffersize = buffersize + 20000
                    ReDim Preserve byBuffer(buffersize)
                End If
                Array.Copy(byTemp, 0, byBuffer, iNextStart, iBytesRead)
                ' The limit counts from before the connection was made, so a slow connect leaves
                ' less time for reading.
                If Now.Subtract(ED).TotalMilliseconds > timeOut Then
                    Exit While
                End If
                If byBuffer.Length > 1500000 Then
                    Exit While
                End If
                ' After a short read, the loop pauses 20 ms before reading again.
                If iBytesRead < ReceiveBufferSize Then
                    System.Threading.Thread.Sleep(20)
                End If
            End While
            ' Close connection
        Catch ex As Exception
            byImg = Nothing
            Return byImg
        Finally
            If cGetConnect IsNot Nothing Then
                cGetConnect.CloseConnection()
                cGetConnect.Close()
            End If
        End Try
        Return byBuffer
    End Function

    ''' <summary>
    ''' Runs on its own thread and polls the layout item every 50 ms until its image is ready, then
    ''' stores the image in the shared jpgCurrentImage. It stops early when m_iCameraID changes from
    ''' the value it started with, for example when another camera is loaded or the form is
    ''' disposed.
    ''' </summary>
    Private Sub KeepCheckingForImageUpdate()
        Dim exitme As Boolean = False
        Dim cli As CameraLayoutItem = m_cli
        Dim iCam As Integer = m_iCameraID

        While iCam = m_iCameraID And exitme = False
            If cli.IsCurrentImageReady Then
                jpgCurrentImage = cli.CurrentImage
                exitme = True
            Else
                System.Threading.Thread.Sleep(50)
            End If
        End While

    End Sub

#End Region

    ''' <summary>
    ''' Disabling PTZ greys out its type, address, baud and COM port fields; GetCameraChanges saves
    ''' this choice as CameraGroup -1.
    ''' </summary>
    Private Sub chkViDiablePtz_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkViDiablePtz.CheckedChanged
        cboPTZTypes.Enabled = Not chkViDiablePtz.Checked
        numViPtzAddress.Enabled = Not chkViDiablePtz.Checked
        numViBaud.Enabled = Not chkViDiablePtz.Checked
        numViPtzComPort.Enabled = Not chkViDiablePtz.Checked
    End Sub

    ''' <summary>
    ''' Opens in the folder typed in the file box and writes the chosen file's full path back, which
    ''' raises the shared change handler.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Using myOpenFileDialog01 As New OpenFileDialog()
            myOpenFileDialog01.Title = "Open File Dialog"
            myOpenFileDialog01.InitialDirectory = txtFileLocation.Text
            myOpenFileDialog01.Filter = "Video Files (*.avi*)|*.avi|All Files (*.*)|*.*"
            myOpenFileDialog01.FilterIndex = 1
            myOpenFileDialog01.RestoreDirectory = True

            If myOpenFileDialog01.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtFileLocation.Text = myOpenFileDialog01.FileName
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Pairs a server ID with its name; ToString returns the name so a list control displays it.
    ''' </summary>
    Private Class MyServerItem
        Public ServerID As Integer
        Public ServerName As String

        Public Overrides Function ToString() As String
            Return ServerName
        End Function
    End Class

End Class
