' A collapsible panel lets the user choose a local folder and shows it as the root of a tree of
' LocalFolderTreeViewItem nodes, each built with the shared layer list given to the constructor.
' The panel switches between a title-only height and a full height, and the first expand calls
' Initialize, which reads the saved DefaultDirPath (or falls back to C:\) and builds the tree.
' Picking a folder in the dialog, or typing a path and pressing load, clears the tree, saves the
' path under DefaultDirPath and adds a new root after calling ClickFolder on it. m_bChangingText
' keeps code-driven text changes from revealing the load button. Height and title hover state
' together choose the button image, title background and label color in SetBackgrounds.
Imports System.Drawing
Imports System.Windows.Forms
Imports Elvivex.RES
Imports Elvivex.LIB

Public Class FileBrowser

    'minimum size is when the only thing visible is the title area
    Private Const MIN_SIZE As Integer = 21
    'registered size is the size of the control when maximized
    Private Const REG_SIZE As Integer = 373

    'declare global tooltip object
    Private m_tt As ToolTip
    'init flag used for initialization and prevent needless refreshes
    Private m_bInit As Boolean = False
    'the main layer structure array
    Private m_aryLsi As ArrayList

    Private m_strDefault As String
    '' m_bMouseOver is used to determine the mouse action and show correct state of
    '' max/min button.
    Private m_bMouseOver As Boolean = False
    ''' <summary>
    ''' Set to True around code that assigns txtDirectory.Text, so txtDirectory_TextChanged shows
    ''' picLoad only for edits the user makes.
    ''' </summary>
    Private m_bChangingText As Boolean = False

    ''' <summary>
    ''' The list is stored in m_aryLsi and handed to each LocalFolderTreeViewItem that
    ''' picBrowse_Click, Initialize and picLoad_Click create.
    ''' </summary>
    Public Sub New(ByRef aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.picMaxMin.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerMaxBtn)
        Me.pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerDarkRect)

        'set the up/down images
        Me.picBrowse.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.FINDBROWSE)
        Me.picLoad.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.FINDSEARCH)

        'initialize tooltip class
        m_tt = New ToolTip
        'set tooltip for browse
        m_tt.SetToolTip(Me.picBrowse, My.Resources.VideoPlayer_Browse_Over)

        m_aryLsi = aryLsi
        ' Applies the title images and label color that match the starting height and hover state.
        SetBackgrounds()

    End Sub

    ''' <summary>
    ''' This only expands the panel, and collapsing is left to SetToMin, so a click while expanded
    ''' does nothing.
    ''' </summary>
    Public Sub picMaxMin_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        'if we are currently minimized
        If (Me.Height = MIN_SIZE) Then
            'open the window 
            Me.Height = REG_SIZE
            'set appropriate tooltip
            Me.m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
            Me.picMaxMin.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerMinBtn)
            ' Because m_bInit stays True, re-expanding after SetToMin keeps the existing tree
            ' instead of rebuilding it from the saved setting.
            If m_bInit = False Then
                Initialize()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The height is set to exactly MIN_SIZE because picMaxMin_Click and SetBackgrounds detect the
    ''' collapsed state by equality.
    ''' </summary>
    Public Sub SetToMin()
        'close the window 
        Me.Height = MIN_SIZE
        'set appropriate tooltip
        Me.m_tt.SetToolTip(Me.picMaxMin, My.Resources.Maximize)
        Me.picMaxMin.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerMaxBtn)
    End Sub
     
    Private Sub picBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBrowse.Click

        'display a folder dialog
        Using dlg As New FolderBrowserDialog
        dlg.Description = My.Resources.VideoPlayer_Browse_Description
        dlg.ShowNewFolderButton = True

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

            'delete everything from the treeview
            Me.tvNetwork.Nodes.Clear()

            'add the selected directory
            m_bChangingText = True
            ' The flag is raised around this assignment, so choosing a folder here does not show
            ' the load button.
            Me.txtDirectory.Text = dlg.SelectedPath
            m_bChangingText = False
            ' The saved path is what Initialize reads the next time the panel is first expanded.
            VIConfig.VISetConfigureValue("DefaultDirPath", Me.txtDirectory.Text)

            'add the selected directory to the list
            Dim treenode As TreeNode = New LocalFolderTreeViewItem(dlg.SelectedPath, m_aryLsi)
            ' ClickFolder runs on the new root before it is added to the tree.
            CType(treenode, LocalFolderTreeViewItem).ClickFolder()
            Me.tvNetwork.Nodes.Add(treenode)
        End If
        End Using

    End Sub

    Public Sub Initialize()

        'set initialized flag
        m_bInit = True

        ' The flag stays raised for the whole method and is cleared only after the tree is built.
        m_bChangingText = True

        Dim DefaultDirectory As String
        DefaultDirectory = VIConfig.VIGetConfigureValue("DefaultDirPath")
        ' A missing setting is treated like an empty one, so both fall back to C:\.
        If DefaultDirectory Is Nothing Then
            DefaultDirectory = ""
        End If

        'open c if no directory is configured
        If DefaultDirectory.Length > 0 Then
            Me.txtDirectory.Text = DefaultDirectory
        Else
            Me.txtDirectory.Text = "C:\"
        End If

        Me.tvNetwork.Nodes.Clear()
        'add the initial directory 
        Dim treenode As TreeNode = New LocalFolderTreeViewItem(Me.txtDirectory.Text, m_aryLsi)
        CType(treenode, LocalFolderTreeViewItem).ClickFolder()
        Me.tvNetwork.Nodes.Add(treenode)
        ' Only this startup path expands the root; the browse and load handlers leave it
        ' collapsed.
        treenode.Expand()
        m_bChangingText = False
    End Sub

    Private Sub tvNetwork_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvNetwork.NodeMouseClick

        'left clicks open 
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The node under the click point decides the action by its Tag, while ClickFolder is
            ' called on e.Node; tags other than LOCAL_FOLDER_NODE are ignored.
            Dim selectedNode As TreeNode = Me.tvNetwork.GetNodeAt(New System.Drawing.Point(e.X, e.Y))

            Select Case selectedNode.Tag.ToString

                Case "LOCAL_FOLDER_NODE"

                    CType(e.Node, LocalFolderTreeViewItem).ClickFolder()

            End Select
        End If

    End Sub

    Private Sub picBrowse_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBrowse.MouseDown

        Me.picBrowse.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.FINDBROWSEDOWN)

    End Sub

    Private Sub picBrowse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBrowse.MouseEnter

        Me.picBrowse.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.FINDBROWSEOVER)

    End Sub

    Private Sub picBrowse_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBrowse.MouseLeave

        Me.picBrowse.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.FINDBROWSE)

    End Sub

    ''' <summary>
    ''' The typed path is saved before the tree is rebuilt, so the next Initialize opens this same
    ''' folder.
    ''' </summary>
    Private Sub picLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLoad.Click

        'delete everything from the treeview
        Me.tvNetwork.Nodes.Clear()

        VIConfig.VISetConfigureValue("DefaultDirPath", Me.txtDirectory.Text)
        'add the selected directory to the list
        Dim treenode As TreeNode = New LocalFolderTreeViewItem(Me.txtDirectory.Text, m_aryLsi)
        CType(treenode, LocalFolderTreeViewItem).ClickFolder()
        Me.tvNetwork.Nodes.Add(treenode)

        'hide the load button
        Me.picLoad.Visible = False


    End Sub

    Private Sub txtDirectory_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDirectory.TextChanged
        If Not m_bChangingText Then
            picLoad.Visible = True
        End If

    End Sub

    Private Sub picLoad_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picLoad.MouseDown

        Me.picLoad.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.FINDSEARCHDOWN)

    End Sub

    ''' <summary>
    ''' MouseMove on pnlTitle is handled here as well, so SetBackgrounds reruns on every movement
    ''' over the title panel.
    ''' </summary>
    Private Sub LiveEventAlarms_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseEnter, lblTitle.MouseEnter, picMaxMin.MouseEnter, pnlTitle.MouseMove
        m_bMouseOver = True
        SetBackgrounds()

    End Sub

    Private Sub LiveEventAlarms_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseLeave, lblTitle.MouseLeave, picMaxMin.MouseLeave
        m_bMouseOver = False
        SetBackgrounds()

    End Sub

    ''' <summary>
    ''' Four cases: a collapsed panel shows the max button and an expanded one shows the min button;
    ''' hovering switches to the Over images and a light blue label (194, 224, 255), otherwise the
    ''' label is grey (217, 220, 229).
    ''' </summary>
    Private Sub SetBackgrounds()

        ' Any height other than exactly MIN_SIZE counts as expanded here.
        If (Me.Height = MIN_SIZE) Then

            'set background for the min state
            If m_bMouseOver = True Then
                picMaxMin.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerMaxBtnOver)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerDarkRectOver)
                lblTitle.BackColor = Color.FromArgb(194, 224, 255)
            Else
                picMaxMin.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerMaxBtn)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerDarkRect)
                lblTitle.BackColor = Color.FromArgb(217, 220, 229)
            End If
        Else
            If m_bMouseOver = True Then
                picMaxMin.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerMinBtnOver)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerDarkRectOver)
                lblTitle.BackColor = Color.FromArgb(194, 224, 255)
            Else
                picMaxMin.Image = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerMinBtn)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(ImageManagement.enumImageList.VideoPlayerDarkRect)
                lblTitle.BackColor = Color.FromArgb(217, 220, 229)
            End If
        End If
    End Sub


End Class
