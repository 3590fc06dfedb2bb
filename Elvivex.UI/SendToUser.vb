' Shares either a camera or a layout with users. On load it fills a checked list with the distinct
' user names from every server's user setup. On OK it joins the checked names and sends one event
' to each server entry that owns the item. CameraID decides the event: a value above zero sends
' USERS_CAMERA for that camera, and anything else sends USERS_LAYOUT for LayoutID. The caller sets
' one of the two properties before OK, and setting LayoutID also rewords the prompt.
Imports Elvivex.LIB

Public Class SendToUser

    ''' <summary>
    ''' Holds the caller's ArrayList of LocalServerItem entries by reference. The list is read by
    ''' the loader, both owner checks and OK.
    ''' </summary>
    Private m_aryLsi As ArrayList

    Public Sub New(ByRef aryLsi As ArrayList)

        Me.InitializeComponent()
        m_aryLsi = aryLsi

    End Sub

    Private m_iCameraID As Integer = 0

    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal value As Integer)
            m_iCameraID = value
        End Set
    End Property

    Private m_iLayoutId As Integer = 0
    Public Property LayoutID() As Integer
        Get
            Return m_iLayoutId
        End Get
        Set(ByVal value As Integer)
            m_iLayoutId = value
            ' Only the layout setter changes the prompt, so the label shows the dialog was opened
            ' for a layout.
            Me.Label1.Text = ("Select the Users you want to view this Layout.")
        End Set
    End Property
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim strUsers As String = String.Empty
        Dim iCount As Integer = 0
        Dim strObject As String

        ' Checked names are joined with ", " before each name after the first: A and B give "A,
        ' B", and none gives an empty string.
        For Each strObject In Me.chkUsers.CheckedItems
            If iCount > 0 Then
                strUsers = strUsers & ", "
            End If
            strUsers = strUsers & strObject
            iCount += 1
        Next

        '/// be sure to send to server that owns this camera
        Dim certServerEvent As ServerEventItem
        ' A positive camera ID wins. Zero or a negative ID falls to the layout branch, which then
        ' uses m_iLayoutId even when it is still 0.
        If m_iCameraID > 0 Then
            Dim lsi As LocalServerItem
            For Each lsi In m_aryLsi
                If lsi.Server IsNot Nothing Then
                    If IsServerCameraOwner(lsi.Server.ServerID, m_iCameraID) = True Then
                        certServerEvent = New ServerEventItem

                        certServerEvent.GetEvent = ServerEventItem.EventType.USERS_CAMERA

                        certServerEvent.ServerUniqueID = lsi.Server.ServerID
                        ' In camera mode iData1 holds the audience flag: 0 means all users, and 1
                        ' means the names in strData1.
                        If Me.chkAll.Checked = True Then
                            certServerEvent.iData1 = 0
                        Else
                            certServerEvent.iData1 = 1
                            certServerEvent.strData1 = strUsers
                        End If
                        certServerEvent.iData2 = Me.m_iCameraID
                        certServerEvent.iData3 = 0      ' Camera

                        CommandChannelCommands.SendGenericEventMessage(certServerEvent, lsi)

                    End If
                End If
            Next
        Else
            Dim lsi As LocalServerItem
            For Each lsi In m_aryLsi
                If lsi.Server IsNot Nothing Then
                    If IsServerLayoutOwner(lsi.Server.ServerID, Me.m_iLayoutId) Then
                        certServerEvent = New ServerEventItem
                        certServerEvent.GetEvent = ServerEventItem.EventType.USERS_LAYOUT
                        certServerEvent.ServerUniqueID = lsi.Server.ServerID
                        ' Layout mode uses the fields differently. iData1 carries the server ID,
                        ' iData2 the layout and iData3 the audience. In iData3, 1 means all users
                        ' and 0 means the names in strData1, which is the reverse of the camera
                        ' flag's meaning.
                        certServerEvent.iData1 = lsi.Server.ServerID
                        certServerEvent.iData2 = m_iLayoutId
                        If Me.chkAll.Checked = True Then
                            certServerEvent.iData3 = 1
                        Else
                            certServerEvent.iData3 = 0
                            certServerEvent.strData1 = strUsers
                        End If
                        CommandChannelCommands.SendGenericEventMessage(certServerEvent, lsi)

                    End If
                End If
            Next
        End If

        Me.Close()

    End Sub

    Private Sub SendToUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        Me.LoadListBox()
    End Sub
    ''' <summary>
    ''' Returns True at the first camera with a matching ID on any entry carrying the given server
    ''' ID. Entries without a server are skipped, and no match gives False.
    ''' </summary>
    Private Function IsServerCameraOwner(ByVal iServerID As Integer, ByVal iCameraID As Integer) As Boolean
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                If lsi.Server.ServerID = iServerID Then
                    For Each cam As Camera In lsi.Server.Cameras
                        If cam.CameraID = iCameraID Then
                            Return True
                        End If
                    Next
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Works like the camera check, but it also skips entries whose LayoutArray is Nothing, so a
    ''' server with no loaded layouts never counts as an owner.
    ''' </summary>
    Private Function IsServerLayoutOwner(ByVal iServerID As Integer, ByVal iLayoutID As Integer) As Boolean
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                If lsi.LayoutArray IsNot Nothing Then
                    If lsi.Server.ServerID = iServerID Then
                        For Each lyt As LayoutClass In lsi.LayoutArray
                            If lyt.LayoutID = iLayoutID Then
                                Return True
                            End If
                        Next
                    End If
                End If
            End If
        Next
        Return False
    End Function
    Private Sub LoadListBox()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.UserSetup IsNot Nothing Then
                Dim aryLayouts As List(Of Setup_User) = lsi.UserSetup.GetAllUsers
                For Each lyt As Setup_User In aryLayouts
                    ' FindStringExact returns -1 when the name is not yet listed, so a user
                    ' defined on several servers is shown once.
                    If Me.chkUsers.FindStringExact(lyt.UserName) = -1 Then
                        Me.chkUsers.Items.Add(lyt.UserName)
                    End If
                Next lyt
            End If
        Next
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        ' The user list is disabled while All is checked. Its checked names are still joined in
        ' OK, but strData1 is left unset because the all-users flag is sent instead.
        If Me.chkAll.Checked Then
            Me.chkUsers.Enabled = False
        Else
            Me.chkUsers.Enabled = True
        End If
    End Sub
End Class
