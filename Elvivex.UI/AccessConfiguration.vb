' Settings page for the access control setup of one server, hosted by a setup dialog through
' ServerSetupInterface. The host calls LoadServer to hand over the Server and LocalServerItem, and
' SetApplyButton to share its apply button. The Load handler then fetches fresh options from the
' server through CommandChannelCommands, fills the type combo and the fields, and lists the doors.
' Picking a type re-lays out which groups and boxes are shown, and every edit enables the apply
' button and sets m_bChanged. Saving runs ValidateFields, copies the fields the chosen type uses
' into m_AccessCtrlOptions with Save, and sends options and doors back; the test, import,
' properties and delete buttons also call the server directly and reload the door list from what
' it returns.
Imports Elvivex.LIB
Public Class AccessConfiguration
    Implements ServerSetupInterface

    ''' <summary>
    ''' Working copy of the options. LoadServer takes it from the LocalServerItem, Load replaces it
    ''' with what the server returns, and Save writes the form values into it before each send.
    ''' </summary>
    Private m_AccessCtrlOptions As AccessControlOptions
    ''' <summary>
    ''' Door list shown in dgDoors. Each server call that changes doors returns a new list, which
    ''' replaces this one and is also written back to m_lsi.DoorItems so both stay the same list.
    ''' </summary>
    Private m_lstDoors As List(Of DoorItem)
    ''' <summary>
    ''' Apply button owned by the host dialog; Nothing until SetApplyButton is called, so every use
    ''' checks for Nothing first.
    ''' </summary>
    Private m_btnApply As Button
    ''' <summary>
    ''' Set by SomethingChanged, cleared by a save that passed the checks, and reported through
    ''' IsTabChanged.
    ''' </summary>
    Private m_bChanged As Boolean = False
    Private m_bLoaded As Boolean
    ''' <summary>
    ''' Vertical space shared by all groups in the layout; InitTypeSpecificComponents gives the
    ''' options and doors groups whatever the visible upper groups leave of it.
    ''' </summary>
    Private m_totalControlHeight As Integer = 300
    ''' <summary>
    ''' Server passed to LoadServer; used for the minimum version check, camera names and
    ''' GetServerID, and may be Nothing.
    ''' </summary>
    Private m_svr As Elvivex.LIB.Server
    ''' <summary>
    ''' Local server item that every CommandChannelCommands call in this class is sent to.
    ''' </summary>
    Private m_lsi As LocalServerItem
    ''' <summary>
    ''' List handed on unchanged to the DoorImport and DoorProperties dialogs.
    ''' </summary>
    Private m_aryLsi As ArrayList

    Public Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Set by the host before the door dialogs are opened; this class only passes it on.
    ''' </summary>
    Public Property AryLsi() As ArrayList
        Get
            Return m_aryLsi
        End Get
        Set(ByVal value As ArrayList)
            m_aryLsi = value
        End Set
    End Property

    ''' <summary>
    ''' Needs LoadServer to have run first, because every step here uses m_lsi. The options set by
    ''' LoadServer are replaced by a fresh fetch from the server.
    ''' </summary>
    Private Sub AccessConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Icon = My.Resources.OEMManagement.viewer()

        ' Get only the access options of selected SERVER
        m_AccessCtrlOptions = CommandChannelCommands.GetAccessControlInfo(m_lsi)

        ' Cancel and close if no access control options could be retrieved from the server
        If m_AccessCtrlOptions Is Nothing Then
            ' Without options the fields cannot be filled, so the page closes with Cancel before
            ' anything else runs.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Return
        End If

        ' Fill 'Access Control Type' combo box with selections
        Me.FillAccessControlTypes()

        ' Loop through the object retrieved from the servers and assign values (as string and get correct type) to corresponding form fields
        Me.PopulateAllFormFields()

        ' Get array of doors and populate datagridview
        m_lstDoors = m_lsi.DoorItems
        m_lsi.DoorItems = m_lstDoors
        ' Rows are built from the list already held on the local server item, not fetched again.
        Me.PopulateDoorTable()

        ' Toggle child items based on whether the parent is selected or disabled
        chkEnable_CheckedChanged(Nothing, Nothing)

        ' Filling the combo and fields above raises SelectedIndexChanged, TextChanged and
        ' CheckedChanged, and the direct chkEnable call also reaches SomethingChanged; these lines
        ' undo that, so a freshly loaded page reads as unchanged and Apply stays off.
        If m_btnApply IsNot Nothing Then
            m_btnApply.Enabled = False
        End If

        m_bChanged = False
        OEMControl.StampForm(Me, My.Resources.MonitorStation, True, True)
    End Sub

    '-- ACCESSOR/SETTER ROUTINE -----------------------------------------------------------------------------------------------------------------

    ' Fill 'Access Control Type' combo box with selections
    Private Sub FillAccessControlTypes()

        ' Add options
        Dim ACCtrlType As New myAccessCtrlCombo

        ' i.e. "Blackboard"
        ACCtrlType.MyName = "Blackboard"
        ACCtrlType.MyType = VITypes.ACCESSCONTROLTYPE.DB_NAMED
        ' Add items to combo box
        cboxAccCtrlType.Items.Add(ACCtrlType)

        ' The order of Items.Add sets the indexes used below. A restricted system lists only the
        ' DB_NAMED entry and hides the combo; otherwise all seven entries are listed and the
        ' second one is the default.
        If Not VI.IsBlackboardSystem() Then
            ACCtrlType = New myAccessCtrlCombo
            ' i.e. "Monitorcast"
            ACCtrlType.MyName = "MonitorCast"
            ACCtrlType.MyType = VITypes.ACCESSCONTROLTYPE.S_MONITOR_CAST
            ' Add items to combo box
            cboxAccCtrlType.Items.Add(ACCtrlType)

            ACCtrlType = New myAccessCtrlCombo
            ' i.e. "Isonas"
            ACCtrlType.MyName = "Isonas"
            ACCtrlType.MyType = VITypes.ACCESSCONTROLTYPE.ODBC_ISONAS
            ' Add items to combo box
            cboxAccCtrlType.Items.Add(ACCtrlType)

            ACCtrlType = New myAccessCtrlCombo
            ' i.e. "Paxton"
            ACCtrlType.MyName = "Paxton"
            ' i.e. "id = ACCESSCONTROLType.PAXTON"
            ACCtrlType.MyType = VITypes.ACCESSCONTROLTYPE.PAXTON
            ' Add items to combo box
            cboxAccCtrlType.Items.Add(ACCtrlType)

            ACCtrlType = New myAccessCtrlCombo
            ' i.e. "Infinias" 
            ACCtrlType.MyName = "Infinias"
            ' i.e. "id = ACCESSCONTROLType.Infinias"
            ACCtrlType.MyType = VITypes.ACCESSCONTROLTYPE.INFINIAS
            ' Add items to combo box
            cboxAccCtrlType.Items.Add(ACCtrlType)

            ACCtrlType = New myAccessCtrlCombo
            ' i.e. "Open Options"
            ACCtrlType.MyName = "Open Options"
            ' i.e. "id = ACCESSCONTROLType.OpenOptions"
            ACCtrlType.MyType = VITypes.ACCESSCONTROLTYPE.OPENOPTIONS
            ' Add items to combo box
            cboxAccCtrlType.Items.Add(ACCtrlType)

            ' The display text of the GENERIC entry comes from the server, so it can differ
            ' between servers.
            ACCtrlType = New myAccessCtrlCombo

            ' Determine what provider to use and look up the display name.
            ACCtrlType.MyName = CommandChannelCommands.GetAccessControlGenericDisplayName(m_lsi)
            ACCtrlType.MyType = VITypes.ACCESSCONTROLTYPE.GENERIC
            ' Add items to combo box
            cboxAccCtrlType.Items.Add(ACCtrlType)

            lblAccessControlType.Visible = True
            cboxAccCtrlType.Visible = True

            ' Set default value to 2nd element in 'TYPE' combo box
            cboxAccCtrlType.SelectedIndex = 1
        Else
            lblAccessControlType.Visible = False
            cboxAccCtrlType.Visible = False

            ' Set default value to 1st element in 'TYPE' combo box
            cboxAccCtrlType.SelectedIndex = 0
        End If

    End Sub

    ' Loop through the object retrieved from the servers and assign values (as string and get correct type) to corresponding form fields
    Private Sub PopulateAllFormFields()
        ' Enabled Check Box
        chkEnable.Checked = m_AccessCtrlOptions.Enabled

        ' Select 'Access Control Type' combo box
        For Each item As myAccessCtrlCombo In cboxAccCtrlType.Items
            ' No Exit For, so the last item with a matching type wins. If the stored type is not
            ' in the list, the default index set by FillAccessControlTypes stays selected.
            If m_AccessCtrlOptions.Type = item.MyType Then
                cboxAccCtrlType.SelectedItem = item
            End If
        Next

        ' Connection String Textbox
        If (m_AccessCtrlOptions.ConnectionString.Length > 0) Then
            ' An empty stored string leaves the text box as it was rather than clearing it.
            txtConnectionString.Text = m_AccessCtrlOptions.ConnectionString
        End If

        ' Options Checkboxes
        chkLogEvents.Checked = m_AccessCtrlOptions.EventsInMotionLog
        chkAlarmLog.Checked = m_AccessCtrlOptions.AlarmsInSystemLog
        chkMSAlarms.Checked = m_AccessCtrlOptions.SendOutAlarms
        chkMSEntries.Checked = m_AccessCtrlOptions.SendOutEntries

        ' Options Numeric Up-Dn
        numAlarms.Value = m_AccessCtrlOptions.AlarmInterval
        ' The NumericUpDown controls reject values outside their Minimum and Maximum, so stored
        ' intervals must fit those ranges.
        numEvents.Value = m_AccessCtrlOptions.EventInterval

        ' Local Info Fields
        txtServer.Text = m_AccessCtrlOptions.HostIP
        ' Numbers are shown as text here; Save parses them back with CInt or Val after
        ' ValidateFields has checked them.
        txtPort.Text = m_AccessCtrlOptions.PortID.ToString()
        txtUser.Text = m_AccessCtrlOptions.OperatorName
        txtPassword.Text = m_AccessCtrlOptions.OperatorPassword

        ' Photo fields
        txtPhotoPath.Text = m_AccessCtrlOptions.ImageFolder
        txtPhotoUser.Text = m_AccessCtrlOptions.Photo_UserName
        txtPhotoPassword.Text = m_AccessCtrlOptions.Photo_Password

        ' Additional Info fields
        txtEventPort.Text = m_AccessCtrlOptions.EventPortID.ToString()
        txtAPIKey.Text = m_AccessCtrlOptions.APIKey
        txtSiteId.Text = m_AccessCtrlOptions.SiteId.ToString()
    End Sub

    ''' <summary>
    ''' Every control is first made visible, so that hiding done for a previously chosen type does
    ''' not carry over; the Select below then hides only what the chosen type does not use.
    ''' </summary>
    Private Sub InitTypeSpecificComponents()
        ' Change the visibility of each group based on the type of access control
        grpConnectionInfo.Visible = True
        txtServer.Visible = True
        txtPort.Visible = True
        txtUser.Visible = True
        txtPassword.Visible = True
        grpConnectionString.Visible = True
        btnTestConnectionString.Visible = True
        grpAdditionalInfo.Visible = True
        txtSiteId.Visible = True
        txtEventPort.Visible = True
        txtAPIKey.Visible = True
        grpPhoto.Visible = True
        txtPhotoUser.Visible = True
        txtPhotoPassword.Visible = True
        txtPhotoPath.Visible = True
        btnBrowsePhotoFolder.Visible = True
        grpOptions.Visible = True
        chkLogEvents.Visible = True
        chkAlarmLog.Visible = True
        chkMSAlarms.Visible = True
        chkMSEntries.Visible = True
        pnlAlarmInterval.Visible = True
        pnlEventInterval.Visible = True
        grpDoors.Visible = True
        dgDoors.Visible = True
        btnImport.Visible = True
        btnProperties.Visible = True
        btnDeleteDoor.Visible = True
        btnDeleteAllDoors.Visible = True

        ' Runs on every SelectedIndexChanged, so the combo must have an item selected when it
        ' fires.
        Select Case DirectCast(cboxAccCtrlType.SelectedItem, myAccessCtrlCombo).MyType
            Case VITypes.ACCESSCONTROLTYPE.DB_NAMED
                grpConnectionInfo.Visible = False
                grpAdditionalInfo.Visible = False
                grpPhoto.Visible = False
            Case VITypes.ACCESSCONTROLTYPE.S_MONITOR_CAST
                grpConnectionString.Visible = False
                grpAdditionalInfo.Visible = False
                pnlEventInterval.Visible = False
                pnlAlarmInterval.Visible = False
                txtPassword.Visible = False
                txtPhotoUser.Visible = False
                txtPhotoPassword.Visible = False
            Case VITypes.ACCESSCONTROLTYPE.ODBC_ISONAS
                grpConnectionString.Visible = False
                grpAdditionalInfo.Visible = False
                pnlEventInterval.Visible = False
                pnlAlarmInterval.Visible = False
                txtPhotoUser.Visible = False
                txtPhotoPassword.Visible = False
            Case VITypes.ACCESSCONTROLTYPE.PAXTON
                grpConnectionString.Visible = False
                grpAdditionalInfo.Visible = False
                grpPhoto.Visible = False
                pnlAlarmInterval.Visible = False
            Case VITypes.ACCESSCONTROLTYPE.INFINIAS
                grpConnectionString.Visible = False
                grpPhoto.Visible = False
                pnlEventInterval.Visible = False
                pnlAlarmInterval.Visible = False
                txtSiteId.Visible = False
                txtAPIKey.Visible = False
            Case VITypes.ACCESSCONTROLTYPE.OPENOPTIONS
                grpConnectionString.Visible = False
                grpPhoto.Visible = False
                txtUser.Visible = False
                txtPassword.Visible = False
                txtEventPort.Visible = False
            Case VITypes.ACCESSCONTROLTYPE.GENERIC
                txtSiteId.Visible = False
                txtAPIKey.Visible = False
                grpPhoto.Visible = False
                grpOptions.Visible = False
                btnTestConnectionString.Visible = False
            ' A type with no layout closes the page with Cancel instead of showing a partial form.
            Case Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
                Return
        End Select

        ' Adjust height of options and door groups
        Dim usedHeight As Integer = 0
        If grpConnectionInfo.Visible Then
            usedHeight = usedHeight + grpConnectionInfo.Height
        End If
        If grpConnectionString.Visible Then
            usedHeight = usedHeight + grpConnectionString.Height
        End If
        If grpAdditionalInfo.Visible Then
            usedHeight = usedHeight + grpAdditionalInfo.Height
        End If
        If grpPhoto.Visible Then
            usedHeight = usedHeight + grpPhoto.Height
        End If

        ' For example, if only the connection-info group (120) and the photo group (80) stay
        ' visible, usedHeight is 200 and options and doors each get 300 - 200 = 100. Both groups
        ' get the same height.
        grpOptions.Height = m_totalControlHeight - usedHeight
        grpDoors.Height = grpOptions.Height
    End Sub

    Private Sub PopulateDoorTable()
        ' Clear
        dgDoors.Rows.Clear()
        Dim setAryRowData As String()
        Dim svrDescr As String

        ' One row per door, with columns in the order the grid defines: ID, door name, server
        ' name, camera name, server ID and camera ID.
        For Each i As DoorItem In m_lstDoors
            svrDescr = String.Empty
            ' The server name is filled in only for doors on the server of m_lsi; doors from other
            ' servers show an empty server column.
            If i.ServerID = m_lsi.Server.ServerID Then
                svrDescr = m_lsi.Server.ServerName
            End If
            ' The first cell holds DeviceAddressID, or DoorID as text when DeviceAddressID is
            ' Nothing. btnProperties_Click and btnDeleteDoor_Click match rows back to doors by
            ' this same rule, so both places must change together.
            If (i.DeviceAddressID Is Nothing) Then
                setAryRowData = New String() {i.DoorID.ToString, i.DoorName, svrDescr, GetCameraNameFromID(i.CameraID), i.ServerID.ToString(), i.CameraID.ToString()}
                dgDoors.Rows.Add(setAryRowData)
            Else
                setAryRowData = New String() {i.DeviceAddressID, i.DoorName, svrDescr, GetCameraNameFromID(i.CameraID), i.ServerID.ToString(), i.CameraID.ToString()}
                dgDoors.Rows.Add(setAryRowData)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns a camera ID into a name for the door grid by searching m_svr.Cameras.
    ''' </summary>
    Private Function GetCameraNameFromID(ByVal iCameraID As Integer) As String
        Dim result As String = String.Empty

        ' An ID of 0 means no camera is assigned.
        If iCameraID = 0 Then
            Return "Not set"
        End If

        ' Without a server or camera list no lookup is possible, so this also gives "Not set".
        If m_svr Is Nothing OrElse m_svr.Cameras Is Nothing Then
            Return "Not set"
        End If

        For Each cam As Camera In m_svr.Cameras
            If cam.CameraID = iCameraID Then
                Return cam.CameraName
            End If
        Next

        ' An ID that matches no camera, e.g. 7 when the list holds only 3 and 5, returns the empty
        ' string, not "Not set".
        Return result
    End Function

    ' Toggle child items based on whether the parent is selected or disabled
    Private Sub chkEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnable.CheckedChanged
        ' Only enables or disables the groups; it does not change what is visible. Load calls it
        ' directly with Nothing arguments to apply the loaded Enabled value.
        grpConnectionInfo.Enabled = chkEnable.Checked
        grpConnectionString.Enabled = chkEnable.Checked
        grpAdditionalInfo.Enabled = chkEnable.Checked
        grpPhoto.Enabled = chkEnable.Checked
        grpOptions.Enabled = chkEnable.Checked
        grpDoors.Enabled = chkEnable.Checked

        'Enable Button
        SomethingChanged()
    End Sub

    ' Enable Button
    Private Sub SomethingChanged()
        ' Each change from an event handler leads here; the apply button is switched on and the
        ' flag read by IsTabChanged is set.
        If m_btnApply IsNot Nothing Then
            m_btnApply.Enabled = True
        End If

        m_bChanged = True
    End Sub

    '-- EVENT ROUTINE -----------------------------------------------------------------------------------------------------------------

    ' Test the connection with the specified information
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestConnectionString.Click, btnTestConnection.Click
        ' Validate ALL fields depending on what had been checked or not by user
        If ValidateFields() Then
            Save() ' Save so the server and database can be called upon to get the event data

            ' Save configuration so the DLL can be utilized
            ' This save must be done so the server has the most recent data for testing
            CommandChannelCommands.SetAccessControlInfo(m_AccessCtrlOptions, m_lsi)

            ' The connection test is a server round trip, so the wait cursor is shown; Finally
            ' puts the default cursor back whether the call returns or throws.
            Try
                Me.Cursor = Cursors.WaitCursor
                ' The test runs against the options just sent, so those settings are already
                ' stored on the server even if the user later cancels the dialog.
                If (CommandChannelCommands.TestAccessControlConnection(m_AccessCtrlOptions, m_lsi)) Then
                    System.Windows.Forms.MessageBox.Show(My.Resources.AccessCtrlConnection_OK, My.Resources.AccessConfig, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    System.Windows.Forms.MessageBox.Show(My.Resources.AccessCtrlConnection_Error, My.Resources.AccessConfig, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch ex As Exception
            Finally
                Me.Cursor = Cursors.Default
            End Try

        End If
    End Sub

    ' Start the Door Import Form
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        ' Validate ALL fields depending on what had been checked or not by user
        If ValidateFields() Then
            ' The import dialog reads the server settings to find doors, so the current form
            ' values are sent first.
            Save()
            ' Set this before creating, so we can use their parameters to get their door details
            CommandChannelCommands.SetAccessControlInfo(m_AccessCtrlOptions, m_lsi)
            Dim frmDoorImport As New DoorImport(m_lsi, m_AccessCtrlOptions, m_aryLsi)
            ' Modal; the door list is fetched again after it closes, whatever result it returned,
            ' so rows added by the import appear in the grid.
            frmDoorImport.ShowDialog()
            ' Get the latest updated info.
            m_lstDoors = CommandChannelCommands.GetAllDoorItems(m_lsi)
            m_lsi.DoorItems = m_lstDoors
            Me.PopulateDoorTable()
        End If
    End Sub

    '-- SETTER ROUTINE -----------------------------------------------------------------------------------------------------------------

    ' This is the label that will displayed for this options page
    Public Function GetName() As String Implements ServerSetupInterface.GetName
        ' Used by the host as the label for this page.
        Return My.Resources.AccessConfig
    End Function

    ' Send the change (if any) to server
    Public Sub GetServerChanges(ByRef svr As Elvivex.LIB.Server) Implements Elvivex.UI.ServerSetupInterface.GetServerChanges
        ' Validate ALL fields depending on what had been checked or not by user
        If ValidateFields() Then
            ' When validation fails, nothing is sent and the ValidateFields message is the only
            ' feedback.
            Save()
            ' Save Door settings (i.e. Door Name, Server ID, associated Camera)
            If m_lstDoors.Count > 0 Then
                CommandChannelCommands.SaveDoorItems(m_lstDoors, m_lsi)
            End If
            ' Save Access Control setting (i.e. Enable and all Server information)
            CommandChannelCommands.SetAccessControlInfo(m_AccessCtrlOptions, m_lsi)
        End If
    End Sub

    ' Validate ALL fields depending on what had been checked or not by user
    Private Function ValidateFields() As Boolean
        ' Stays False unless a Case sets it, so a type with no Case here, or an exception, makes
        ' validation fail.
        Dim returnVal As Boolean = False

        'Populate Error Params
        Dim iErrorCount As Integer = 0
        Dim strError As String = String.Empty

        ' If access control is enabled
        ' Validate each possible field according to what was selected from the combo box with each selection's min requirements
        If Not chkEnable.Checked Then
            ' If disabled, exit function
            Return True

        Else
            ' Any exception in the checks, such as no item being selected in the combo, is caught
            ' and the function returns returnVal as set so far.
            Try
                ' Check 'Access Control Type' combo to see what is requirement to fill in fields
                Select Case DirectCast(cboxAccCtrlType.SelectedItem, myAccessCtrlCombo).MyType
                    ' Only the port is checked; an error message is shown when it is not numeric.
                    Case VITypes.ACCESSCONTROLTYPE.S_MONITOR_CAST
                        If IsNumeric(txtPort.Text) Then
                            returnVal = True
                        Else
                            System.Windows.Forms.MessageBox.Show(My.Resources.AccessCtrlInvalidPort_Error, My.Resources.AccessConfig, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    ' Needs a non-empty connection string; on failure no message is shown.
                    Case VITypes.ACCESSCONTROLTYPE.DB_NAMED
                        If txtConnectionString.Text.Length > 0 Then returnVal = True _
                        Else returnVal = False
                    ' Needs server, user and a numeric port; VB And evaluates all three checks,
                    ' and no message is shown on failure.
                    Case VITypes.ACCESSCONTROLTYPE.PAXTON
                        If txtServer.Text.Length > 0 And txtUser.Text.Length > 0 And IsNumeric(txtPort.Text) Then returnVal = True _
                        Else returnVal = False
                    ' From here on, each missing value is appended to strError so the message
                    ' lists all of them at once instead of one at a time.
                    Case VITypes.ACCESSCONTROLTYPE.INFINIAS
                        If txtServer.Text.Length = 0 Then
                            iErrorCount += 1
                            strError = strError & "Server, "
                        End If
                        If Not IsNumeric(txtPort.Text) Or txtPort.Text = "0" Then
                            iErrorCount += 1
                            strError = strError & "Port, "
                        End If
                        If txtUser.Text.Length = 0 Then
                            iErrorCount += 1
                            strError = strError & "User, "
                        End If
                        If Not IsNumeric(txtEventPort.Text) Or txtEventPort.Text = "0" Then
                            iErrorCount += 1
                            strError = strError & "Event Port, "
                        End If
                        If iErrorCount > 0 Then
                            ' For example, with server and port missing, strError is "Server,
                            ' Port, "; Trim gives "Server, Port," and TrimEnd gives "Server,
                            ' Port", shown after the fixed prefix.
                            System.Windows.Forms.MessageBox.Show("The following values are required: " + strError.Trim.TrimEnd(","c), My.Resources.AccessConfig, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False

                        Else
                            Return True
                        End If
                    ' Same pattern as above, but the image path is required and the event port is
                    ' not.
                    Case VITypes.ACCESSCONTROLTYPE.ODBC_ISONAS
                        If txtServer.Text.Length = 0 Then
                            iErrorCount += 1
                            strError = strError & "Server, "
                        End If
                        If Not IsNumeric(txtPort.Text) Or txtPort.Text = "0" Then
                            iErrorCount += 1
                            strError = strError & "Port, "
                        End If
                        If txtUser.Text.Length = 0 Then
                            iErrorCount += 1
                            strError = strError & "User, "
                        End If
                        If txtPhotoPath.Text.Length = 0 Then
                            iErrorCount += 1
                            strError = strError & "Image Path, "
                        End If
                        If iErrorCount > 0 Then
                            System.Windows.Forms.MessageBox.Show("The following values are required: " + strError.Trim.TrimEnd(","c), My.Resources.AccessConfig, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        Else
                            Return True
                        End If
                    ' Needs site ID and API key in place of user and event port; the site ID must
                    ' be numeric and not "0".
                    Case VITypes.ACCESSCONTROLTYPE.OPENOPTIONS
                        If txtServer.Text.Length = 0 Then
                            iErrorCount += 1
                            strError = strError & "Server, "
                        End If
                        If Not IsNumeric(txtPort.Text) Or txtPort.Text = "0" Then
                            iErrorCount += 1
                            strError = strError & "Port, "
                        End If
                        If Not IsNumeric(txtSiteId.Text) Or txtSiteId.Text = "0" Then
                            iErrorCount += 1
                            strError = strError & "Site ID, "
                        End If
                        If txtAPIKey.Text.Length = 0 Then
                            iErrorCount += 1
                            strError = strError & "API Key, "
                        End If
                        If iErrorCount > 0 Then
                            System.Windows.Forms.MessageBox.Show("The following values are required: " + strError.Trim.TrimEnd(","c), My.Resources.AccessConfig, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        Else
                            Return True
                        End If
                    ' The event port only has to be numeric here; unlike the port, "0" is
                    ' accepted.
                    Case VITypes.ACCESSCONTROLTYPE.GENERIC
                        If txtServer.Text.Length = 0 Then
                            iErrorCount += 1
                            strError = strError & "Server, "
                        End If
                        If Not IsNumeric(txtPort.Text) Or txtPort.Text = "0" Then
                            iErrorCount += 1
                            strError = strError & "Port, "
                        End If
                        If Not IsNumeric(txtEventPort.Text) Then
                            iErrorCount += 1
                            strError = strError & "Event Port, "
                        End If
                        If iErrorCount > 0 Then
                            System.Windows.Forms.MessageBox.Show("The following values are required: " + strError.Trim.TrimEnd(","c), My.Resources.AccessConfig, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        Else
                            Return True
                        End If
                End Select
            Catch ex As Exception
            End Try
        End If

        ' Reached by the types that only set returnVal, and when an exception was caught.
        Return returnVal
    End Function

    ' Save the form field values for each 'Control Type'
    Private Sub Save()
        ' These shared fields are copied for every type, even when access control is disabled.
        m_AccessCtrlOptions.Enabled = chkEnable.Checked
        m_AccessCtrlOptions.Type = DirectCast(cboxAccCtrlType.SelectedItem, myAccessCtrlCombo).MyType
        m_AccessCtrlOptions.EventsInMotionLog = chkLogEvents.Checked
        m_AccessCtrlOptions.AlarmsInSystemLog = chkAlarmLog.Checked
        m_AccessCtrlOptions.SendOutAlarms = chkMSAlarms.Checked
        m_AccessCtrlOptions.SendOutEntries = chkMSEntries.Checked
        m_AccessCtrlOptions.AlarmInterval = numAlarms.Value
        m_AccessCtrlOptions.EventInterval = numEvents.Value

        ' Every type-specific field is cleared first, so values typed for another type are not
        ' sent along with the selected one.
        m_AccessCtrlOptions.HostIP = String.Empty
        m_AccessCtrlOptions.PortID = 0
        m_AccessCtrlOptions.OperatorName = String.Empty
        m_AccessCtrlOptions.OperatorPassword = String.Empty
        m_AccessCtrlOptions.ConnectionString = String.Empty
        m_AccessCtrlOptions.Photo_UserName = String.Empty
        m_AccessCtrlOptions.Photo_Password = String.Empty
        m_AccessCtrlOptions.ImageFolder = String.Empty
        m_AccessCtrlOptions.EventPortID = 0
        m_AccessCtrlOptions.APIKey = String.Empty
        m_AccessCtrlOptions.SiteId = 0

        ' Copies only the fields that the selected type's layout in InitTypeSpecificComponents
        ' leaves for it.
        Select Case m_AccessCtrlOptions.Type
            Case VITypes.ACCESSCONTROLTYPE.DB_NAMED
                m_AccessCtrlOptions.ConnectionString = txtConnectionString.Text
            Case VITypes.ACCESSCONTROLTYPE.S_MONITOR_CAST
                m_AccessCtrlOptions.HostIP = txtServer.Text
                ' CInt throws on non-numeric text; it depends on ValidateFields having checked the
                ' port before Save runs.
                m_AccessCtrlOptions.PortID = CInt(txtPort.Text)
                m_AccessCtrlOptions.OperatorName = txtUser.Text
                m_AccessCtrlOptions.ImageFolder = txtPhotoPath.Text
            Case VITypes.ACCESSCONTROLTYPE.ODBC_ISONAS
                m_AccessCtrlOptions.HostIP = txtServer.Text
                ' NOTE OK since we validate before to make sure it's numeric
                m_AccessCtrlOptions.PortID = Val(txtPort.Text)
                m_AccessCtrlOptions.OperatorName = txtUser.Text
                m_AccessCtrlOptions.OperatorPassword = txtPassword.Text
                m_AccessCtrlOptions.ImageFolder = txtPhotoPath.Text
            Case VITypes.ACCESSCONTROLTYPE.PAXTON
                m_AccessCtrlOptions.OperatorName = txtUser.Text
                m_AccessCtrlOptions.OperatorPassword = txtPassword.Text
                m_AccessCtrlOptions.HostIP = txtServer.Text
                m_AccessCtrlOptions.PortID = CInt(txtPort.Text)
            Case VITypes.ACCESSCONTROLTYPE.INFINIAS
                m_AccessCtrlOptions.HostIP = txtServer.Text
                m_AccessCtrlOptions.PortID = CInt(txtPort.Text)
                m_AccessCtrlOptions.OperatorName = txtUser.Text
                m_AccessCtrlOptions.OperatorPassword = txtPassword.Text
                m_AccessCtrlOptions.EventPortID = CInt(txtEventPort.Text)
            Case VITypes.ACCESSCONTROLTYPE.OPENOPTIONS
                m_AccessCtrlOptions.HostIP = txtServer.Text
                m_AccessCtrlOptions.PortID = CInt(txtPort.Text)
                m_AccessCtrlOptions.APIKey = txtAPIKey.Text
                m_AccessCtrlOptions.SiteId = CInt(txtSiteId.Text)
            Case VITypes.ACCESSCONTROLTYPE.GENERIC
                m_AccessCtrlOptions.HostIP = txtServer.Text
                m_AccessCtrlOptions.PortID = CInt(txtPort.Text)
                m_AccessCtrlOptions.OperatorName = txtUser.Text
                m_AccessCtrlOptions.OperatorPassword = txtPassword.Text
                ' The GENERIC type is the only one that sends both a connection string and server
                ' details.
                m_AccessCtrlOptions.ConnectionString = txtConnectionString.Text
                m_AccessCtrlOptions.EventPortID = CInt(txtEventPort.Text)
        End Select
    End Sub

    ' Get the Server ID
    Public Function GetServerID() As Integer Implements ServerSetupInterface.GetServerID
        ' Returns 0 when LoadServer was given no server.
        If (Not m_svr Is Nothing) Then
            Return m_svr.ServerID
        Else
            Return 0
        End If
    End Function

    ' Returns current form
    Public Function GetSetupForm() As Form Implements ServerSetupInterface.GetSetupForm
        Return Me
    End Function

    ' Returns whether anything on this page has changed
    Public Function IsTabChanged() As Boolean Implements ServerSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    ' Loads the access control options for the specified local server and server ID by LsI
    Public Sub LoadServer(ByRef servIn As Server, ByRef lsi As LocalServerItem) Implements ServerSetupInterface.LoadServer
        ' NOTE: These will be set on save.
        m_lsi = lsi
        ' The minimum version check decides whether the settings panel or the not-supported panel
        ' is shown; with no server neither panel is changed.
        m_svr = servIn
        If servIn IsNot Nothing Then
            If Not servIn.CheckMinVersion(4, 1, 5, 0) Then
                pnlNotSupported.Visible = True
                pnlAccessControl.Visible = False
            Else
                pnlNotSupported.Visible = False
                pnlAccessControl.Visible = True
            End If
        End If

        ' Set form vals based on LSI only values
        If Not lsi Is Nothing Then
            ' Door list and options are taken from the local server item here; Load later replaces
            ' the options with a fetch from the server.
            m_AccessCtrlOptions = m_lsi.AccessControl

            m_lstDoors = m_lsi.DoorItems
        End If
    End Sub

    ' Send the change (if any) to server
    Public Function SaveServerInfo() As Boolean Implements ServerSetupInterface.SaveServerInfo
        ' Same steps as GetServerChanges, but m_bChanged is also cleared once the send has run.
        If ValidateFields() Then
            Save()

            ' Save Door settings (i.e. Door Name, Server ID, associated Camera)
            If m_lstDoors.Count > 0 Then
                CommandChannelCommands.SaveDoorItems(m_lstDoors, m_lsi)
            End If

            ' Save Access Control setting (i.e. Enable and all Server information)
            CommandChannelCommands.SetAccessControlInfo(m_AccessCtrlOptions, m_lsi)
            ' Only a save that passed validation clears the flag, so a failed save keeps
            ' IsTabChanged true.
            m_bChanged = False
        End If
    End Function

    ' Pass in the apply button
    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements ServerSetupInterface.SetApplyButton
        ' Kept so SomethingChanged and Load can switch the host's apply button.
        m_btnApply = btnApply
    End Sub

    ''' <summary>
    ''' All type, text, number and check box controls share this handler, so any edit marks the page
    ''' as changed; add new input controls to this Handles list.
    ''' </summary>
    Private Sub formControls_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxAccCtrlType.SelectedIndexChanged, _
    txtServer.TextChanged, txtPort.TextChanged, _
    txtPassword.TextChanged, txtUser.TextChanged, txtConnectionString.TextChanged, _
    numAlarms.ValueChanged, numEvents.ValueChanged, chkLogEvents.CheckedChanged, chkAlarmLog.CheckedChanged, _
    chkMSAlarms.CheckedChanged, chkMSEntries.CheckedChanged, _
    txtEventPort.TextChanged, txtPhotoUser.TextChanged, txtPhotoPassword.TextChanged, txtPhotoPath.TextChanged, _
    txtAPIKey.TextChanged, txtSiteId.TextChanged
        SomethingChanged()
    End Sub

    '-- SETTER ROUTINE -----------------------------------------------------------------------------------------------------------------

    ' Display the door properties form
    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProperties.Click
        ' The dialog is created before the selection check, so it is also created when no row is
        ' selected.
        Dim frmDoorProperties As New DoorProperties(m_lsi, m_aryLsi)

        If m_lstDoors Is Nothing OrElse dgDoors.SelectedRows.Count < 1 Then
            Return
        End If

        Dim setDoorNdx As System.Windows.Forms.DataGridViewRow
        setDoorNdx = dgDoors.SelectedRows.Item(0)
        ' The first-column value of the selected row, as written by PopulateDoorTable.
        Dim devId As String = setDoorNdx.Cells(clmDeviceAddressID.Name).Value

        For Each door As DoorItem In m_lstDoors
            If (door.DeviceAddressID Is Nothing) Then
                ' Doors without a device address are matched by numeric DoorID; IsNumeric guards
                ' the CInt conversion.
                If (IsNumeric(devId) AndAlso (door.DoorID = CInt(devId))) Then
                    frmDoorProperties.DoorItem = door
                    If (frmDoorProperties.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                        ' Get the latest updated info.
                        m_lstDoors = CommandChannelCommands.GetAllDoorItems(m_lsi)
                        m_lsi.DoorItems = m_lstDoors
                        Me.PopulateDoorTable()
                    End If
                    ' Only the first matching door is opened. The door list is reloaded from the
                    ' server only when the dialog returns OK.
                    Exit Sub
                End If
            Else
                ' Doors with a device address are matched by comparing the address text directly.
                If (door.DeviceAddressID = devId) Then
                    frmDoorProperties.DoorItem = door
                    If (frmDoorProperties.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                        ' Get the latest updated info.
                        m_lstDoors = CommandChannelCommands.GetAllDoorItems(m_lsi)
                        m_lsi.DoorItems = m_lstDoors
                        Me.PopulateDoorTable()
                    End If
                    Exit Sub
                End If

            End If


        Next

    End Sub

    Private Sub btnDeleteDoor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteDoor.Click
        If m_lstDoors Is Nothing OrElse dgDoors.SelectedRows.Count < 1 Then
            Return
        End If
        Dim dgRow As System.Windows.Forms.DataGridViewRow
        dgRow = dgDoors.SelectedRows.Item(0)
        Dim devId As String = dgRow.Cells(clmDeviceAddressID.Name).Value

        For Each door As DoorItem In Me.m_lstDoors
            If (door.DeviceAddressID Is Nothing) Then
                If (IsNumeric(devId) AndAlso (door.DoorID = CInt(devId))) Then
                    ' The server deletes the door and returns the new list, which replaces
                    ' m_lstDoors during the loop.
                    m_lstDoors = CommandChannelCommands.DeleteDoorItem(door, m_lsi)
                    m_lsi.DoorItems = m_lstDoors
                    Me.PopulateDoorTable()
                    ' Leaving right away also ends the For Each over the list that was just
                    ' replaced.
                    Exit Sub
                End If
            Else
                If (door.DeviceAddressID = devId) Then
                    m_lstDoors = CommandChannelCommands.DeleteDoorItem(door, m_lsi)
                    m_lsi.DoorItems = m_lstDoors
                    Me.PopulateDoorTable()
                    Exit Sub
                End If
            End If


        Next

    End Sub

    Private Sub btnDeleteAllDoors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAllDoors.Click
        ' Clears every door for the local server without checking the grid selection; the returned
        ' list refills the grid.
        m_lstDoors = CommandChannelCommands.DeleteAllDoorItems(m_lsi)
        m_lsi.DoorItems = m_lstDoors
        Me.PopulateDoorTable()
    End Sub

    Private Sub cboxAccCtrlType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxAccCtrlType.SelectedIndexChanged
        ' Re-lays out the form for the new type; the other handler on this event marks the page
        ' changed.
        InitTypeSpecificComponents()
    End Sub

    ' "Open Folder Browser Dialog" used to determine folder where images are stored for ODBC_ISONAS
    Private Sub btnBrowsePhotoFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowsePhotoFolder.Click
        Dim fbd As New FolderBrowserDialog()
        fbd.Description = "Select the folder where images are stored."
        fbd.ShowNewFolderButton = False
        ' Setting txtPhotoPath.Text below raises TextChanged, which marks the page changed.
        Dim result As Windows.Forms.DialogResult = fbd.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then
            ' Only an OK result changes the path; Cancel leaves the old value.
            Me.txtPhotoPath.Text = fbd.SelectedPath
        End If
    End Sub
End Class
