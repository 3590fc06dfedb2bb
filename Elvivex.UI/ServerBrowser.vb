Imports Elvivex.RES

''' <summary>
''' Collapsible panel of the player that lists the servers, their cameras and the recorded files
''' of each camera; the title bar toggles between MIN_SIZE and REG_SIZE. The node of the file
''' being played is kept selected.
''' </summary>
Public Class ServerBrowser
    Inherits UserControl

    Private Const MIN_SIZE As Integer = 21
    Private Const REG_SIZE As Integer = 373

    Friend WithEvents pnlTitle As New Panel
    Friend WithEvents lblTitle As New Label
    Friend WithEvents picMaxMin As New PictureBox
    Friend WithEvents tvNetwork As New TreeView

    Private m_tt As New ToolTip
    Private m_aryLsi As ArrayList
    Private m_bInit As Boolean = False

    Public Sub New(ByRef aryLsi As ArrayList)
        m_aryLsi = aryLsi
        pnlTitle.SetBounds(0, 0, 400, MIN_SIZE)
        pnlTitle.Dock = DockStyle.Top
        pnlTitle.BackColor = Color.FromArgb(194, 224, 255)
        pnlTitle.BackgroundImage = ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerDarkRect)
        lblTitle.Text = My.Resources.IPServer
        lblTitle.AutoSize = True
        lblTitle.BackColor = Color.Transparent
        lblTitle.Location = New Point(4, 3)
        picMaxMin.Size = New Size(17, 17)
        picMaxMin.Location = New Point(pnlTitle.Width - 19, 2)
        picMaxMin.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        picMaxMin.Image = ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerMaxBtn)
        pnlTitle.Controls.Add(lblTitle)
        pnlTitle.Controls.Add(picMaxMin)
        tvNetwork.Dock = DockStyle.Fill
        tvNetwork.HideSelection = False
        Controls.Add(tvNetwork)
        Controls.Add(pnlTitle)
        Size = New Size(400, MIN_SIZE)
    End Sub

    ''' <summary>Opens the panel when it is collapsed, loading the servers the first time.</summary>
    Public Sub picMaxMin_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Height = MIN_SIZE Then
            Height = REG_SIZE
            m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
            picMaxMin.Image = ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerMinBtn)
            If Not m_bInit Then LoadTreeAndExpandSelectedCamera(0)
        End If
    End Sub

    Public Sub SetToMin()
        Height = MIN_SIZE
        m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
        picMaxMin.Image = ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerMaxBtn)
    End Sub

    ''' <summary>
    ''' Rebuilds the tree, one node per server; with iCameraID above 0 that camera's node opens
    ''' with its recordings.
    ''' </summary>
    Public Sub LoadTreeAndExpandSelectedCamera(ByVal iCameraID As Integer)
        tvNetwork.BeginUpdate()
        tvNetwork.Nodes.Clear()
        If m_aryLsi IsNot Nothing Then
            For Each lsi As LocalServerItem In m_aryLsi
                Dim si As New ServerItem(lsi, iCameraID, True)
                tvNetwork.Nodes.Add(si)
                If iCameraID > 0 Then si.Expand()
            Next
        End If
        tvNetwork.EndUpdate()
        m_bInit = True
    End Sub

    ''' <summary>
    ''' A camera opened with a double click shows its recording folders and files, read once.
    ''' </summary>
    Private Sub tvNetwork_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles tvNetwork.NodeMouseDoubleClick
        Dim ci As CameraItem = TryCast(e.Node, CameraItem)
        If ci IsNot Nothing AndAlso ci.Nodes.Count = 0 Then ci.LoadDirectoryInfo(True)
    End Sub

    ''' <summary>Selects the node of the file now played, when the tree holds it.</summary>
    Public Sub FileNameChanged(ByVal strFileName As String)
        Dim tn As TreeNode = FindFileNode(tvNetwork.Nodes, strFileName)
        If tn IsNot Nothing Then tvNetwork.SelectedNode = tn
    End Sub

    Private Function FindFileNode(ByVal nodes As TreeNodeCollection, ByVal strFileName As String) As TreeNode
        For Each tn As TreeNode In nodes
            Dim vfi As VideoFileItem = TryCast(tn, VideoFileItem)
            If vfi IsNot Nothing AndAlso String.Equals(IO.Path.GetFileName(vfi.FileName), IO.Path.GetFileName(strFileName), StringComparison.OrdinalIgnoreCase) Then Return tn
            Dim found As TreeNode = FindFileNode(tn.Nodes, strFileName)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function
End Class
