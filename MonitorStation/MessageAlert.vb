' Shows one server event as a pop-up message, naming the server it came from. Load picks the
' message text and server ID from the stored event, then looks up the server name in the stored
' list. The shared bActive flag is set on Load and cleared on Disposed, so a form loaded while
' another is active closes itself.
Imports Elvivex.LIB
Imports Elvivex.UI

Public Class MessageAlert
    Private m_arylsi As ArrayList
    Private m_sei As ServerEventItem
    Private m_Camera As Camera
    Public Shared bActive As Boolean = False

    Public Sub New(ByVal aryLsi As ArrayList, ByVal evnt As ServerEventItem)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_arylsi = aryLsi
        Me.m_sei = evnt

    End Sub

    ''' <summary>
    ''' Use this overload for LoginFailed events, because Load reads the camera's server ID and name
    ''' only in that case.
    ''' </summary>
    Public Sub New(ByVal aryLsi As ArrayList, ByVal evnt As ServerEventItem, ByVal inCamera As Camera)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_arylsi = aryLsi
        Me.m_sei = evnt
        Me.m_Camera = inCamera

    End Sub
    Private Sub MessageAlert_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        bActive = False
    End Sub
    Private Sub MessageAlert_Load(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        If bActive = True Then
            Me.Close()
        End If
        bActive = True
        If m_sei Is Nothing Then
            Exit Sub
        End If
        Dim iServerID As Integer
        ' A failed login takes its text and server from the camera; any other event carries the
        ' server ID in iData1 and the message in strData2.
        If m_sei.GetEvent = ServerEventItem.EventType.LoginFailed Then
            iServerID = m_Camera.ServerID
            txtMessage.Text = My.Resources.CameraLoginFailed & m_Camera.CameraName
            SetServerText(iServerID)
        Else
            iServerID = m_sei.iData1
            txtMessage.Text = m_sei.strData2
            SetServerText(iServerID)
        End If

        If m_mOptions.ForceAlertsToBeSeen Then
            Me.chkHideMessage.Visible = False
        End If
    End Sub

    Private Sub SetServerText(ByVal iServerID As Integer)
        ' Entries without a Server are skipped. If several match, the last name wins, and with no
        ' match the box keeps its text.
        For Each lsi As LocalServerItem In m_arylsi
            If Not lsi.Server Is Nothing Then
                If lsi.Server.ServerID = iServerID Then
                    txtServer.Text = lsi.Server.ServerName
                End If
            End If
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnOK.Click
        If chkHideMessage.Checked = True Then
            m_mOptions.BlockRulesMessagePopups = True
        End If
        Me.Close()
    End Sub

    Private Sub txtMessage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtMessage.LinkClicked
        Dim oIe As Object
        ' Any failure creating or driving the browser is ignored, so the click does nothing.
        Try
            oIe = CreateObject("InternetExplorer.Application")
            oIe.Navigate(e.LinkText)
            oIe.AddressBar = False
            oIe.FullScreen = False
            oIe.Top = Me.Top
            oIe.Height = Me.Height
            oIe.MenuBar = False
            oIe.Toolbar = False
            oIe.RegisterAsBrowser = True
            oIe.Silent = False
            oIe.StatusBar = True
            oIe.Visible = True
        Catch ex As Exception

        End Try
        oIe = Nothing
    End Sub
End Class
