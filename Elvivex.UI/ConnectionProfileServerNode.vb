' A tree node for one server whose children are that server's locations, fetched in the
' background. The constructor adds a placeholder child and starts a thread running InitializeNode,
' which stores the fetched list and then sets a flag. A caller checks NeedsToInitialize and then
' calls SetNodes, which replaces the placeholder with one child per distinct location ID.
' AreNodesAlreadySet lets the caller avoid rebuilding the children again, and AddProfileNode
' appends single location children afterwards.
Imports System.Windows.Forms
Imports Elvivex.LIB
Imports System.Threading

Public Class ConnectionProfileServerNode
    Inherits System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Tag value that marks these nodes apart from the other nodes in the tree.
    ''' </summary>
    Public Const NODE_TAG As String = "CONNECTION_PROFILE_SERVER_NODE"
    Private m_lsi As LocalServerItem
    Private m_arylsi As ArrayList
    Private m_bInit As Boolean = False
    Private m_bNodesSet As Boolean = False
    Private m_lstConnections As List(Of LocationServerItem)
    Private m_tInitializeThread As Thread
    ''' <summary>
    ''' lsi.Server must not be null, because its ServerName is read. The placeholder child, tagged
    ''' 0, gives the node an expand marker before any data arrives.
    ''' </summary>
    Public Sub New(ByVal lsi As LocalServerItem)
        MyBase.New()

        Me.Tag = NODE_TAG
        Me.Text = lsi.Server.ServerName
        Me.ImageIndex = RES.ImageManagement.mainImgList.ServerGood
        Me.SelectedImageIndex = RES.ImageManagement.mainImgList.ServerGood
        m_lsi = lsi

        Dim tn As New TreeNode
        tn.Text = "Initializing . . ."
        tn.Tag = 0
        Me.Nodes.Add(tn)

        ' The constructor returns without waiting for the fetch. The list and the flag are written
        ' later from that thread.
        m_tInitializeThread = New Thread(AddressOf Me.InitializeNode)
        m_tInitializeThread.Start()
    End Sub

    Public Function GetConnectionList() As List(Of LocationServerItem)
        Return m_lstConnections
    End Function
    Public Function GetLsi() As LocalServerItem
        Return m_lsi
    End Function
    ''' <summary>
    ''' Returns True only after InitializeNode has finished.
    ''' </summary>
    Public Function NeedsToInitialize() As Boolean
        Return m_bInit
    End Function
    Public Function AreNodesAlreadySet() As Boolean
        Return m_bNodesSet
    End Function
    Public Sub InitializeNode()
        m_lstConnections = CommandChannelCommands.GetLocationServerItems(m_lsi)
        ' The list is assigned before the flag is set.
        m_bInit = True
    End Sub
    Public Sub SetNodes()
        Dim tn As TreeNode
        Me.Nodes.Clear()
        ' The Hashtable keyed by LocationID keeps one child per location. Items with IDs 7, 7 and
        ' 9 give two nodes, and ID 7 uses the first item's name. If the list is null, the node
        ' ends up with no children, because Clear has already removed the placeholder.
        Dim ht As New Hashtable()

        If m_lstConnections IsNot Nothing Then
            For Each item As LocationServerItem In m_lstConnections
                If ht(item.LocationID) Is Nothing Then
                    tn = New TreeNode
                    tn.Text = item.LocationName
                    tn.Tag = item.LocationID
                    tn.ImageIndex = RES.ImageManagement.mainImgList.Connect
                    tn.SelectedImageIndex = RES.ImageManagement.mainImgList.Connect
                    Me.Nodes.Add(tn)
                    ht(item.LocationID) = True
                End If
            Next
        End If

        ' Set even when the list was null.
        m_bNodesSet = True
    End Sub

    ''' <summary>
    ''' Does not check for duplicate IDs. It returns the new node so the caller can select or expand
    ''' it.
    ''' </summary>
    Public Function AddProfileNode(ByVal LocationItem As LocationServerItem) As TreeNode
        Dim tn As New TreeNode
        tn.Text = LocationItem.LocationName
        tn.Tag = LocationItem.LocationID
        tn.ImageIndex = RES.ImageManagement.mainImgList.Connect
        tn.SelectedImageIndex = RES.ImageManagement.mainImgList.Connect
        Me.Nodes.Add(tn)
        Return tn
    End Function
End Class
