' Fixed, childless node that labels the live view window and is identified by its tag.
Imports Elvivex.Lib
Public Class LiveViewTreeNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "LIVE_VIEW_TREE_NODE"
    Sub New()
        Tag = NODE_TAG
        Text = My.Resources.LiveViewWindow
        ImageIndex = 65
        SelectedImageIndex = 65

    End Sub
End Class
