Imports Elvivex.RES.ImageManagement
Imports Elvivex.UI
Imports Elvivex.LIB

''' <summary>
''' Collapsible search panel: it is expanded at REG_HEIGHT and collapsed at MIN_HEIGHT. SearchTree
''' must be set before a search runs.
''' </summary>
Public Class SearchNode
    Public Const REG_HEIGHT As Integer = 98
    Public Const MIN_HEIGHT As Integer = 21
    Public Const CONTROL_TAG As String = "SearchCameraCollapsible"
    Dim m_tt As ToolTip
    Dim m_tvTree As TreeView
    Dim m_bMouseOver As Boolean = False
#Region "Properties"
    ''' <summary>
    ''' This is set to main's tree.  This is set by the main form or whoever is consuming the node.
    ''' </summary>
    Public Property SearchTree() As TreeView
        Get
            Return m_tvTree
        End Get
        Set(ByVal value As TreeView)
            m_tvTree = value
        End Set
    End Property

#End Region

    Private Sub SearchNode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        picMaxMin.Image = GetImage(GeneralImageList.Control_Down)
        pnlTitle.BackgroundImage = GetImage(GeneralImageList.Panel_Background)
        Me.Height = REG_HEIGHT
        Me.Tag = CONTROL_TAG
        m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
        m_tt.SetToolTip(lblTitle, My.Resources.CameraSearch)

    End Sub
    Public Sub SetToMin()
        Me.Height = MIN_HEIGHT
        m_tt.SetToolTip(picMaxMin, "Maximize")
        picMaxMin.Image = GetImage(GeneralImageList.Control_Up)
    End Sub
    ''' <summary>
    ''' The tooltip is created here because Load and SetToMin both use it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_tt = New ToolTip()

    End Sub


    Private Sub picMaxMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMaxMin.Click, pnlTitle.Click, lblTitle.Click
        ' The panel counts as collapsed only when its height equals MIN_HEIGHT exactly. Any other
        ' height is treated as expanded.
        If Me.Height = MIN_HEIGHT Then
            m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
            Me.Height = REG_HEIGHT
            picMaxMin.Image = GetImage(GeneralImageList.Control_Down)
        Else
            m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
            Me.Height = MIN_HEIGHT
            picMaxMin.Image = GetImage(GeneralImageList.Control_Up)
        End If
    End Sub


    ''' <summary>
    ''' This is the event that should trigger the search.  It searches the tree for the TreeNodes
    ''' that match the search criteria.  
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim lstMatches As New List(Of TreeNode)

        If rdoAll.Checked Then
            ' Each root and all of its descendants are walked, so nodes at any depth can match.
            For Each tn As TreeNode In m_tvTree.Nodes
                IsTextInNode(tn, lstMatches)
            Next
        ElseIf rdoCamera.Checked Then
            For Each tn As TreeNode In m_tvTree.Nodes
                IsCameraTextInNode(tn, lstMatches)
            Next
        Else
            'search for servers
            For Each tn As TreeNode In m_tvTree.Nodes
                'searchforservers
                IsServerTextInNode(tn, lstMatches)
            Next
        End If

        'if we didn't find a match in the name check the ip address
        If lstMatches.Count = 0 Then
            ' The IP fallback runs only when the name search found nothing. It always matches
            ' cameras, whichever radio button is checked.
            lstMatches = CheckForIPAddress()
        End If

        ' One match is selected directly, none shows a message, and two or more go to the results
        ' dialog.
        If lstMatches.Count = 1 Then
            'select only option
            m_tvTree.SelectedNode = lstMatches(0)
            m_tvTree.Focus()
        Else
            If lstMatches.Count = 0 Then
                'show no results
                Dim strMessage As String
                strMessage = My.Resources.SearchFailed
                If rdoAll.Checked Then
                    strMessage &= " " & My.Resources.SearchNodes & " "
                End If
                If rdoCamera.Checked Then
                    strMessage &= " " & My.Resources.SearchCameras & " "
                End If
                If rdoServer.Checked Then
                    strMessage &= " " & My.Resources.SearchServers & " "
                End If
                strMessage &= My.Resources.SearchFailed2 & " " & txtSearch.Text
                MessageBox.Show(strMessage, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK)
            Else
                'show a seach results dialog and pass in the nodes.
                Dim sr As New SearchResults
                sr.SetNodes(lstMatches)
                If rdoAll.Checked Then
                    sr.SetModeAll()
                End If
                If rdoCamera.Checked Then
                    sr.SetModeCamera()
                End If
                If rdoServer.Checked Then
                    sr.SetModeServer()
                End If

                ' The tree selection changes only when the dialog returns OK.
                If sr.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim tnPicked As TreeNode = sr.GetSelectedNode()
                    ' A "Loading..." row goes once its camera expands, so the camera is picked for it.
                    If tnPicked.Text = CameraItem.LOADING_TEXT Then tnPicked = tnPicked.Parent
                    m_tvTree.SelectedNode = tnPicked
                    m_tvTree.Focus()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The match ignores case because both sides are upper-cased. Empty search text matches every
    ''' node, since Contains of an empty string is True.
    ''' </summary>
    Private Sub IsTextInNode(ByVal tn As TreeNode, ByRef lstNodes As List(Of TreeNode))
        'check the text of passed in node
        'add to array if true
        If tn.Text.ToUpper.Contains(txtSearch.Text.ToUpper) Then
            lstNodes.Add(tn)
        End If

        'then go through it's child nodes
        For Each child As TreeNode In tn.Nodes
            IsTextInNode(child, lstNodes)
        Next

    End Sub

#Region "Search Helper Functions"
    ''' <summary>
    ''' Only looks for cameras in the selected node
    ''' </summary>
    Private Sub IsCameraTextInNode(ByVal tn As TreeNode, ByRef lstNodes As List(Of TreeNode))
        'check the text of passed in node
        'add to array if true
        If tn.Text.ToUpper.Contains(txtSearch.Text.ToUpper) Then
            ' A camera is recognized only by its Tag string equal to "IPCameraItem". Its text must
            ' also contain the search text.
            If tn.Tag IsNot Nothing AndAlso tn.Tag = "IPCameraItem" Then
                lstNodes.Add(tn)
            End If
        End If

        'then go through it's child nodes
        For Each child As TreeNode In tn.Nodes
            IsCameraTextInNode(child, lstNodes)
        Next

    End Sub
    ''' <summary>
    ''' Looks for the servers only in the selected node.
    ''' </summary>
    Private Sub IsServerTextInNode(ByVal tn As TreeNode, ByRef lstNodes As List(Of TreeNode))
        'check the text of passed in node
        'add to array if true
        If tn.Text.ToUpper.Contains(txtSearch.Text.ToUpper) Then
            ' A server is recognized only by its Tag string equal to "IPSERVER_NODE".
            If tn.Tag IsNot Nothing AndAlso tn.Tag = "IPSERVER_NODE" Then
                lstNodes.Add(tn)
            End If
        End If

        'then go through it's child nodes
        For Each child As TreeNode In tn.Nodes
            IsServerTextInNode(child, lstNodes)
        Next

    End Sub
    ''' <summary>
    ''' Go through the cameras in the tree and see which IP matches the entered value.
    ''' </summary>
    Private Function CheckForIPAddress() As List(Of TreeNode)
        Dim OutList As New List(Of TreeNode)
        For Each tnRoot As TreeNode In m_tvTree.Nodes
            CheckCameraForIPMatch(txtSearch.Text, tnRoot, OutList)
        Next
        Return OutList
    End Function
    ''' <summary>
    ''' Children are checked before the node itself, so deeper matches are added to the list first.
    ''' Returns True only when this node matched.
    ''' </summary>
    Private Function CheckCameraForIPMatch(ByVal strIn As String, ByVal tnRoot As TreeNode, ByRef aryFinal As List(Of TreeNode)) As Boolean

        'go through all the child nodes of the sent in nodes to see if they contain cameras that have the ip address.
        For Each tnChild As TreeNode In tnRoot.Nodes
            CheckCameraForIPMatch(strIn, tnChild, aryFinal)
        Next
        If tnRoot.Tag = "IPCameraItem" Then
            ' A node tagged "IPCameraItem" must be a CameraItem, or DirectCast throws
            ' InvalidCastException.
            Dim CurrChild As CameraItem = DirectCast(tnRoot, CameraItem)
            If CurrChild.Camera IsNot Nothing AndAlso CurrChild.Camera.IPAddress IsNot Nothing AndAlso CurrChild.Camera.IPAddress.ToUpper.Contains(strIn.ToUpper) Then
                aryFinal.Add(tnRoot)
                Return True
            End If
        End If
    End Function


#End Region

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter runs the same search as the button. The handler does not use its sender or
            ' event arguments.
            btnSearch_Click(Nothing, Nothing)
        End If

    End Sub

#Region "Scroll section code"

    ''' <summary>
    ''' MouseMove on the panel also sets the hover state. The highlight is restored whenever the
    ''' pointer moves over the panel, not only when it enters.
    ''' </summary>
    Private Sub LiveEventAlarms_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseEnter, picMaxMin.MouseEnter, lblTitle.MouseEnter, pnlTitle.MouseMove
        m_bMouseOver = True
        SetBackgrounds()
    End Sub
    Private Sub LiveEventAlarms_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseLeave, picMaxMin.MouseLeave, lblTitle.MouseLeave
        m_bMouseOver = False
        SetBackgrounds()
    End Sub

    ''' <summary>
    ''' The icon depends on both the current height and the hover state. Call this after the height
    ''' changes so the icon matches.
    ''' </summary>
    Private Sub SetBackgrounds()
        If Me.Height = MIN_HEIGHT Then
            If m_bMouseOver = True Then
                picMaxMin.Image = GetImage(GeneralImageList.Conrtol_Up_Sel)
                pnlTitle.BackgroundImage = GetImage(GeneralImageList.Panel_Background_Sel)
                lblTitle.BackColor = System.Drawing.Color.FromArgb(194, 224, 255)
            Else
                picMaxMin.Image = GetImage(GeneralImageList.Control_Up)
                pnlTitle.BackgroundImage = GetImage(GeneralImageList.Panel_Background)
                lblTitle.BackColor = System.Drawing.Color.FromArgb(217, 220, 229)
            End If
        Else
            If m_bMouseOver = True Then
                picMaxMin.Image = GetImage(GeneralImageList.Control_Down_Sel)
                pnlTitle.BackgroundImage = GetImage(GeneralImageList.Panel_Background_Sel)
                lblTitle.BackColor = System.Drawing.Color.FromArgb(194, 224, 255)
            Else
                picMaxMin.Image = GetImage(GeneralImageList.Control_Down)
                pnlTitle.BackgroundImage = GetImage(GeneralImageList.Panel_Background)
                lblTitle.BackColor = System.Drawing.Color.FromArgb(217, 220, 229)
            End If

        End If
    End Sub

#End Region


End Class
