' A login dialog that saves the chosen login mode and credentials into the shared
' MonitorStation.m_mOptions and closes with OK once its checks pass. Load fills the fields from
' saved options and config values, then ticks the radio buttons and Windows-login box to match the
' saved mode. btnOK maps those controls onto one of eight login modes, tests the database or
' login-server connection where the mode needs one, and can authenticate against the directory. It
' then saves the domain and server to config and calls PasswordCheck. The connection string
' m_strDB is kept in step with the database box, and the server list fetched on OK stays available
' through GetLoginServerAryLsi.
Imports Elvivex
Imports Elvivex.UI
Imports Elvivex.LIB
Imports Elvivex.LIB.DirectoryService
Imports System.DirectoryServices
Imports System.DirectoryServices.ActiveDirectory
Imports VI = Elvivex
Public Class MonitorLogin
    ''' <summary>
    ''' Chooses between the compact form and the expanded form that shows the login options.
    ''' </summary>
    Private Enum Mode
        Standard = 0
        Advanced = 1
    End Enum
    Private m_mode As Mode = Mode.Standard
    ''' <summary>
    ''' Form heights applied by SetModeValues: the small one hides the options group, the big one
    ''' shows it.
    ''' </summary>
    Private Const SMALL_HEIGHT As Integer = 153
    Private Const BIG_HEIGHT As Integer = 448
    ''' <summary>
    ''' Cleared when the domain lookup in PopulateActiveDirectory throws; Load then leaves the
    ''' source radio buttons as they are for the two directory modes.
    ''' </summary>
    Private m_bEnableAD As Boolean = True
    ''' <summary>
    ''' Connection string for database login, seeded from the saved options in Load, replaced by
    ''' btnDatabase and rebuilt by txtDatabase edits; it is stored in the options only after the
    ''' SERVERS query in btnOK succeeds.
    ''' </summary>
    Private m_strDB As String
    ''' <summary>
    ''' Stays False while Load writes txtDatabase.Text, so that write does not fire a rebuild of
    ''' m_strDB in txtDatabase_TextChanged.
    ''' </summary>
    Private m_bLoaded As Boolean = False
    ''' <summary>
    ''' Server list returned by the login server in btnOK; Nothing after a failed call.
    ''' </summary>
    Private m_aryLsiLoginServer As ArrayList

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Handed to PasswordCheck at the end; it is built from the same text box, checkbox and
        ' domain as CurrentUserName.
        Dim strOld As String = UserDomainName()

        ' These values are written before any check, so they stay in the options even when a later
        ' check fails and the handler returns early.
        MonitorStation.m_mOptions.NetworkFile = txtLocation.Text
        MonitorStation.m_mOptions.LastLogingName = txtUserName.Text.Trim
        MonitorStation.m_mOptions.CurrentUserName = UserDomainName()
        MonitorStation.m_mOptions.CurrentPassword = txtPassword.Text


        ' The radio button picks the login source and the checkbox picks its Active Directory
        ' variant; if no radio button is checked, LoginModeType keeps its earlier value.
        If rdoUseLocal.Checked Then
            If chkWindowsLogin.Checked Then
                MonitorStation.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.ActiveDirectoryAdmin

            Else
                MonitorStation.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.AdministratorMode

            End If
        ElseIf rdoUser.Checked Then

            If chkWindowsLogin.Checked Then
                MonitorStation.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.ActiveDirectoryNetwork

            Else
                MonitorStation.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.NetworkUserMode

            End If
            ' Runs only for the network-user modes, after NetworkFile was set from txtLocation
            ' above.
            MonitorStation.m_mOptions.LoadNetworkOptions()
        ElseIf rdoDatabase.Checked Then
            ' A query on SERVERS through m_strDB tests the connection; an empty table counts as a
            ' failure, and on failure neither the stored connection nor the mode changes.
            Dim strCommand As String = "SELECT * from SERVERS"
            Dim ds As DataSet = SQLDB.VIExecuteDatesetE(strCommand, m_strDB, 0)
            If ds Is Nothing OrElse ds.Tables(0) Is Nothing OrElse ds.Tables(0).Rows.Count < 1 Then
                MessageBox.Show(My.Resources.ErrorNoDBConnection, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return

            End If
            MonitorStation.m_mOptions.LoginDatabaseConnection = m_strDB
            If chkWindowsLogin.Checked Then
                MonitorStation.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.ActiveDirectoryDatabaseMode

            Else
                MonitorStation.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.DatabaseMode

            End If
        ElseIf rdoLoginServer.Checked Then
            If chkWindowsLogin.Checked Then
                MonitorStation.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.ActiveDirectoryLoginServerMode

            Else
                MonitorStation.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.LoginServerMode

            End If

            ' Exceptions are swallowed and reported through the Nothing or empty check below. If
            ' the call throws, m_aryLsiLoginServer is cleared.
            Try
                Cursor = Cursors.WaitCursor
                ' GetLoginServerLsi packs the typed user name, password, server address and port
                ' for this request.
                m_aryLsiLoginServer = CommandChannelCommands.GetServerConnectionInformation(GetLoginServerLsi)

            Catch ex As Exception
                m_aryLsiLoginServer = Nothing
            Finally
                Cursor = Cursors.Default
            End Try

            If m_aryLsiLoginServer Is Nothing OrElse m_aryLsiLoginServer.Count = 0 Then
                MessageBox.Show(My.Resources.ErrorLoginServerFailed, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return

            End If

        End If


        ' VB's And does not short-circuit, so VerifyADLogin is evaluated even when the checkbox is
        ' clear.
        If chkWindowsLogin.Checked And MonitorStation.m_mOptions.VerifyADLogin Then
            'Need to check that this is a valid User Name and Password

            ' Instead of doing a badexceptions.show here, simply check if theres a valid nameformat and use that to popup the alert
            Dim bValidUser As Boolean = False
            Dim strDetails As String = String.Empty
            If (cboDomain.Text.Trim = String.Empty) Then
                MessageBox.Show(My.Resources.ErrorInvalidDomain, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            Try
                Dim resultCode As DirectoryServiceResultCode
                ' Authenticates with the name stripped of any domain prefix; strDetails and
                ' resultCode come back by reference.
                bValidUser = VI.LIB.DirectoryService.AuthenticateUser(Me.UserDisplayName(), txtPassword.Text, strDetails, resultCode)

            Catch ex As Exception
                ' The exception text is shown in the failure message below, and bValidUser stays
                ' False.
                strDetails = vbCrLf & ex.Message
            End Try



            If bValidUser = False Then
                MessageBox.Show(My.Resources.Error_InvalidUser & vbCrLf & strDetails, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
        End If

        ' Saved only after every earlier check passes, but before PasswordCheck, so they persist
        ' even if that check fails.
        VI.LIB.VIConfig.VISetConfigureValue("LastWorkingDomain", cboDomain.Text)
        VI.LIB.VIConfig.VISetConfigureValue("LastLoginServer", txtServerIP.Text)
        ' If this check fails the dialog stays open, so the user can retry.
        If MonitorStation.m_mOptions.PasswordCheck(strOld, txtPassword.Text) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show(My.Resources.Error_InvalidUser, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub MonitorLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()

        Me.Text = My.Resources.OEMManagement.MonitorStation() & " " & My.Resources.Security_Login
        grpOptions.Text = My.Resources.OEMManagement.MonitorStation() & " " & My.Resources.Security_Login & " " & My.Resources.Security_Options


        txtLocation.Text = MonitorStation.m_mOptions.NetworkFile
        txtUserName.Text = MonitorStation.m_mOptions.LastLogingName
        ' GetServerDBName shows only the server part of the saved connection string; m_bLoaded is
        ' still False, so this write does not rebuild m_strDB.
        txtDatabase.Text = GetServerDBName()
        txtServerIP.Text = VI.LIB.VIConfig.VIGetConfigureValue("LastLoginServer")
        cboDomain.Text = VI.LIB.VIConfig.VIGetConfigureValue("LastWorkingDomain")
        m_strDB = MonitorStation.m_mOptions.LoginDatabaseConnection
        MonitorServerItem.ResetError()

        ' m_mode starts at Standard, so the form always opens at the small height.
        SetModeValues()

        ' Restores the controls to match the saved mode; a mode not listed here leaves the
        ' designer defaults.
        Select Case MonitorStation.m_mOptions.LoginModeType
            Case MonitorStationOptions.LoginMode.ActiveDirectoryNetwork
                'Try to populate the AD info.
                PopulateActiveDirectory()
                ' When the domain lookup failed, the radio buttons keep their defaults, but the
                ' Windows-login box below is still ticked.
                If m_bEnableAD Then
                    rdoUseLocal.Checked = False
                    rdoUser.Checked = True
                    rdoDatabase.Checked = False
                End If

                rdoLoginServer.Checked = False
                chkWindowsLogin.Checked = True
            Case MonitorStationOptions.LoginMode.ActiveDirectoryAdmin
                'Try to populate the AD info.
                PopulateActiveDirectory()
                If m_bEnableAD Then
                    rdoUseLocal.Checked = True
                    rdoUser.Checked = False
                    rdoDatabase.Checked = False
                End If

                rdoLoginServer.Checked = False
                chkWindowsLogin.Checked = True
            Case MonitorStationOptions.LoginMode.AdministratorMode
                rdoLoginServer.Checked = False
                rdoUseLocal.Checked = True
                rdoUser.Checked = False
                rdoDatabase.Checked = False
                chkWindowsLogin.Checked = False
            Case MonitorStationOptions.LoginMode.NetworkUserMode
                rdoLoginServer.Checked = False
                rdoUseLocal.Checked = False
                rdoUser.Checked = True
                rdoDatabase.Checked = False
                chkWindowsLogin.Checked = False
            Case MonitorStationOptions.LoginMode.ActiveDirectoryDatabaseMode
                rdoLoginServer.Checked = False
                rdoUseLocal.Checked = False
                rdoUser.Checked = True
                rdoDatabase.Checked = True
                chkWindowsLogin.Checked = True
            Case MonitorStationOptions.LoginMode.DatabaseMode
                rdoLoginServer.Checked = False
                rdoUseLocal.Checked = False
                rdoUser.Checked = True
                rdoDatabase.Checked = True
                chkWindowsLogin.Checked = False
            Case MonitorStationOptions.LoginMode.LoginServerMode
                rdoLoginServer.Checked = True
                rdoUseLocal.Checked = False
                rdoUser.Checked = False
                rdoDatabase.Checked = False
                chkWindowsLogin.Checked = False
            Case MonitorStationOptions.LoginMode.ActiveDirectoryLoginServerMode
                rdoLoginServer.Checked = True
                rdoUseLocal.Checked = False
                rdoUser.Checked = False
                rdoDatabase.Checked = False
                chkWindowsLogin.Checked = True

        End Select

        ' The options group is hidden in Standard mode, so its controls are taken out of the tab
        ' order until btnOptions expands the form.
        rdoUser.TabStop = False
        rdoUseLocal.TabStop = False
        rdoDatabase.TabStop = False
        txtLocation.TabStop = False
        btnBrowse.TabStop = False
        chkWindowsLogin.TabStop = False
        cboDomain.TabStop = False
        m_bLoaded = True

    End Sub
    ''' <summary>
    ''' Applies m_mode to the form height and the button caption; "&lt;&lt;" offers to collapse,
    ''' "&gt;&gt;" to expand.
    ''' </summary>
    Private Sub SetModeValues()
        If m_mode = Mode.Advanced Then
            Me.Height = BIG_HEIGHT
            btnOptions.Text = "&" & My.Resources.Security_Options.Trim & " <<"
        ElseIf m_mode = Mode.Standard Then
            Me.Height = SMALL_HEIGHT
            btnOptions.Text = "&" & My.Resources.Security_Options.Trim & " >>"
        End If
    End Sub

    Private Sub PopulateActiveDirectory()
        ' A Static local in an instance method lives as long as the form instance, so the lookup
        ' runs at most once per form, even when it failed.
        Static bPopulated As Boolean

        Me.Cursor = Cursors.WaitCursor

        If Not bPopulated Then
            bPopulated = True
            Dim d As String
            'Try to populate the AD info.
            Try
                ' A saved domain wins; only when none is saved is the domain of the current
                ' context asked for its name.
                d = VI.LIB.VIConfig.VIGetConfigureValue("LastWorkingDomain")
                If d = String.Empty Then
                    Dim dom As Domain = Domain.GetDomain(New System.DirectoryServices.ActiveDirectory.DirectoryContext(System.DirectoryServices.ActiveDirectory.DirectoryContextType.Domain))

                    d = dom.Name
                End If
                cboDomain.Text = d

            Catch ex As Exception
                ' cboDomain keeps whatever text it had, and Load stops forcing radio buttons for
                ' directory modes.
                m_bEnableAD = False
            End Try
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Toggles between the two modes; tab stops follow the visibility of the options group, and
    ''' expanding the form also fills in the domain.
    ''' </summary>
    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click


        If m_mode = Mode.Advanced Then
            m_mode = Mode.Standard
            rdoUser.TabStop = False
            rdoDatabase.TabStop = False
            rdoUseLocal.TabStop = False
            txtLocation.TabStop = False
            btnBrowse.TabStop = False
            chkWindowsLogin.TabStop = False
            cboDomain.TabStop = False
        Else
            'USERNAME TAB STOPS
            rdoUseLocal.TabStop = True
            rdoUser.TabStop = True
            rdoDatabase.TabStop = True
            txtLocation.TabStop = True
            btnBrowse.TabStop = True
            chkWindowsLogin.TabStop = True
            cboDomain.TabStop = True

            m_mode = Mode.Advanced
            PopulateActiveDirectory()

        End If
        SetModeValues()
    End Sub


    ''' <summary>
    ''' The network file location is only editable while network-user login is selected.
    ''' </summary>
    Private Sub rdoUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoUser.CheckedChanged
        If rdoUser.Checked = True Then
            txtLocation.Enabled = True
            btnBrowse.Enabled = True
        Else
            txtLocation.Enabled = False
            btnBrowse.Enabled = False
        End If
    End Sub


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fileItem As New OpenFileDialog

        ' Only a confirmed choice replaces the location; cancelling keeps the old text.
        If fileItem.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtLocation.Text = fileItem.FileName
        End If

    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
    End Sub

    ''' <summary>
    ''' Drops everything up to the first backslash, so "dom\bob" gives "bob"; "dom\" is returned
    ''' unchanged because nothing follows the slash, and a name with no backslash is returned as is.
    ''' </summary>
    Public Function UserDisplayName() As String
        Dim strReturn As String
        strReturn = txtUserName.Text
        If strReturn.Contains("\") Then
            If strReturn.Length > strReturn.IndexOf("\") + 1 Then
                strReturn = strReturn.Substring(strReturn.IndexOf("\") + 1)
            End If
        End If
        Return strReturn

    End Function

    ''' <summary>
    ''' With Windows login ticked, any typed domain prefix is replaced by the combo's domain: with
    ''' domain "dom", "old\bob" and "bob" both give "dom\bob". Without it, the text is returned as
    ''' typed.
    ''' </summary>
    Public Function UserDomainName() As String
        Dim strReturn As String
        strReturn = txtUserName.Text

        'Login format
        If chkWindowsLogin.Checked Then
            If strReturn.IndexOf("\") >= 0 Then
                strReturn = cboDomain.Text & "\" & strReturn.Substring(strReturn.IndexOf("\") + 1)

            Else
                strReturn = Trim(cboDomain.Text) & "\" & strReturn

            End If

        End If

        Return strReturn
    End Function
    ''' <summary>
    ''' The setup dialog gets Nothing as its LocalServerItem and is read only when it returns OK.
    ''' </summary>
    Private Sub btnDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDatabase.Click
        Me.SendToBack()
        Dim dbAdvDialog As AdvancedDBSetup
        Dim m_lsi As LocalServerItem = Nothing
        'NOTE: This is a Dummy LSI object and remains local to the CLIENT... (between these two)
        dbAdvDialog = New AdvancedDBSetup(m_lsi)
        'Need to pass in a LSI Object , which will populate / create and after all is said and done
        '..Come back and load these up at the bottom of the form.
        If dbAdvDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Setting the text fires txtDatabase_TextChanged, which rebuilds m_strDB from the old
            ' string; the next line must come after it so that the dialog's full string replaces
            ' that rebuild.
            txtDatabase.Text = dbAdvDialog.GetDBIPAddress()
            m_strDB = dbAdvDialog.GetDBString()
        End If
        dbAdvDialog.Dispose()
    End Sub

    ''' <summary>
    ''' The database server box is editable only while database login is selected.
    ''' </summary>
    Private Sub rdoDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoDatabase.CheckedChanged
        If rdoDatabase.Checked = True Then
            txtDatabase.Enabled = True
        Else
            txtDatabase.Enabled = False
        End If
    End Sub

    Private Sub txtDatabase_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDatabase.TextChanged
        If m_bLoaded = False Then Return
        ' Each edit after load puts the server box into the string and keeps its user, password and
        ' database, those chosen through btnDatabase or saved.
        Dim strServer As String = String.Empty
        Dim strUser As String = String.Empty
        Dim strPass As String = String.Empty
        Dim strDBName As String = String.Empty
        ' Takes the user, password and database name from the current string as parsed here, then
        ' swaps in the typed server: with UID=u, PWD=p and Database=d, typing "b" yields
        ' "SERVER=b; UID=u;PWD=p;Database=d".
        UI.AdvancedDBSetup.SetValuesFromString(m_strDB, strServer, strUser, strPass, strDBName)
        m_strDB = "SERVER=" & txtDatabase.Text & "; UID=" & strUser & ";PWD=" & strPass & ";Database=" & strDBName

    End Sub

    ''' <summary>
    ''' Parses the saved login connection string and returns only its server part; the user,
    ''' password and database name are discarded.
    ''' </summary>
    Private Function GetServerDBName() As String
        Dim strServer As String = String.Empty
        Dim strUser As String
        Dim strPass As String
        Dim strDBName As String
        strUser = String.Empty
        strPass = String.Empty
        strDBName = String.Empty
        UI.AdvancedDBSetup.SetValuesFromString(MonitorStation.m_mOptions.LoginDatabaseConnection, strServer, strUser, strPass, strDBName)
        Return strServer
    End Function
    ''' <summary>
    ''' Builds a fresh item from the current form fields for each login-server request; the port is
    ''' converted from the numeric control's Decimal value by CInt.
    ''' </summary>
    Private Function GetLoginServerLsi() As LocalServerItem
        Dim lsi As New LocalServerItem()

        lsi.UserName = txtUserName.Text
        lsi.Password = txtPassword.Text
        lsi.IPAddress = txtServerIP.Text
        lsi.Port = CInt(numPort.Value)

        Return lsi
    End Function
    ''' <summary>
    ''' Never returns Nothing: callers get an empty list when the login-server call failed or never
    ''' ran.
    ''' </summary>
    Function GetLoginServerAryLsi() As ArrayList
        If m_aryLsiLoginServer Is Nothing Then Return New ArrayList

        Return m_aryLsiLoginServer

    End Function

End Class
