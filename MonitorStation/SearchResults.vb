' Shows a list of tree nodes found by a search and lets the user pick one of them. SetNodes stores
' the list and fills the list view with an icon chosen from each node's Tag text; one of the
' SetMode methods should come after it, since they read the count from that list for the title. If
' exactly one node is found, the dialog closes at once with OK. GetSelectedNode then maps the
' chosen list row back to its node by index.
Imports Elvivex.RES

Public Class SearchResults

#Region " Members "

    ''' <summary>
    ''' The caller's own list: SetNodes stores the reference, so rows and nodes share indexes only
    ''' while the caller leaves the list unchanged.
    ''' </summary>
    Private m_lstNode As List(Of TreeNode)

#End Region

#Region " Methods "

    Public Sub SetModeCamera()
        ' For example, three cameras found gives the resource text for Camera followed by " (3)".
        lblTitle.Text = My.Resources.Camera & " (" & m_lstNode.Count & ")"
    End Sub

    Public Sub SetModeServer()
        lblTitle.Text = My.Resources.Server & " (" & m_lstNode.Count & ")"
    End Sub

    Public Sub SetModeFacilityMap()
        lblTitle.Text = My.Resources.FacilityMap & " (" & m_lstNode.Count & ")"
    End Sub

    Public Sub SetModeLayout()
        lblTitle.Text = My.Resources.Layout & " (" & m_lstNode.Count & ")"
    End Sub

    Public Sub SetModeAll()
        lblTitle.Text = "All" & " (" & m_lstNode.Count & ")"
    End Sub

    Public Sub SetNodes(ByRef lstNodes As List(Of TreeNode))
        m_lstNode = lstNodes
        LoadList()
    End Sub

    Public Function GetSelectedNode() As TreeNode
        ' With no row selected the first node is returned, so an empty list raises an out-of-range
        ' exception here.
        If lvFound.SelectedIndices.Count < 1 Then Return m_lstNode.Item(0)
        Return m_lstNode.Item(lvFound.SelectedIndices.Item(0))
    End Function

    Private Sub LoadList()
        lvFound.Items.Clear()
        Dim lvItm As ListViewItem
        For Each nod As TreeNode In m_lstNode
            lvItm = New ListViewItem
            lvItm.Text = nod.Text

            ' apply an image index based on the tag in the main tree nodes
            If nod.Tag.ToString = "IPSERVER_NODE" Then
                lvItm.ImageIndex = ImageManagement.mainImgList.ServerGood
            ElseIf nod.Tag.ToString = "IPCameraItem" Then
                lvItm.ImageIndex = ImageManagement.mainImgList.Camera_Normal
            ElseIf nod.Tag.ToString = "LAYOUTELEMENT_NODE" Then
                lvItm.ImageIndex = 34
            ElseIf nod.Tag.ToString = "FACILITYMAP_NODE" Then
                lvItm.ImageIndex = ImageManagement.mainImgList.FacilityMap
            End If

            lvFound.Items.Add(lvItm)
        Next

        ' With no nodes the list stays empty and the dialog stays open.
        If lvFound.Items.Count = 0 Then Exit Sub

        ' select the first one
        lvFound.Items(0).Selected = True

        ' Camera search pop up menu remove when only one entry is found
        ' did we only find one node
        If lvFound.Items.Count = 1 Then

            ' make a successful dialog result
            Me.DialogResult = Windows.Forms.DialogResult.OK

            ' close the dialog
            Close()

        End If
    End Sub

#End Region

#Region " Events "

    Private Sub SearchResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Each dialog gets its own new main image list, so the icon indexes used in LoadList match
        ' it.
        lvFound.SmallImageList = ImageManagement.GetNewMainImgList()
        Me.Icon = My.Resources.OEMManagement.viewer()
        ' Enter triggers Ok and Escape triggers Cancel.
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Double-clicking a row accepts it just like a confirmed choice: OK is set before closing.
    ''' </summary>
    Private Sub lvFound_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFound.DoubleClick
        ' make a successful dialog result
        Me.DialogResult = Windows.Forms.DialogResult.OK

        ' close the dialog
        Close()
    End Sub

#End Region

End Class
