' Searches a caller-supplied tree view for nodes whose text, or whose camera IP address, contains
' the typed text, then selects the match for the user. The caller sets SearchTree before the
' Search button is used. btnSearch_Click picks one recursive walker by the checked radio button,
' runs it over each root node and gathers hits into one shared list. Each walker checks a node
' before its children, so hits come out in tree order. No hit shows a message; one hit is selected
' and the window closes; several hits go to a SearchResults dialog for the user to choose from.
Imports Elvivex.UI

Public Class SearchWindow

    ''' <summary>
    ''' Tree searched by every walker. It stays Nothing until SearchTree is set, and while it is
    ''' Nothing the Search button does nothing.
    ''' </summary>
    Dim m_tvTree As TreeView
    Public Property SearchTree() As TreeView
        Get
            Return m_tvTree
        End Get
        Set(ByVal value As TreeView)
            m_tvTree = value
        End Set
    End Property

    Private Sub SearchWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only the icon is set on load; nothing is searched until the Search button is clicked.
        Me.Icon = My.Resources.OEMManagement.viewer

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Adds tn and every descendant whose text contains the search text, whatever its Tag. With
    ''' Match Case the text is compared as typed; otherwise both sides are upper-cased, so "cam"
    ''' finds "Lobby CAM 2". An empty search box matches every node, since any string contains the
    ''' empty string.
    ''' </summary>
    Private Sub IsTextInNode(ByVal tn As TreeNode, ByRef lstNodes As List(Of TreeNode))
        'Look for the search text in this node
        If chkMatchCase.Checked Then
            If tn.Text.Contains(txtSearch.Text) Then

                lstNodes.Add(tn)
            End If
        Else
            If tn.Text.ToUpper.Contains(txtSearch.Text.ToUpper) Then
                lstNodes.Add(tn)
            End If
        End If
        'Now, look at the children
        For Each n As TreeNode In tn.Nodes
            IsTextInNode(n, lstNodes)
        Next
    End Sub
    Private Sub IsCameraIPInNode(ByVal tn As TreeNode, ByRef lstNodes As List(Of TreeNode))
        'Look for the search text in this node
        If chkMatchCase.Checked Then
            ' AndAlso stops before the Tag comparison when the node has no tag.
            If Not tn.Tag Is Nothing AndAlso tn.Tag = "IPCameraItem" Then
                Dim crItem As CameraItem = tn
                If Not crItem.Camera Is Nothing Then
                    If crItem.Camera.IPAddress.ToString().Contains(txtSearch.Text) Then
                        lstNodes.Add(tn)
                    End If
                End If
            End If
        Else

            If Not tn.Tag Is Nothing AndAlso tn.Tag = "IPCameraItem" Then
                Dim crItem As CameraItem = tn
                If Not crItem.Camera Is Nothing Then
                    If crItem.Camera.IPAddress.ToString().ToUpper().Contains(txtSearch.Text.ToUpper) Then
                        lstNodes.Add(tn)
                    End If
                End If
            End If
        End If
        'Now, look at the children
        For Each n As TreeNode In tn.Nodes
            IsCameraIPInNode(n, lstNodes)
        Next
    End Sub
    ''' <summary>
    ''' Uses the same text test as IsTextInNode, but a match counts only on a node tagged
    ''' IPCameraItem. Children are still searched under nodes that don't match, so cameras nested
    ''' inside folders are found.
    ''' </summary>
    Private Sub IsCameraTextInNode(ByVal tn As TreeNode, ByRef lstNodes As List(Of TreeNode))
        'Look for the search text in this node
        If chkMatchCase.Checked Then
            If tn.Text.Contains(txtSearch.Text) Then
                If Not tn.Tag Is Nothing AndAlso tn.Tag = "IPCameraItem" Then
                    lstNodes.Add(tn)
                End If
            End If
        Else
            If tn.Text.ToUpper.Contains(txtSearch.Text.ToUpper) Then
                If Not tn.Tag Is Nothing AndAlso tn.Tag = "IPCameraItem" Then
                    lstNodes.Add(tn)
                End If
            End If
        End If
        'Now, look at the children
        For Each n As TreeNode In tn.Nodes
            IsCameraTextInNode(n, lstNodes)
        Next
    End Sub
    ''' <summary>
    ''' Same pattern as IsCameraTextInNode, keeping only nodes tagged IPSERVER_NODE.
    ''' </summary>
    Private Sub IsServerTextInNode(ByVal tn As TreeNode, ByRef lstNodes As List(Of TreeNode))
        'Look for the search text in this node
        If chkMatchCase.Checked Then
            If tn.Text.Contains(txtSearch.Text) Then
                If Not tn.Tag Is Nothing AndAlso tn.Tag = "IPSERVER_NODE" Then


                    lstNodes.Add(tn)


                End If
            End If
        Else
            If tn.Text.ToUpper.Contains(txtSearch.Text.ToUpper) Then
                If Not tn.Tag Is Nothing AndAlso tn.Tag = "IPSERVER_NODE" Then


                    lstNodes.Add(tn)


                End If
            End If
        End If
        'Now, look at the children
        For Each n As TreeNode In tn.Nodes
            IsServerTextInNode(n, lstNodes)
        Next
    End Sub
    ''' <summary>
    ''' Same pattern, keeping only nodes tagged LAYOUTELEMENT_NODE.
    ''' </summary>
    Private Sub IsLayoutTextInNode(ByVal tn As TreeNode, ByRef lstNodes As List(Of TreeNode))
        'Look for the search text in this node
        If chkMatchCase.Checked Then
            If tn.Text.Contains(txtSearch.Text) Then
                If Not tn.Tag Is Nothing AndAlso tn.Tag = "LAYOUTELEMENT_NODE" Then


                    lstNodes.Add(tn)


                End If
            End If
        Else
            If tn.Text.ToUpper.Contains(txtSearch.Text.ToUpper) Then
                If Not tn.Tag Is Nothing AndAlso tn.Tag = "LAYOUTELEMENT_NODE" Then


                    lstNodes.Add(tn)


                End If
            End If
        End If
        'Now, look at the children
        For Each n As TreeNode In tn.Nodes
            IsLayoutTextInNode(n, lstNodes)
        Next
    End Sub
    ''' <summary>
    ''' Same pattern, keeping only nodes tagged FACILITYMAP_NODE.
    ''' </summary>
    Private Sub IsFacilityMapTextInNode(ByVal tn As TreeNode, ByRef lstNodes As List(Of TreeNode))
        'Look for the search text in this node
        If chkMatchCase.Checked Then
            If tn.Text.Contains(txtSearch.Text) Then
                If Not tn.Tag Is Nothing AndAlso tn.Tag = "FACILITYMAP_NODE" Then


                    lstNodes.Add(tn)


                End If
            End If
        Else
            If tn.Text.ToUpper.Contains(txtSearch.Text.ToUpper) Then
                If Not tn.Tag Is Nothing AndAlso tn.Tag = "FACILITYMAP_NODE" Then


                    lstNodes.Add(tn)


                End If
            End If
        End If
        'Now, look at the children
        For Each n As TreeNode In tn.Nodes
            IsFacilityMapTextInNode(n, lstNodes)
        Next
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Without a tree there is nothing to search, so the click is ignored.
        If m_tvTree Is Nothing Then
            Return
        End If
        ' One list shared by every walker call and filled in tree order, so the results dialog
        ' lists hits as they appear in the tree.
        Dim nNodes As New List(Of TreeNode)
        ' Only the first checked option in this chain runs. If none is checked, the list stays
        ' empty and the not-found message follows.
        If rdoAll.Checked Then
            'Look in the nodes names
            For Each n As TreeNode In m_tvTree.Nodes
                IsTextInNode(n, nNodes)
            Next
        ElseIf rdoCameraName.Checked Then
            For Each n As TreeNode In m_tvTree.Nodes
                IsCameraTextInNode(n, nNodes)
            Next
        ElseIf rdoCameraIP.Checked Then
            For Each n As TreeNode In m_tvTree.Nodes
                IsCameraIPInNode(n, nNodes)
            Next
        ElseIf rdoServerName.Checked Then
            For Each n As TreeNode In m_tvTree.Nodes
                IsServerTextInNode(n, nNodes)
            Next
        ElseIf rdoLayout.Checked Then
            For Each n As TreeNode In m_tvTree.Nodes
                IsLayoutTextInNode(n, nNodes)
            Next
        ElseIf rdoFacilityMap.Checked Then
            For Each n As TreeNode In m_tvTree.Nodes
                IsFacilityMapTextInNode(n, nNodes)
            Next
        End If
        ' The message names a category only for All, camera and server searches; layout and
        ' facility map searches get the base text alone.
        If nNodes.Count = 0 Then
            Dim strError As String = My.Resources.SearchFailed
            If rdoAll.Checked Then
                strError = strError & " " & My.Resources.SearchNodes & " "
            End If
            If rdoCameraName.Checked Or rdoCameraIP.Checked Then
                strError = strError & " " & My.Resources.SearchCameras & " "
            End If
            If rdoServerName.Checked Then
                strError = strError & " " & My.Resources.SearchServers & " "
            End If
            ' The search text ends the message, so the user sees what was looked for.
            strError = strError & My.Resources.SearchFailed2 & " " & txtSearch.Text
            'Display error message
            MessageBox.Show(strError, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK)
        ElseIf nNodes.Count = 1 Then
            'Only one item contains the text...go ahead and select it and close this dialog
            m_tvTree.SelectedNode = nNodes(0)
            ' Focus moves to the tree before this window closes, so the newly selected node is in
            ' the active control.
            m_tvTree.Focus()
            Me.Close()
        Else
            'More than one node contains the text.  Display the list of nodes that contain the text and let the user choose
            Dim frmResults As New SearchResults()
            ' The results form gets the full hit list first, then a mode for the search type. Each
            ' mode call is made after its own separate radio button check.
            frmResults.SetNodes(nNodes)
            If rdoAll.Checked Then
                frmResults.SetModeAll()
            End If
            If rdoCameraName.Checked Or rdoCameraIP.Checked Then
                frmResults.SetModeCamera()
            End If
            If rdoServerName.Checked Then
                frmResults.SetModeServer()
            End If
            If rdoFacilityMap.Checked Then
                frmResults.SetModeFacilityMap()
            End If
            If rdoLayout.Checked Then
                frmResults.SetModeLayout()
            End If
            ' The tree's selection changes only when the user confirms with OK; any other result
            ' leaves the tree as it was.
            If frmResults.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim tnPicked As TreeNode = frmResults.GetSelectedNode
                ' A "Loading..." row goes once its camera expands, so the camera is picked for it.
                If tnPicked.Text = CameraItem.LOADING_TEXT Then tnPicked = tnPicked.Parent
                m_tvTree.SelectedNode = tnPicked
                m_tvTree.Focus()
            End If
            ' The dialog was shown modally, so it is disposed here whatever the user chose.
            frmResults.Dispose()
        End If
    End Sub
End Class
