' Dialog for naming a server group and ticking its servers. The checked list is filled, in order,
' with the names from the LocalServerItem list given to the constructor. SetProperties fills in
' the name and ticks from an existing ServersGroupNode, and GetSelectedArray maps the ticked names
' back to items. OK and Cancel both only close the form, so the caller reads the result
' afterwards.
Imports Elvivex.UI

Public Class GroupsAddNew
    Private m_aryLsi As ArrayList
    Private m_gnCurrentGroup As ServersGroupNode

    Public Sub New(ByRef aryLsi As ArrayList)

        InitializeComponent()

        m_aryLsi = aryLsi
        Dim lsi As LocalServerItem
        For Each lsi In aryLsi
            clbServers.Items.Add(lsi.Name)
        Next
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Public Function GetSelectedArray() As ArrayList
        Dim arySelectedLsi As New ArrayList

        Dim strTarget As String
        Dim lsi As LocalServerItem
        ' Matching is by name, so if two items share a ticked name both are added, and ticking
        ' both of them adds each one twice.
        For Each strTarget In clbServers.CheckedItems
            For Each lsi In m_aryLsi
                If lsi.Name = strTarget Then
                    arySelectedLsi.Add(lsi)
                End If
            Next

        Next

        Return arySelectedLsi
    End Function


    Public Sub SetProperties(ByRef sgn As ServersGroupNode)
        Me.Text = sgn.Text + " - " + My.Resources.Resources.GroupProperties
        m_gnCurrentGroup = sgn
        txtGroupName.Text = sgn.Text

        Dim i As Integer
        For i = 0 To clbServers.Items.Count - 1
            If sgn.IsServerInList(clbServers.Items(i).ToString()) = True Then
                clbServers.SetItemCheckState(i, Windows.Forms.CheckState.Checked)
            End If
        Next

    End Sub

    Private Sub GroupsAddNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = My.Resources.OEMManagement.viewer()
    End Sub
End Class
