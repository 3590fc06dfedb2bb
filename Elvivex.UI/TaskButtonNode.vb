' Node for one task button condition on a server. It sends press and release commands through
' CommandChannelCommands and shows the button state through its image. The pressed flag starts
' False and changes only in UpdateImage. PulseTaskButton and ToggleTaskButton therefore act on the
' last notified state, not on what they themselves sent.
Imports Elvivex.LIB
Public Class TaskButtonNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "TASKBUTTON_NODE"
    Private m_tbLocal As Button_Condition
    Private m_lsi As LocalServerItem
    Private m_IsButtonPressed As Boolean

    Public ReadOnly Property ButtonID() As Integer
        Get
            Return m_tbLocal.ButtonID
        End Get
    End Property

    Public ReadOnly Property ButtonCondition() As Button_Condition
        Get
            Return m_tbLocal
        End Get
    End Property

    Public ReadOnly Property State() As Boolean
        Get
            Return m_IsButtonPressed
        End Get
    End Property


    ''' <summary>
    ''' With bServerName the label gets the server item name as a prefix. Example: item "Main" and
    ''' button "Gate" give "Main - Gate".
    ''' </summary>
    Public Sub New(ByRef tb As Button_Condition, ByRef lsi As LocalServerItem, Optional ByVal bServerName As Boolean = False)
        m_tbLocal = tb
        m_lsi = lsi
        m_IsButtonPressed = False
        Tag = NODE_TAG
        If bServerName Then
            Text = lsi.Name & " - " & m_tbLocal.Name
        Else
            Text = m_tbLocal.Name
        End If
        ImageIndex = RES.ImageManagement.mainImgList.TaskButtonOff
        SelectedImageIndex = RES.ImageManagement.mainImgList.TaskButtonOff

    End Sub

    ''' <summary>
    ''' Sends only a press, and sends nothing while the node is flagged pressed.
    ''' </summary>
    Public Sub PulseTaskButton()

        If m_IsButtonPressed Then
            Return
        End If
        CommandChannelCommands.TaskButtonPressed(m_tbLocal.ButtonID, m_lsi)
    End Sub

    ''' <summary>
    ''' Picks release or press from the stored flag, which this call does not change.
    ''' </summary>
    Sub ToggleTaskButton()
        If m_IsButtonPressed Then
            CommandChannelCommands.TaskButtonReleased(m_tbLocal.ButtonID, m_lsi)
        Else
            CommandChannelCommands.TaskButtonPressed(m_tbLocal.ButtonID, m_lsi)

        End If
    End Sub

    ''' <summary>
    ''' Notifications for other button IDs are ignored, so the same notification can be passed to
    ''' every task button node.
    ''' </summary>
    Public Sub UpdateImage(ByVal bState As Boolean, ByVal iIDChanged As Integer)
        If m_tbLocal.ButtonID = iIDChanged Then
            m_IsButtonPressed = bState

            If m_IsButtonPressed Then
                ImageIndex = RES.ImageManagement.mainImgList.TaskButtonOff
                SelectedImageIndex = RES.ImageManagement.mainImgList.TaskButtonOff
                m_IsButtonPressed = False
            Else
                ImageIndex = RES.ImageManagement.mainImgList.TaskButtonOn
                SelectedImageIndex = RES.ImageManagement.mainImgList.TaskButtonOn
                m_IsButtonPressed = True
            End If
        End If
    End Sub
End Class
