' Root node listing one ServerItem per LocalServerItem. The items come from the constructor's list
' or, when that is Nothing, from LocalServerItem.GetLocalServerItems. bSkipInit leaves the node
' empty until AddServersList is called, and the node expands either way. UpdateStatus and
' VerifyConnectionStatus fan out to each server child and return True when any child does.
Imports Elvivex.LIB
Public Class ServersTreeNode
    Inherits TreeNode

    Public Const NODE_TAG As String = "IPSERVERS_NODE"
    Protected m_aryLsi As ArrayList
    Sub New(ByRef aryLsi As ArrayList, Optional ByVal bSkipInit As Boolean = False)


        Tag = NODE_TAG
        Text = My.Resources.IPServers
        ImageIndex = RES.ImageManagement.mainImgList.ServerImage
        SelectedImageIndex = RES.ImageManagement.mainImgList.ServerImage_Selected
        m_aryLsi = aryLsi
        If Not bSkipInit Then
            AddServersList()
        End If
        Expand()
    End Sub

    ''' <summary>
    ''' Nodes is not cleared first, so a second call adds another full set of ServerItem nodes, each
    ''' possibly starting its own fetch thread.
    ''' </summary>
    Public Sub AddServersList()
        Dim IPSeverList As ArrayList
        Dim tn As TreeNode

        If m_aryLsi Is Nothing Then
            IPSeverList = LocalServerItem.GetLocalServerItems()
            Dim lsi As LocalServerItem
            For Each lsi In IPSeverList

                tn = New ServerItem(lsi, 0, False, False)
                Me.Nodes.Add(tn)

            Next
        Else
            Dim lsi As LocalServerItem
            For Each lsi In m_aryLsi

                tn = New ServerItem(lsi, 0, False, False)
                Me.Nodes.Add(tn)

            Next

        End If
    End Sub

    Public Function UpdateStatus() As Boolean
        Dim bReturn As Boolean = False


        Dim tn As TreeNode
        For Each tn In Me.Nodes
            Dim strTag As String
            ' Every child must have a Tag, since ToString is called on it. Children with another
            ' tag are skipped, such as a server node retagged as unassigned.
            strTag = tn.Tag.ToString()

            If strTag = ServerItem.NODE_TAG Then
                If DirectCast(tn, ServerItem).UpdateStatus() Then
                    bReturn = True
                End If
            End If

        Next

        Return bReturn
    End Function

    Public Function VerifyConnectionStatus() As Boolean
        Dim bReturn As Boolean = False
        Dim tn As TreeNode
        For Each tn In Me.Nodes
            Dim strTag As String
            strTag = tn.Tag.ToString()

            If strTag = ServerItem.NODE_TAG Then
                If DirectCast(tn, ServerItem).VerifyConnectionStatus() Then
                    bReturn = True
                End If
            End If

        Next
        Return bReturn
    End Function


End Class
