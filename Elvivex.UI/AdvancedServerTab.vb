Imports Elvivex.LIB
Public Class AdvancedServerTab
    Implements ServerSetupInterface
    Private m_lsi As LocalServerItem
    Private m_btnApply As Button
    Private m_bChanged As Boolean = False

    Public Function GetName() As String Implements UI.ServerSetupInterface.GetName
        Return My.Resources.Advanced
    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements UI.ServerSetupInterface.GetSetupForm
        Return Me
    End Function

    ''' <summary>
    ''' All loading happens in the constructor, so this method does nothing.
    ''' </summary>
    Public Sub LoadServer(ByRef servIn As [LIB].Server, ByRef lsi As LocalServerItem) Implements UI.ServerSetupInterface.LoadServer
    End Sub

    ''' <summary>
    ''' Returns False on both paths. When Server is Nothing, nothing is saved and the tab stays
    ''' changed.
    ''' </summary>
    Public Function SaveServerInfo() As Boolean Implements UI.ServerSetupInterface.SaveServerInfo
        If m_lsi.Server IsNot Nothing Then
            GetServerChanges(m_lsi.Server)
            CommandChannelCommands.SaveServerToSystem(m_lsi.Server, m_lsi)
            m_bChanged = False
            Return False
        End If
    End Function

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements UI.ServerSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub

    Private Sub btnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReg.Click
        Dim dlgReg As New RemoteRegistration(m_lsi)
        dlgReg.ShowDialog()
    End Sub

    Private Sub btnActivation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivation.Click
        Dim dlgReg As New RemoteActivation(m_lsi)
        dlgReg.ShowDialog()
    End Sub
    Public Sub New(ByRef lsi As LocalServerItem)
        Me.InitializeComponent()
        m_lsi = lsi
        If m_lsi.Server IsNot Nothing Then
            With m_lsi.Server


                Me.chkMotionLog.Checked = .MotionLogSwitch
                ' NumericUpDown.Value throws when set outside Minimum..Maximum, so each stored
                ' value is clamped first. The clamped value is written back to the server object
                ' and is saved on the next apply.
                If .MotionLogHistory > numMotionLog.Maximum Then .MotionLogHistory = numMotionLog.Maximum
                Me.numMotionLog.Value = .MotionLogHistory
                Me.chkSystemLog.Checked = .SystemLogOn
                If .SystemLogHistory > numSystemLog.Maximum Then .SystemLogHistory = numSystemLog.Maximum
                Me.numSystemLog.Value = .SystemLogHistory
                Me.chkSingleLogin.Checked = .OneLoginPerUser
                Me.chkFailOverServer.Checked = .IsFailOverServer
                Me.chkUseInternational.Checked = .IsInternational
                ' Matches numDiskSpace.Minimum of 5. Values below it would throw on assignment.
                If .ReservedDiskSpace < 5 Then .ReservedDiskSpace = 5
                If .ReservedDiskSpace > numDiskSpace.Maximum Then .ReservedDiskSpace = numDiskSpace.Maximum
                Me.numDiskSpace.Value = .ReservedDiskSpace
                If .FileSize > numFileSize.Maximum Then .FileSize = numFileSize.Maximum
                Me.numFileSize.Value = .FileSize
                ' GetServerChanges uses the same version test. Keep the two in step, so a timeout
                ' that is hidden here is never written back.
                If .CheckMinVersion(4, 1, 5, 11) Then
                    ' Unlike the other fields, this value is not clamped. A stored timeout outside
                    ' the control's range throws here.
                    Me.numTimeout.Value = .ClientStreamingTimeout
                    Me.lblTimeout.Visible = True
                    Me.lblTimeout2.Visible = True
                    Me.numTimeout.Visible = True
                Else
                    Me.lblTimeout.Visible = False
                    Me.lblTimeout2.Visible = False
                    Me.numTimeout.Visible = False
                End If
                ' Only 0 selects the CPU option; any other value shows the bandwidth option.
                If .StreamingMode = 0 Then
                    Me.rdoFavorCPU.Checked = True
                    Me.rdoFavorBandwidth.Checked = False
                Else
                    Me.rdoFavorCPU.Checked = False
                    Me.rdoFavorBandwidth.Checked = True
                End If

                Me.chkEnableSecurity.Checked = .SecurityEnabled

                Dim sf As New ServerFilter(.ServerFilter)

                If sf.GetServerFilter(ServerFilter.ServerFilterBool.Bridge) Then
                    ' Hiding the controls does not change their checked state, and
                    ' GetServerChanges still saves both.
                    Me.SetBridgeMode(True)
                End If
            End With
        End If
        ' The registration and activation buttons are reachable only when Board.ServiceVersion is
        ' True.
        If Board.ServiceVersion = False Then
            Me.grpActivation.Visible = False
        End If

        'add help
        AddHandler Me.HelpRequested, AddressOf ProcessHelp

    End Sub

    ''' <summary>
    ''' This handler is shared by most controls. Setting them in the constructor raises these
    ''' events, but m_btnApply is still Nothing then, so loading does not mark the tab as changed.
    ''' </summary>
    Private Sub chkMotionLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMotionLog.CheckedChanged, chkSystemLog.CheckedChanged, chkSingleLogin.CheckedChanged, numMotionLog.ValueChanged, numSystemLog.ValueChanged, numDiskSpace.ValueChanged, numFileSize.ValueChanged, chkUseInternational.CheckedChanged, chkFailOverServer.CheckedChanged, rdoFavorCPU.CheckedChanged, rdoFavorBandwidth.CheckedChanged, numTimeout.ValueChanged
        If m_btnApply IsNot Nothing Then
            m_btnApply.Enabled = True
            m_bChanged = True
        End If

    End Sub

    ''' <summary>
    ''' This only warns; the box stays checked. The shared handler also fires for this control and
    ''' enables Apply.
    ''' </summary>
    Private Sub chkFailoverServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFailOverServer.CheckedChanged
        If Me.chkFailOverServer.Checked Then
            If m_lsi IsNot Nothing AndAlso m_lsi.Server IsNot Nothing Then
                If m_lsi.Server.Cameras.Count > 0 Then
                    System.Windows.Forms.MessageBox.Show(My.Resources.WarningFailoverWithCameras, My.Resources.OEMManagement.MonitorStation(), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                End If
            End If
        End If
    End Sub

    Public Sub GetServerChanges(ByRef svr As Server) Implements UI.ServerSetupInterface.GetServerChanges
        With svr
            .MotionLogSwitch = chkMotionLog.Checked
            .MotionLogHistory = numMotionLog.Value
            .SystemLogHistory = numSystemLog.Value
            .SystemLogOn = chkSystemLog.Checked
            .ReservedDiskSpace = numDiskSpace.Value
            .OneLoginPerUser = chkSingleLogin.Checked
            .FileSize = numFileSize.Value
            .IsFailOverServer = chkFailOverServer.Checked
            .IsInternational = chkUseInternational.Checked
            If .CheckMinVersion(4, 1, 5, 11) Then
                .ClientStreamingTimeout = numTimeout.Value
            End If

            .SecurityEnabled = chkEnableSecurity.Checked
            If Me.rdoFavorCPU.Checked Then
                .StreamingMode = VITypes.StreamingMode.FavorCPU
            Else
                .StreamingMode = VITypes.StreamingMode.FavorBandwidth
            End If

        End With
    End Sub

    Public Function IsTabChanged() As Boolean Implements UI.ServerSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    ''' <summary>
    ''' Throws if m_lsi.Server is Nothing.
    ''' </summary>
    Public Function GetServerID() As Integer Implements UI.ServerSetupInterface.GetServerID
        Return m_lsi.Server.ServerID
    End Function

    Private Sub chkEnableSecurity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableSecurity.CheckedChanged
        If m_lsi IsNot Nothing AndAlso m_lsi.Server IsNot Nothing Then

            ' Warns only when security goes from saved-off to checked. During construction the two
            ' values match, so loading shows no warning.
            If m_lsi.Server.SecurityEnabled = False And Me.chkEnableSecurity.Checked = True Then
                System.Windows.Forms.MessageBox.Show(My.Resources.WarningEnableSecurity, My.Resources.IPServer, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            End If
        End If

        If m_btnApply IsNot Nothing Then
            m_btnApply.Enabled = True
            m_bChanged = True
        End If
    End Sub

    Private Const TAB_HELP As String = "Advanced Tab"

    Public Sub ProcessHelp(ByVal sender As Object, ByVal helpArgs As System.Windows.Forms.HelpEventArgs)
        Dim navigator As Windows.Forms.HelpNavigator = Windows.Forms.HelpNavigator.KeywordIndex

        Help.ShowHelp(Me, My.Resources.HelpFileName, navigator, TAB_HELP)
    End Sub

    Private Sub SetBridgeMode(ByVal bIsBridge As Boolean)
        If bIsBridge Then
            Me.chkFailOverServer.Visible = False
            Me.rdoFavorBandwidth.Visible = False
        Else
            Me.chkFailOverServer.Visible = True
            Me.rdoFavorBandwidth.Visible = True
        End If
    End Sub
End Class
