Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' One window for the setup of every server and camera of the list: the tree on the left picks a
''' server or a camera, the tabs on the right are that item's setup forms, and Apply saves them.
''' </summary>
Public Class SetupContainer
    Inherits System.Windows.Forms.Form

    Private m_aryLsi As ArrayList
    Private m_bHideCustomerInfo As Boolean
    Private m_bMaintenanceMode As Boolean
    Private m_eFormSize As VITypes.SetupContainerFormSize = VITypes.SetupContainerFormSize.sizeAndMenu
    Private m_camShown As Camera
    Private m_lsiShown As LocalServerItem

    Private WithEvents tvSetup As New TreeView
    Private WithEvents tabSetup As New TabControl
    Private WithEvents btnOK As New Button
    Private WithEvents btnApply As New Button
    Private WithEvents btnCancel As New Button

    Public Sub New(ByRef aryLsi As ArrayList, ByVal strUser As String, ByVal strPassword As String, ByVal bHideCustomerInfo As Boolean)
        m_aryLsi = aryLsi
        m_bHideCustomerInfo = bHideCustomerInfo

        Text = My.Resources.SetupConfiguration
        Icon = My.Resources.OEMManagement.viewer()
        Dim pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 36}
        For Each btn As Button In New Button() {btnCancel, btnApply, btnOK}
            btn.Dock = DockStyle.Right
            btn.Width = 80
            pnlButtons.Controls.Add(btn)
        Next
        btnOK.Text = "OK"
        btnApply.Text = "Apply"
        btnCancel.Text = "Cancel"
        btnApply.Enabled = False
        tvSetup.Dock = DockStyle.Left
        tvSetup.Width = 220
        tvSetup.HideSelection = False
        tabSetup.Dock = DockStyle.Fill
        Controls.Add(tabSetup)
        Controls.Add(tvSetup)
        Controls.Add(pnlButtons)
        AcceptButton = btnOK
        CancelButton = btnCancel
        LoadTree()
        If tvSetup.Nodes.Count > 0 Then tvSetup.SelectedNode = tvSetup.Nodes(0)
        setFormSize()
    End Sub

    ''' <summary>
    ''' Adds the maintenance tab to each camera and server shown after it is set.
    ''' </summary>
    Public Property MaintenanceMode() As Boolean
        Get
            Return m_bMaintenanceMode
        End Get
        Set(ByVal value As Boolean)
            m_bMaintenanceMode = value
        End Set
    End Property

    ''' <summary>
    ''' Records the size the next setFormSize gives the window.
    ''' </summary>
    Public Sub needResizeForm(ByVal eSize As VITypes.SetupContainerFormSize)
        m_eFormSize = eSize
    End Sub

    Public Sub setFormSize()
        Select Case m_eFormSize
            Case VITypes.SetupContainerFormSize.smallFormat
                Size = New Size(760, 560)
            Case VITypes.SetupContainerFormSize.windowForCameraSetup
                Size = New Size(900, 640)
            Case VITypes.SetupContainerFormSize.UserConfig
                Size = New Size(820, 600)
            Case Else
                Size = New Size(1000, 700)
        End Select
    End Sub

    ''' <summary>
    ''' Selects the camera's node, which shows its tabs; bMaintenance also opens the maintenance
    ''' tab for it.
    ''' </summary>
    Public Sub setCurrentCameraItem(ByVal ci As CameraItem, ByVal bMaintenance As Boolean)
        If bMaintenance Then m_bMaintenanceMode = True
        For Each tnServer As TreeNode In tvSetup.Nodes
            For Each tnCamera As TreeNode In tnServer.Nodes
                If TypeOf tnCamera.Tag Is Camera AndAlso CType(tnCamera.Tag, Camera).CameraID = ci.CameraID AndAlso tnServer.Tag Is ci.LSI Then
                    tvSetup.SelectedNode = tnCamera
                    Return
                End If
            Next
        Next
        ShowCameraTabs(ci.Camera, ci.LSI)
    End Sub

    Private Sub LoadTree()
        tvSetup.Nodes.Clear()
        If m_aryLsi Is Nothing Then Return
        For Each lsi As LocalServerItem In m_aryLsi
            Dim tnServer As New TreeNode(lsi.Name) With {.Tag = lsi}
            If lsi.Server IsNot Nothing AndAlso lsi.Server.Cameras IsNot Nothing Then
                For Each cam As Camera In lsi.Server.Cameras
                    tnServer.Nodes.Add(New TreeNode(cam.CameraName) With {.Tag = cam})
                Next
            End If
            tvSetup.Nodes.Add(tnServer)
        Next
        tvSetup.ExpandAll()
    End Sub

    Private Sub tvSetup_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvSetup.AfterSelect
        If btnApply.Enabled AndAlso MessageBox.Show(My.Resources.ChangesMade, Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            SaveTabs()
        End If
        If TypeOf e.Node.Tag Is LocalServerItem Then
            ShowServerTabs(CType(e.Node.Tag, LocalServerItem))
        ElseIf TypeOf e.Node.Tag Is Camera Then
            ShowCameraTabs(CType(e.Node.Tag, Camera), CType(e.Node.Parent.Tag, LocalServerItem))
        End If
    End Sub

    ''' <summary>
    ''' A server that is not connected, or whose login may not change its settings, shows one tab
    ''' that says so.
    ''' </summary>
    Private Sub ShowServerTabs(ByVal lsi As LocalServerItem)
        ClearTabs()
        m_camShown = Nothing
        Dim ss As Server = lsi.Server
        Dim tabs As New List(Of ServerSetupInterface)
        If ss Is Nothing Then
            tabs.Add(New ServerSecurityBlocked)
        ElseIf ss.UseBackupDB Then
            tabs.Add(New ServerDatabaseError)
        ElseIf ss.SecurityEnabled AndAlso (ss.AllUserData Is Nothing OrElse Not ss.AllUserData.ClientSide_IsAdministrator(lsi.UserName, lsi.Password)) Then
            tabs.Add(New ServerSecurityBlocked)
        Else
            tabs.Add(New ServerConfiguration)
            tabs.Add(New CameraInitialization)
            tabs.Add(New UnassignedCameras)
            tabs.Add(New AdvancedServerTab(lsi))
            tabs.Add(New HealthMonitorTab)
            tabs.Add(New ServerClientTab)
            tabs.Add(New AccessConfiguration)
            tabs.Add(New ServerPlugin(lsi))
            tabs.Add(New ClientTaskOverviewTab(m_aryLsi))
            tabs.Add(New ConnectionProfileOverview(m_aryLsi))
            tabs.Add(New FacilityMapOverview(m_aryLsi))
            tabs.Add(New FacilityMapGenericItems(m_aryLsi))
            tabs.Add(New HealthMonitorToolsTab)
            If m_bMaintenanceMode Then tabs.Add(New MaintenanceSettingsTab(lsi))
        End If
        For Each dTab As ServerSetupInterface In tabs
            If ss IsNot Nothing Then dTab.LoadServer(ss, lsi)
            dTab.SetApplyButton(btnApply)
            AddPage(dTab.GetName, dTab.GetSetupForm, dTab)
        Next
        btnApply.Enabled = False
    End Sub

    Private Sub ShowCameraTabs(ByVal cam As Camera, ByVal lsi As LocalServerItem)
        ClearTabs()
        m_camShown = cam
        m_lsiShown = lsi
        Dim tabs As New List(Of TabSetupInterface)
        tabs.Add(New GeneralTab)
        tabs.Add(New RecordTab(lsi))
        tabs.Add(New CameraVideoSettings)
        tabs.Add(New CameraVideoSettingsAdvanced)
        tabs.Add(New CameraSettingsAdvanced)
        tabs.Add(New MotionSettingsTab)
        tabs.Add(New PrivacySettingsForm)
        If Not m_bHideCustomerInfo Then tabs.Add(New ContactSettingsTab(lsi))
        If m_bMaintenanceMode Then tabs.Add(New MaintenanceSettingsTab(lsi))
        For Each dTab As TabSetupInterface In tabs
            dTab.LoadCamera(cam, lsi)
            dTab.SetApplyButton(btnApply)
            AddPage(dTab.GetName, dTab.GetSetupForm, dTab)
        Next
        btnApply.Enabled = False
    End Sub

    ''' <summary>
    ''' The page's Tag keeps the tab so Apply can save it.
    ''' </summary>
    Private Sub AddPage(ByVal strName As String, ByVal f As Form, ByVal dTab As Object)
        Dim tp As New TabPage(strName) With {.Tag = dTab}
        If f IsNot Nothing Then
            f.TopLevel = False
            f.FormBorderStyle = FormBorderStyle.None
            f.Dock = DockStyle.Fill
            tp.Controls.Add(f)
            f.Show()
        End If
        tabSetup.TabPages.Add(tp)
    End Sub

    Private Sub ClearTabs()
        For Each tp As TabPage In tabSetup.TabPages
            If TypeOf tp.Tag Is PrivacySettingsForm Then CType(tp.Tag, PrivacySettingsForm).Destroy()
            For Each c As Control In tp.Controls
                c.Dispose()
            Next
        Next
        tabSetup.TabPages.Clear()
    End Sub

    ''' <summary>
    ''' Saves every changed tab of the shown item. A tab never opened holds no edit: its form has not
    ''' loaded (a form's Load reads its values and clears the flag that filling the fields set).
    ''' Camera tabs copy their changes into the camera they share, which is then sent once. The
    ''' setup forms of this program write only the fields edited on them, so they are saved after
    ''' the tabs that write back every field they show. A tab that serves servers and cameras alike
    ''' (the contact tabs) sends only the contact; on a camera's node it gives it to the camera too,
    ''' which is then sent with it, and on a server's node it is a server tab. False when a server
    ''' tab refused to save, as the setup configuration with an empty data path is refused (it
    ''' still holds its changes, and Apply stays enabled). The camera's node takes its new name.
    ''' </summary>
    Private Function SaveTabs() As Boolean
        Dim bCameraSaved As Boolean = False
        Dim bSaved As Boolean = True
        For Each tp As TabPage In tabSetup.TabPages.Cast(Of TabPage).OrderBy(Function(p) TypeOf p.Tag Is SetupTabForm)
            If tp.Controls.Count > 0 AndAlso Not tp.Controls(0).Created Then Continue For
            If m_camShown IsNot Nothing AndAlso TypeOf tp.Tag Is TabSetupInterface Then
                Dim dTab As TabSetupInterface = CType(tp.Tag, TabSetupInterface)
                If dTab.IsTabChanged Then
                    If TypeOf dTab Is ServerSetupInterface Then dTab.GetCameraChanges(m_camShown) Else dTab.SaveCameraInfo()
                    bCameraSaved = True
                End If
            ElseIf TypeOf tp.Tag Is ServerSetupInterface Then
                Dim dTab As ServerSetupInterface = CType(tp.Tag, ServerSetupInterface)
                If dTab.IsTabChanged AndAlso TypeOf dTab Is ServerConfiguration AndAlso CType(dTab, ServerConfiguration).DataPath.Length < 1 Then
                    MessageBox.Show(My.Resources.ErrorNoDataPath, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf dTab.IsTabChanged Then
                    dTab.SaveServerInfo()
                End If
                If dTab.IsTabChanged Then bSaved = False
            End If
        Next
        If bCameraSaved Then CommandChannelCommands.SaveCameraToSystem(m_camShown, m_lsiShown)
        For Each tn As TreeNode In tvSetup.Nodes.Cast(Of TreeNode).SelectMany(Function(s) s.Nodes.Cast(Of TreeNode))
            If tn.Tag Is m_camShown Then tn.Text = m_camShown.CameraName
        Next
        btnApply.Enabled = Not bSaved
        Return bSaved
    End Function

    ''' <summary>
    ''' The tabs are shown anew from what was sent, so a tab's changes are sent once. When a tab
    ''' refused to save, the tabs stay as they are, with what was typed.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        If Not SaveTabs() Then Return
        Dim iPage As Integer = tabSetup.SelectedIndex
        tvSetup_AfterSelect(tvSetup, New TreeViewEventArgs(tvSetup.SelectedNode))
        tabSetup.SelectedIndex = iPage
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If btnApply.Enabled AndAlso Not SaveTabs() Then Return
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub SetupContainer_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ClearTabs()
    End Sub
End Class
