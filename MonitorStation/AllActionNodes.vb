Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' The alarm buttons of every server: one button per active custom-alarm condition of an
''' enabled task.
''' </summary>
Public Class AllActionNodes
    Inherits TreeNode

    Public Const NODE_TAG As String = "ALL_ACTION_NODES"
    Private m_aryLsi As ArrayList

    Public Sub New(ByVal aryLsi As ArrayList)
        m_aryLsi = aryLsi
        Tag = NODE_TAG
        Text = "Actions"
        ImageIndex = Elvivex.RES.ImageManagement.mainImgList.TaskButtons
        SelectedImageIndex = Elvivex.RES.ImageManagement.mainImgList.TaskButtons
        InitializeNode()
    End Sub

    Public Sub InitializeNode()
        Nodes.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Tasks Is Nothing Then Continue For
            For Each task As VITask In lsi.Tasks
                If Not task.Enabled OrElse task.Conditions Is Nothing Then Continue For
                For Each cond As TaskCondition In task.Conditions
                    If cond.Active AndAlso cond.Type = TaskCondition.ConditionTypes.CUSTOM_ALARM Then
                        Nodes.Add(New TaskButtonNode(cond, lsi, True))
                    End If
                Next
            Next
        Next
    End Sub
End Class
