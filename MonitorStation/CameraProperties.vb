''' <summary>
''' Dialog that shows a camera's settings as tabs. Load builds six setup tabs, each given the camera
''' and the server item, and AddTabPage hosts each tab's setup form inside a TabPage. btnApply
''' serves as the unsaved-changes flag: it is handed to every tab, disabled after load and after
''' each successful save, and checked when the user leaves a tab, which prompts to save. Apply saves
''' only the selected tab, while OK and Cancel both run Destroy on the hosted forms and close
''' without calling a save.
''' </summary>
Public Class CameraProperties

    Private m_cCamera As Elvivex.LIB.Camera
    Private m_lsi As Elvivex.UI.LocalServerItem
    ''' <summary>
    ''' Stays False while Load adds pages, so Deselecting events raised during setup return before
    ''' the save prompt.
    ''' </summary>
    Private m_bLoaded As Boolean = False

    Public Sub New(ByRef c As Elvivex.LIB.Camera, ByRef lsi As Elvivex.UI.LocalServerItem)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        m_cCamera = c
        m_lsi = lsi


    End Sub


    Private Sub CameraProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.viewer

        Dim dTab As Elvivex.UI.TabSetupInterface

        dTab = New Elvivex.UI.GeneralTab()
        ' Each tab gets the camera before AddTabPage asks it for its name and setup form;
        ' RecordTab and ContactSettingsTab also take the server item in their constructors.
        dTab.LoadCamera(m_cCamera, m_lsi)
        AddTabPage(dTab)

        dTab = New Elvivex.UI.RecordTab(m_lsi)
        dTab.LoadCamera(m_cCamera, m_lsi)
        AddTabPage(dTab)

        dTab = New Elvivex.UI.CameraVideoSettings()
        dTab.LoadCamera(m_cCamera, m_lsi)
        AddTabPage(dTab)

        dTab = New Elvivex.UI.MotionSettingsTab()
        dTab.LoadCamera(m_cCamera, m_lsi)
        AddTabPage(dTab)

        dTab = New Elvivex.UI.PrivacySettingsForm()
        dTab.LoadCamera(m_cCamera, m_lsi)
        AddTabPage(dTab)

        dTab = New Elvivex.UI.ContactSettingsTab(m_lsi)
        dTab.LoadCamera(m_cCamera, m_lsi)
        AddTabPage(dTab)

        ' Apply is disabled only after all pages exist, so it starts with no pending changes.
        m_bLoaded = True
        btnApply.Enabled = False
    End Sub


    ''' <summary>
    ''' Maps the three RecordingType values to display text; any other value returns Nothing.
    ''' </summary>
    Private Function GetTypeText(ByVal rt As Elvivex.LIB.VITypes.RecordingType) As String
        Dim s As String = Nothing
        Select Case rt
            Case Elvivex.LIB.VITypes.RecordingType.Always
                s = "Record Always"
            Case Elvivex.LIB.VITypes.RecordingType.Events
                s = "Record with Motion"
            Case Elvivex.LIB.VITypes.RecordingType.Off
                s = "Recording off"
        End Select
        Return s
    End Function

    Private Sub AddTabPage(ByVal dTab As Elvivex.UI.TabSetupInterface)
        Dim frmSetup As Form
        Dim pTab As New TabPage

        pTab.Text = dTab.GetName()
        ' Every tab receives the same Apply button, which is the one Deselecting and
        ' SaveCurrentTab test and clear.
        dTab.SetApplyButton(btnApply)
        pTab.Tag = dTab.GetName()
        frmSetup = dTab.GetSetupForm()
        ' Without a setup form the page has no Controls(0); the Try block in Destroy absorbs that
        ' error, and the one in SaveCurrentTab shows it.
        If (frmSetup IsNot Nothing) Then
            frmSetup.BackColor = System.Drawing.Color.FromArgb(243, 244, 246)
            ' TopLevel must be False before a Form can be added as a child control; Show then
            ' makes it visible inside the page.
            frmSetup.TopLevel = False
            pTab.Controls.Add(frmSetup)
            frmSetup.Show()
        End If
        ' The final Tag is always "TabSetupInterface", the key that SaveCurrentTab and Deselecting
        ' switch on to call SaveCameraInfo.
        pTab.Tag = "TabSetupInterface"
        Me.tabMain.TabPages.Add(pTab)
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Destroy()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Destroy()
        Me.Close()
    End Sub


    Private Sub Destroy()
        ' Only hosted forms of the four checked types get Destroy; the Try is inside the loop, so
        ' an error on one page does not stop the others.
        For Each tp As TabPage In tabMain.TabPages
            Try
                If tp.Controls(0).GetType Is GetType(Elvivex.UI.GeneralTab) Then
                    DirectCast(tp.Controls(0), Elvivex.UI.GeneralTab).Destroy()
                End If
                If tp.Controls(0).GetType Is GetType(Elvivex.UI.MotionSettingsTab) Then
                    DirectCast(tp.Controls(0), Elvivex.UI.MotionSettingsTab).Destroy()
                End If
                If tp.Controls(0).GetType Is GetType(Elvivex.UI.PrivacySettingsForm) Then
                    DirectCast(tp.Controls(0), Elvivex.UI.PrivacySettingsForm).Destroy()
                End If
                If tp.Controls(0).GetType Is GetType(Elvivex.UI.CameraVideoSettings) Then
                    DirectCast(tp.Controls(0), Elvivex.UI.CameraVideoSettings).Destroy()
                End If

            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Sub SaveCurrentTab()
        ' SelectedIndex is -1 when no tab is selected, so there is nothing to save.
        If (tabMain.SelectedIndex < 0) Then Return
        Dim ctrlSetup As Control
        Dim tpTab As TabPage
        Try
            tpTab = tabMain.SelectedTab
            ctrlSetup = tpTab.Controls(0)

            ' A Tag matching neither name saves nothing, yet Apply is still disabled below.
            Select Case tpTab.Tag.ToString
                Case "TabSetupInterface"
                    DirectCast(ctrlSetup, Elvivex.UI.TabSetupInterface).SaveCameraInfo()
                Case "ServerSetupInterface"
                    DirectCast(ctrlSetup, Elvivex.UI.ServerSetupInterface).SaveServerInfo()
            End Select
            btnApply.Enabled = False
        Catch ex As Exception
            ' On an error Apply stays enabled, so the changes still count as unsaved.
            MessageBox.Show(ex.Message, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        SaveCurrentTab()
    End Sub

    ''' <summary>
    ''' e.TabPage is the page being left, so its pending changes are saved before the next page
    ''' shows.
    ''' </summary>
    Private Sub tabMain_Deselecting(ByVal sender As System.Object, ByVal e As TabControlCancelEventArgs) Handles tabMain.Deselecting
        If (m_bLoaded = False) Then Return
        Dim tpTab As TabPage
        Dim dr As DialogResult
        If (btnApply.Enabled = True) Then
            dr = MessageBox.Show(My.Resources.Resources.ChangesMade & vbCrLf & My.Resources.Resources.SaveNow, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.YesNoCancel)
            ' Cancel returns with Apply still enabled; e.Cancel is never set, so the switch goes
            ' ahead and the prompt appears again on the next tab change.
            If (dr = DialogResult.Cancel) Then Return
            If (dr = DialogResult.Yes) Then
                tpTab = e.TabPage
                Select Case tpTab.Tag.ToString
                    Case "ServerSetupInterface"
                        DirectCast(tpTab.Controls(0), Elvivex.UI.ServerSetupInterface).SaveServerInfo()
                    Case "TabSetupInterface"
                        DirectCast(tpTab.Controls(0), Elvivex.UI.TabSetupInterface).SaveCameraInfo()
                End Select

            End If
            ' Reached for both Yes and No, so No clears the pending-change flag without saving.
            btnApply.Enabled = False
        End If
    End Sub
End Class
