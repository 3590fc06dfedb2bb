''' <summary>
''' Builds a tabbed properties dialog for one connected server and saves edits one tab at a time. On
''' load, InitializeServer picks the pages to host: a database-restore page when the server uses its
''' backup database, a blocked page for a secured server when the user is not an administrator, or
''' else the full set of configuration tabs. Each page's form is embedded in a tab whose Tag records
''' which interface the page implements. SaveCurrentTab and the tab-switch handler read that Tag to
''' choose the save call. All pages share the Apply button, and its enabled state marks unsaved
''' changes.
''' </summary>
Public Class ServerPropertiesConnected

    Private m_lsi As Elvivex.UI.LocalServerItem
    ''' <summary>
    ''' Stays False while tabs are added during load, so the Deselecting handler shows no save
    ''' prompt until loading has finished.
    ''' </summary>
    Private m_bLoaded As Boolean = False

    Public Sub New(ByRef lsi As Elvivex.UI.LocalServerItem)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_lsi = lsi

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Runs from the load handler, and tabs are only ever added here, so a second call would add a
    ''' second set of pages.
    ''' </summary>
    Public Sub InitializeServer()

        Dim bSecured As Boolean = False
        Dim ss As Elvivex.LIB.Server = m_lsi.Server
        Dim citem As Elvivex.UI.LocalServerItem = m_lsi
        ' A disconnected server shows an error and returns before any tab is added, so the dialog
        ' opens empty.
        If citem.Status = Elvivex.UI.LocalServerItem.ConnectionStatus.Disconnected Then
            MessageBox.Show(My.Resources.ErrorServerNotConnected, My.Resources.SetupConfiguration, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Add tabs here
        If ss Is Nothing Then
            Exit Sub
        End If

        ' Configuration stays blocked unless the server's user data confirms the connection's user
        ' name and password as an administrator; if there is no user data, it stays blocked.
        If ss.SecurityEnabled = True Then
            bSecured = True
            If ss.AllUserData IsNot Nothing AndAlso ss.AllUserData.ClientSide_IsAdministrator(citem.UserName, citem.Password) = True Then
                bSecured = False
            End If
        End If

        ' The backup-database check runs first, so a server that needs a restore shows only the
        ' restore page, even to an administrator.
        If ss.UseBackupDB = True Then
            ' First we have to restore the database
            Dim serverDBError As Elvivex.UI.ServerSetupInterface = New Elvivex.UI.ServerDatabaseError
            serverDBError.LoadServer(ss, citem)
            AddTabPage(serverDBError)
        ElseIf bSecured = True Then
            'only administrative user can configure the server
            Dim dServerSecurity As Elvivex.UI.ServerSetupInterface = New Elvivex.UI.ServerSecurityBlocked
            AddTabPage(dServerSecurity)
        Else
            ' Tab order sets page indexes, and IsValidCheck expects ServerConfiguration to be page
            ' 0.
            Dim dServerSetup As Elvivex.UI.ServerSetupInterface = New Elvivex.UI.ServerConfiguration
            dServerSetup.LoadServer(ss, citem)
            AddTabPage(dServerSetup)

            Dim dServerCamera As Elvivex.UI.ServerSetupInterface = New Elvivex.UI.CameraInitialization
            dServerCamera.LoadServer(ss, citem)
            AddTabPage(dServerCamera)

            Dim dServerAdvanced As Elvivex.UI.ServerSetupInterface = New Elvivex.UI.AdvancedServerTab(citem)
            dServerAdvanced.LoadServer(ss, citem)
            AddTabPage(dServerAdvanced)

            Dim dServerHealth As Elvivex.UI.ServerSetupInterface = New Elvivex.UI.HealthMonitorTab
            dServerHealth.LoadServer(ss, citem)
            AddTabPage(dServerHealth)

            Dim dServerClient As Elvivex.UI.ServerSetupInterface = New Elvivex.UI.ServerClientTab
            dServerClient.LoadServer(ss, citem)
            AddTabPage(dServerClient)

            Dim dServerAccess As Elvivex.UI.ServerSetupInterface = New Elvivex.UI.AccessConfiguration
            dServerAccess.LoadServer(ss, citem)
            AddTabPage(dServerAccess)

            ' The contact tab implements TabSetupInterface instead of ServerSetupInterface, so it
            ' is cast to its concrete type to load and is added through the other AddTabPage
            ' overload.
            Dim dContact As Elvivex.UI.TabSetupInterface = New Elvivex.UI.ContactSettingsTab(citem)
            CType(dContact, Elvivex.UI.ContactSettingsTab).LoadServer(ss, citem)
            AddTabPage(dContact)

        End If

    End Sub

    Private Sub ServerPropertiesConnected_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.viewer()
        InitializeServer()
        ' Set only after the tabs exist, so that the initial tab selection raises no prompt; Apply
        ' is then disabled so the dialog opens with no pending changes.
        m_bLoaded = True
        Me.btnApply.Enabled = False
    End Sub

    Private Function IsValidCheck() As Boolean
        Try
            ' Treats the first control on the first tab as a ServerConfiguration; when that page
            ' is the restore or blocked page, the conversion throws, the exception is caught and
            ' the check passes.
            Dim pscc As Elvivex.UI.ServerConfiguration = Me.tabMain.TabPages.Item(0).Controls.Item(0)
            If pscc.DataPath.Length < 1 Then
                MessageBox.Show(My.Resources.ErrorNoDataPath, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ee As Exception

        End Try

        Return True
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Only the selected tab is saved here; other tabs were saved or discarded through the
        ' Deselecting prompt when the user left them.
        If IsValidCheck() = False Then Exit Sub

        ' Save the current tab. Since we decided to save the servers on Startup/Exit, 
        ' this should be okay now.
        SaveCurrentTab()

        ' Now we are ready to close the form
        Me.Close()

    End Sub

    Private Sub AddTabPage(ByVal dTab As Elvivex.UI.TabSetupInterface)
        Dim tp As TabPage = New TabPage()
        tp.Text = dTab.GetName
        dTab.SetApplyButton(btnApply)
        tp.Tag = dTab.GetName
        Dim f As Form = dTab.GetSetupForm
        If Not f Is Nothing Then
            ' Hosted forms are made non-top-level so they can sit inside the tab page as child
            ' controls.
            f.BackColor = Color.FromArgb(243, 244, 246)
            f.TopLevel = False
            tp.Controls.Add(f)
            f.Show()
        End If
        tp.Tag = "TabSetupInterface"
        Me.tabMain.TabPages.Add(tp)
    End Sub

    Private Sub AddTabPage(ByVal dTab As Elvivex.UI.ServerSetupInterface)
        Dim tp As TabPage = New TabPage()
        tp.Tag = dTab.GetName
        tp.Text = dTab.GetName
        dTab.SetApplyButton(btnApply)
        Dim f As Form = dTab.GetSetupForm
        If Not f Is Nothing Then
            f.BackColor = Color.FromArgb(243, 244, 246)
            f.TopLevel = False
            tp.Controls.Add(f)
            f.Show()
        End If
        ' SaveCurrentTab and tabMain_Deselecting compare the Tag against this exact string to
        ' choose SaveServerInfo.
        tp.Tag = "ServerSetupInterface"
        Me.tabMain.TabPages.Add(tp)
    End Sub

    ''' <summary>
    ''' The page's first control is the hosted setup form. An exception is shown in a message and
    ''' leaves Apply enabled.
    ''' </summary>
    Private Sub SaveCurrentTab()
        If Me.tabMain.SelectedIndex < 0 Then Exit Sub
        Dim ctl As Control
        Dim tp As TabPage
        Dim sSetupType As String

        Try
            tp = Me.tabMain.SelectedTab
            ctl = tp.Controls.Item(0)
            sSetupType = tp.Tag.ToString
            ' A tab whose Tag matches neither marker is not saved, but Apply is still disabled.
            If sSetupType = "TabSetupInterface" Then
                CType(ctl, Elvivex.UI.TabSetupInterface).SaveCameraInfo()
            ElseIf sSetupType = "ServerSetupInterface" Then
                CType(ctl, Elvivex.UI.ServerSetupInterface).SaveServerInfo()
            End If
            btnApply.Enabled = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        If IsValidCheck() = False Then Exit Sub
        SaveCurrentTab()

    End Sub

    ''' <summary>
    ''' Fires when the user leaves a tab, and e.TabPage is the tab being left, so Yes saves that
    ''' tab's pending changes. No discards them. Cancel returns early and leaves Apply enabled. The
    ''' event is not cancelled, so the switch goes ahead in every case.
    ''' </summary>
    Private Sub tabMain_Deselecting(ByVal sender As Object, ByVal e As TabControlCancelEventArgs) Handles tabMain.Deselecting

        If m_bLoaded = False Then Exit Sub

        If Me.btnApply.Enabled = True Then
            Dim dr As DialogResult = MessageBox.Show(My.Resources.ChangesMade & vbCrLf & My.Resources.SaveNow, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.YesNoCancel)
            If dr = Windows.Forms.DialogResult.Cancel Then Exit Sub
            If dr = Windows.Forms.DialogResult.Yes Then
                Dim tp As TabPage = e.TabPage
                Dim sSetupType As String = tp.Tag.ToString
                If sSetupType = "ServerSetupInterface" Then
                    Dim con As Elvivex.UI.ServerSetupInterface = tp.Controls.Item(0)
                    con.SaveServerInfo()
                ElseIf sSetupType = "TabSetupInterface" Then
                    Dim con As Elvivex.UI.TabSetupInterface = tp.Controls.Item(0)
                    con.SaveCameraInfo()
                End If
            End If
            btnApply.Enabled = False
        End If
    End Sub

End Class
