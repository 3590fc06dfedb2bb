''' <summary>
''' Fixed, childless label node for point of sale, identified by its tag.
''' </summary>
Public Class PointOfSaleNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "POS_NODE"
    Sub New()

        ImageIndex = 17
        SelectedImageIndex = 18
        Tag = NODE_TAG
        Text = "Point of Sale"
    End Sub
End Class
