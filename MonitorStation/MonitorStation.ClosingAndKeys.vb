' Handles the main form's shutdown and two keyboard shortcuts. When confirmation is enabled,
' closing first asks the user. It then stops streaming, saves window geometry and user options,
' and sets the shared shutdown flag. Finally it waits for the update thread and closes the live
' windows, streaming manager, timer thread, synch player, m_waveCtl and the door status manager.
' Ctrl+F opens a modal search over tvNetwork, and Ctrl+A shows the main menu.
Imports Elvivex
Partial Public Class MonitorStation
    Inherits System.Windows.Forms.Form

#Region "Hardware"
#End Region
    Private WithEvents tsbPause As System.Windows.Forms.ToolStripButton

    Public Shared m_strChangedFileName As String = ""
    Public Shared m_bShutDown As Boolean = False
    Public Shared m_bUpdateCameras As Boolean = False
    Private Shared m_bNeedsUpgrade As Boolean = False

    Private Sub MonitorStation_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        ' Answering No cancels the close, so none of the teardown below runs and no options are
        ' saved.
        If m_mOptions.ExitConfirm AndAlso MessageBox.Show(Elvivex.UI.OEMControl.ReplaceOEMAppString(My.Resources.ExitConfirmation, My.Resources.MonitorStation), My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
            Return
        End If
        If IsNothing(m_Layout) = False Then
            m_Layout.StopStream()
        End If
        m_mOptions.LastStartHeight = Me.Height
        m_mOptions.LastStartWidth = Me.Width
        m_mOptions.LastStartX = Me.Left
        m_mOptions.LastStartY = Me.Top
        ' Only Maximized sets the flag; a minimized window is stored as not maximized.
        If Me.WindowState = FormWindowState.Maximized Then
            m_mOptions.LastStartMaximized = True
        Else
            m_mOptions.LastStartMaximized = False
        End If
        If Me.ptzIntegrated.chkJPTZ.Checked = True Then
            Me.ptzIntegrated.closeJoystick()
        End If
        ' Set before waiting on the update thread, which gets at most 1000 ms to finish before
        ' Abort is called.
        m_bShutDown = True
        If IsNothing(m_updateIPCTypeThread) = False Then
            If m_updateIPCTypeThread.Join(1000) = False Then
                m_updateIPCTypeThread.Abort()
            End If
        End If
        ' Options are saved while the live windows are still open, before the loop below closes
        ' them.
        m_mOptions.SaveUserOptions(tscMainToolsStripContainer, m_aryLiveWindows)
        For Each lw As UI.LiveWindowEx In m_aryLiveWindows
            lw.Close()
        Next
        Elvivex.UI.DataStreamingManager.LocalDataStreamManager.Close()

        If Me.m_Layout IsNot Nothing Then
            Me.m_Layout.Close()
        End If
        If Not IsNothing(m_tmrNonUi) Then
            m_tmrNonUi.CloseThread()
        End If
        ' The shared manager is cleared only after it, the layout and the timer thread have been
        ' closed.
        Elvivex.UI.DataStreamingManager.LocalDataStreamManager = Nothing
        If Not Me.m_Layout Is Nothing AndAlso Not Me.m_Layout.SynchPlayer Is Nothing Then
            Me.m_Layout.SynchPlayer.StopStream()
            Me.m_Layout.SynchPlayer.Close()
        End If
        StopAllForceRecords()
        m_waveCtl.Close()
        If m_DoorStatusManager IsNot Nothing Then m_DoorStatusManager.ShutDown()
    End Sub
    Private Sub MonitorStation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The key is compared by its enum name, and only Control is checked, so Ctrl+Shift+F also
        ' matches.
        If e.Control AndAlso e.KeyCode.ToString = "F" Then
            Dim newSearchWin As New SearchWindow()
            newSearchWin.SearchTree = tvNetwork
            ' ShowDialog blocks until the search closes, and a modal form is not disposed on
            ' close, hence the Dispose.
            newSearchWin.ShowDialog()
            newSearchWin.Dispose()
        ElseIf e.Control AndAlso e.KeyCode.ToString = "A" Then

            Me.mnuMain.Visible = True

        End If
    End Sub
End Class
