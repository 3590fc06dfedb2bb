' Groups one child button node for each active digital-input condition found in the server's
' enabled tasks. The constructor collects those conditions into a list and then
' InitializeServerTaskButtons turns each one into a TaskButtonNode child.
Imports Elvivex.LIB

Public Class TaskButtonsNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "TASKBUTTONS_NODE"
    ''' <summary>
    ''' Stays Nothing when no condition matches; InitializeServerTaskButtons checks for this.
    ''' </summary>
    Dim m_aryList As ArrayList
    Dim m_lsi As LocalServerItem
    Public Sub New(ByRef lsi As LocalServerItem)
        Me.Tag = TaskButtonsNode.NODE_TAG
        Me.Text = My.Resources.Resources.TaskButtons
        Me.ImageIndex = RES.ImageManagement.mainImgList.TaskButtons
        Me.SelectedImageIndex = RES.ImageManagement.mainImgList.TaskButtons
        For Each vtTemp As VITask In lsi.Tasks
            If vtTemp.Enabled Then
                For Each tcTemp As TaskCondition In vtTemp.Conditions
                    If tcTemp.Active AndAlso tcTemp.Type = TaskCondition.CONDITION_TYPE.DIGITAL_INPUT Then
                        If m_aryList Is Nothing Then
                            m_aryList = New ArrayList
                        End If
                        m_aryList.Add(tcTemp)
                    End If
                Next
            End If
        Next
        ' Must be assigned before InitializeServerTaskButtons, because every child node receives
        ' this server.
        m_lsi = lsi
        InitializeServerTaskButtons()
    End Sub
    Private Sub InitializeServerTaskButtons()
        If m_aryList Is Nothing Then Return
        If m_aryList.Count = 0 Then Return
        ' Each collected condition is cast to Button_Condition as it is enumerated, so every item
        ' added must be of that type.
        For Each tcTemp As Button_Condition In m_aryList
            Dim btnTemp As New TaskButtonNode(tcTemp, m_lsi, False)
            Me.Nodes.Add(btnTemp)
        Next
    End Sub
End Class
