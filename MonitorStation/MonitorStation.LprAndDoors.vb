' Handles the monitor station's license-plate alarms and opens several of its tool windows, and
' passes door-status queries through to a shared door status manager. An LPR alarm looks up the
' local server that owns the plate, plays the configured sound, then opens a read-only plate
' dialog kept in a dictionary keyed by license ID. The guard tour report and the LPR alarm slot
' are kept in the shared m_hWindows table, which lets an open window be found again later. Menu
' toggles update m_mOptions so the chosen state is kept with the other options.
#Const ELVIVEX_SDK = True

Imports System.ComponentModel
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Net.Sockets
Imports System.Net.Mail
Imports System.Media
Imports System.DirectoryServices

Imports Elvivex.UI
Imports Elvivex.LIB
Imports Elvivex.RES


Partial Public Class MonitorStation
    Inherits System.Windows.Forms.Form

#Region " Members "

#End Region

#Region " LPR Alarm: Launch "

    ''' <summary>
    ''' Searches every server in m_aryLsi for a plate with the same LicenseID and stops at the first
    ''' match; if none matches, lsi stays Nothing and the dialog gets no server. Any exception from
    ''' the search, the sound or the dialog is caught and dropped, so the method then just ends.
    ''' </summary>
    Private Sub LaunchLPRAlarm(ByVal lpi As LicensePlateItem)
        Try
            Dim lsi As LocalServerItem = Nothing
            Dim bFound As Boolean = False
            For Each lsiTemp As LocalServerItem In m_aryLsi
                If lsiTemp.LicenseItems IsNot Nothing Then
                    For Each itm As LicensePlateItem In lsiTemp.LicenseItems
                        If lpi.LicenseID = itm.LicenseID Then
                            lsi = lsiTemp
                            bFound = True
                            Exit For
                        End If
                    Next
                End If
                If bFound Then Exit For
            Next lsiTemp

            ' Only Beep and AudioFile produce a sound; any other mode plays nothing.
            Select Case m_mOptions.LPRAudioMode
                Case VITypes.AudioMode.Beep
                    Beep()
                Case VITypes.AudioMode.AudioFile
                    VI.PlayAudioFile(m_mOptions.LPRAudioFile)
            End Select

            ' First alarm for this plate: create a new read-only dialog and remember it under the
            ' plate's license ID.
            If m_hLPRAlarms.ContainsKey(lpi.LicenseID) = False Then
                Dim lpa As New LicensePlateAdd
                lpa.SetLicensePlate(lpi)
                lpa.LSI = lsi
                lpa.SetAsReadOnly()
                m_hLPRAlarms(lpi.LicenseID) = lpa
                lpa.Show()
            Else
                Dim lpa As LicensePlateAdd = m_hLPRAlarms(lpi.LicenseID)
                ' The stored dialog was closed by the user, so a fresh one replaces it under the
                ' same key.
                If lpa.IsDisposed Then
                    lpa = New LicensePlateAdd
                    lpa.SetLicensePlate(lpi)
                    lpa.SetAsReadOnly()
                    lpa.LSI = lsi
                    m_hLPRAlarms(lpi.LicenseID) = lpa
                    lpa.Show()

                Else

                    ' The earlier dialog is still open, yet a new one is still built and shown; it
                    ' also takes the LprAlarm slot in m_hWindows and replaces the dictionary
                    ' entry, while the older window stays on screen.
                    lpa = New LicensePlateAdd
                    lpa.SetLicensePlate(lpi)
                    lpa.SetAsReadOnly()
                    lpa.LSI = lsi

                    m_hWindows(MSTypes.Dialogs.LprAlarm) = lpa
                    lpa.Show()

                    m_hLPRAlarms(lpi.LicenseID) = lpa
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Menu: Guard Tour Report "

    ''' <summary>
    ''' Keeps one guard tour report at a time: the first click creates it, a click after it was
    ''' closed recreates it, and any other click restores and raises the open window. The wait
    ''' cursor is reset after the Try, so an exception swallowed inside it still leaves the cursor
    ''' restored.
    ''' </summary>
    Private Sub mnuGuardTourReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGuardTourReport.Click

        'Show Cursors
        Me.Cursor = Cursors.WaitCursor

        Try
            If m_hWindows(MSTypes.Dialogs.GuardTourReport) Is Nothing Then
                Dim dlg As New GuardTourReport(m_aryLsi)
                m_hWindows(MSTypes.Dialogs.GuardTourReport) = dlg
                dlg.Show()
            Else
                Dim dlg As GuardTourReport = m_hWindows(MSTypes.Dialogs.GuardTourReport)
                If dlg.IsDisposed Then
                    dlg = New GuardTourReport(m_aryLsi)
                    m_hWindows(MSTypes.Dialogs.GuardTourReport) = dlg
                    dlg.Show()
                Else
                    If dlg.WindowState = FormWindowState.Minimized Then dlg.WindowState = FormWindowState.Normal
                    dlg.BringToFront()
                End If
            End If
        Catch ex As Exception
        End Try
        'Show Cursors
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region " Menu: License Plate Recognition "

    ''' <summary>
    ''' Opens a new plate recognition window on every click; it is not tracked, so several can be
    ''' open together.
    ''' </summary>
    Private Sub mnuLicensePlate_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs _
    ) Handles mnuLicensePlate.Click

        Dim ipget As New LicensePlateRecognition
        ipget.AryLsi = m_aryLsi
        ipget.Show()
    End Sub

#End Region

#Region " Menu: Event Viewer "

    Private Sub mnuEventViewer_Click( _
        ByVal sender As System.Object, ByVal e As System.EventArgs _
    ) Handles mnuEventViewer.Click

        ' The menu item's check mark is flipped here by hand, and the new state decides whether
        ' the viewer is added or removed.
        mnuEventViewer.Checked = Not (mnuEventViewer.Checked)

        ' is the checked state now TRUE
        If mnuEventViewer.Checked Then
            m_EventViewer = New ScrollingEventViewer
            m_EventViewer.Dock = DockStyle.Bottom
            m_EventViewer.AryLsi = m_aryLsi
            ' In WinForms docking, controls further back in the z-order are docked first, so the
            ' viewer takes the bottom strip of pnlMain ahead of the other docked controls.
            m_EventViewer.SendToBack()
            pnlMain.Controls.Add(m_EventViewer)
        Else
            ' The viewer is removed, disposed and cleared only if it exists, so unchecking twice
            ' does no harm.
            If m_EventViewer Is Nothing = False Then
                pnlMain.Controls.Remove(m_EventViewer)
                m_EventViewer.Dispose()
                m_EventViewer = Nothing
            End If
        End If
        m_mOptions.ShowEventViewer = mnuEventViewer.Checked
        ' Re-lays out the tree view now that the viewer's space in pnlMain has changed.
        ResizeTreeView(Nothing, Nothing)
    End Sub

#End Region

#Region " Menu: Camera Editor "

    Private Sub mnuCameraEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCameraEditor.Click

        ' Like the plate window, a new camera editor opens on each click with no tracking.
        Dim frmCamEditor As New CameraEditor(m_aryLsi)
        frmCamEditor.Show()
    End Sub

#End Region

#Region "Door Status"
    ''' <summary>
    ''' These door-status members pass the call straight to m_DoorStatusManager and add no logic of
    ''' their own.
    ''' </summary>
    Public Sub StartMonitoringDoor(ByVal doorId As Integer)
        m_DoorStatusManager.StartMonitoringDoor(doorId)
    End Sub

    Public Sub StopMonitoringDoor(ByVal doorId As Integer)
        m_DoorStatusManager.StopMonitoringDoor(doorId)
    End Sub

    Public Function GetCurrentDoorItem(ByVal doorId As Integer) As Elvivex.LIB.DoorItem
        Return m_DoorStatusManager.GetCurrentDoorItem(doorId)
    End Function

    Public Function HasDoorStatusChanged(ByVal di As Elvivex.LIB.DoorItem) As Boolean
        Return m_DoorStatusManager.HasDoorStatusChanged(di)
    End Function
#End Region

End Class
