''' <summary>
''' Tree entry for the task manager, tagged TASKMANAGER_NODE, with image 15 normally and image 16
''' when selected.
''' </summary>
Public Class TaskManagerNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "TASKMANAGER_NODE"

    Public Sub New()
        Me.Text = My.Resources.Resources.TaskManager
        Me.Tag = TaskManagerNode.NODE_TAG
        Me.ImageIndex = 15
        Me.SelectedImageIndex = 16
    End Sub
End Class
