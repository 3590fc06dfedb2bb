''' <summary>
''' Tree entry for the user manager, tagged USERMANAGER_NODE, using image 14 whether selected or
''' not.
''' </summary>
Public Class UserManagerNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "USERMANAGER_NODE"

    Public Sub New()
        Me.ImageIndex = 14
        Me.SelectedImageIndex = 14
        Me.Tag = UserManagerNode.NODE_TAG
        Me.Text = My.Resources.Resources.UserManager
    End Sub
End Class
