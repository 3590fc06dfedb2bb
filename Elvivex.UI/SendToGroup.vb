' Shares one camera with user groups. On load it fills a checked list with the distinct group
' names from every server's user setup. On OK it joins the checked names into one string and sends
' a USERS_CAMERA event to each server entry that owns the camera. The server list from the
' constructor is used both to fill the list and to find the owning servers. CameraID must be set
' before OK is clicked, or it stays 0.
Imports Elvivex.LIB

' Sending a camera to a group

Public Class SendToGroup

    ''' <summary>
    ''' Holds the caller's ArrayList of LocalServerItem entries by reference, not a copy, so changes
    ''' the caller makes to it are seen here.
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


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Dim strGroups As String = String.Empty
        Dim iCount As Integer = 0
        Dim strObject As String

        ' A separator is added only before the second and later names: checking A then B gives "A,
        ' B", and checking nothing leaves the string empty.
        For Each strObject In Me.chkGroups.CheckedItems
            If iCount > 0 Then
                strGroups &= ", "
            End If
            strGroups &= strObject
            iCount += 1
        Next

        ' be sure to send to server that owns this camera
        Dim certServerEvent As ServerEventItem
        Dim lsi As LocalServerItem
        For Each lsi In m_aryLsi
            If lsi.Server IsNot Nothing Then
                ' An entry gets the event only when its server ID belongs to a server whose camera
                ' list holds m_iCameraID, so servers without the camera are never told.
                If IsServerCameraOwner(lsi.Server.ServerID, m_iCameraID) Then
                    certServerEvent = New ServerEventItem

                    certServerEvent.GetEvent = ServerEventItem.EventType.USERS_CAMERA

                    certServerEvent.ServerUniqueID = lsi.Server.ServerID
                    ' iData1 encodes the audience: 0 means everyone and leaves strData1 unset,
                    ' while 2 means the groups named in strData1.
                    If Me.chkAll.Checked = True Then
                        certServerEvent.iData1 = 0
                    Else
                        certServerEvent.iData1 = 2
                        certServerEvent.strData1 = strGroups
                    End If
                    certServerEvent.iData2 = m_iCameraID
                    certServerEvent.iData3 = 0      ' Camera

                    CommandChannelCommands.SendGenericEventMessage(certServerEvent, lsi)

                End If
            End If
        Next

        Me.Close()

    End Sub

    Private Sub SendToUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        Me.LoadListBox()
    End Sub
    ''' <summary>
    ''' Walks every entry with the given server ID and returns True at the first camera whose ID
    ''' matches. Entries without a server are skipped, and no match gives False.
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
    Private Sub LoadListBox()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.UserSetup IsNot Nothing Then
                Dim aryLayouts As List(Of Setup_Group) = lsi.UserSetup.GetAllGroups
                For Each lyt As Setup_Group In aryLayouts
                    ' FindStringExact returns -1 when the name is not yet listed, so a group
                    ' defined on several servers appears once.
                    If Me.chkGroups.FindStringExact(lyt.GroupName) = -1 Then
                        Me.chkGroups.Items.Add(lyt.GroupName)
                    End If
                Next lyt
            End If
        Next
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        ' The list is disabled while All is checked. Its checked items are still joined in OK, but
        ' they are not sent because iData1 becomes 0.
        If Me.chkAll.Checked Then
            Me.chkGroups.Enabled = False
        Else
            Me.chkGroups.Enabled = True
        End If
    End Sub
End Class
