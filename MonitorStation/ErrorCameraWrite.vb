' Dialog reporting a camera write error carried by a ServerEventItem. It fills in the server and
' camera names by looking up the event's IDs in the passed server list. The shared bActive flag
' keeps a second instance from staying open: a dialog that loads while the flag is set closes
' itself, and only the instance that set the flag clears it on dispose. OK can also turn on
' BlockWarningPopups, and a help button appears for SP_IO_ERROR_AVUIT events.
Imports Elvivex
Imports Elvivex.UI
Imports Elvivex.LIB.Webclient

Public Class ErrorCameraWrite
    Dim m_arylsi As ArrayList
    Dim m_sei As [LIB].ServerEventItem
    ''' <summary>
    ''' Records that this instance set bActive, so a duplicate that closes itself does not clear the
    ''' flag held by the open dialog.
    ''' </summary>
    Dim m_bOwnsActive As Boolean = False
    ''' <summary>
    ''' Shared across instances so that only one write-error dialog stays open. It is cleared when the
    ''' dialog that set it is disposed.
    ''' </summary>
    Public Shared bActive As Boolean = False

    Sub New(ByRef aryLsi As ArrayList, ByVal evnt As [LIB].ServerEventItem)

        ' This call is required by the designer.
        InitializeComponent()
        m_arylsi = aryLsi
        m_sei = evnt

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub ErrorCameraWrite_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If m_bOwnsActive Then
            bActive = False
        End If
    End Sub

    Private Sub ErrorCameraWrite_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.Viewer
        If bActive = True Then
            Me.Close()
            Return
        End If
        bActive = True
        m_bOwnsActive = True
        ' bActive stays claimed even when no event was passed, and it is released on dispose.
        If m_sei Is Nothing Then
            Return
        End If
        Dim icamera As Integer
        ' iData1 carries the server ID and iData2 the camera ID.
        Dim iserver As Integer = m_sei.iData1
        icamera = m_sei.iData2

        txtMessage.Text = m_sei.strData1

        SetCameraServerText(iserver, icamera)
        If m_sei.GetEvent = Elvivex.LIB.ServerEventItem.EventType.SP_IO_ERROR_AVUIT Then
            btnHelp.Visible = True
        End If
    End Sub

    Private Sub SetCameraServerText(ByVal iServerID As Integer, ByVal iCameraID As Integer)
        Dim lsi As LocalServerItem
        Dim cam As [LIB].Camera
        ' Every server with a matching ID sets the server text. The search stops at the first
        ' matching camera, and if no camera matches, the camera box keeps its previous text.
        For Each lsi In m_arylsi
            If Not lsi.Server Is Nothing AndAlso lsi.Server.ServerID = iServerID Then
                txtServer.Text = lsi.Server.ServerName
                For Each cam In lsi.Server.Cameras
                    If cam.CameraID = iCameraID Then
                        txtCamera.Text = cam.CameraName
                        Exit Sub
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' This only ever turns the option on, and only when the box is ticked.
        If (chkHideMessage.Checked) Then
            MonitorStation.m_mOptions.BlockWarningPopups = True
        End If
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim HelpNavigator As Windows.Forms.HelpNavigator = Windows.Forms.HelpNavigator.KeywordIndex
        Help.ShowHelp(Me, My.Resources.HelpLostCamera, HelpNavigator, "Lost Camera")
    End Sub

End Class
