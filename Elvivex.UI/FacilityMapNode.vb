Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' A facility map in the tree. Its children are the cameras and layouts placed on the map
    ''' and, when asked for, the maps it links to.
    ''' </summary>
    Public Class FacilityMapNode
        Inherits TreeNode

        Public Const NODE_TAG As String = "FACILITYMAP_NODE"
        Private m_fm As FaciltyMap
        Private m_lsi As LocalServerItem
        Private m_aryLsi As ArrayList

        ''' <summary>
        ''' lsi is the map's server, or Nothing when the map stands for all servers; its name
        ''' leads the text when bServerName is set.
        ''' </summary>
        Public Sub New(ByVal fm As FaciltyMap, ByVal lsi As LocalServerItem, ByVal aryLsi As ArrayList, ByVal bServerName As Boolean)
            m_fm = fm
            m_lsi = lsi
            m_aryLsi = aryLsi
            Tag = NODE_TAG
            Text = fm.Name
            If bServerName AndAlso lsi IsNot Nothing Then Text = lsi.Name & " - " & fm.Name
        End Sub

        Public ReadOnly Property FacilityMap() As FaciltyMap
            Get
                Return m_fm
            End Get
        End Property

        Public ReadOnly Property Lsi() As LocalServerItem
            Get
                Return m_lsi
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds the children from the map's items: cameras always, layouts unless
        ''' bCamerasOnly (a layout of a map holds its cameras itself), and linked maps (with their own children) when bLinkedMaps. A map already
        ''' above this node is not linked again.
        ''' </summary>
        Public Sub LoadCameraList(ByVal bCamerasOnly As Boolean, ByVal bLinkedMaps As Boolean)
            Nodes.Clear()
            If m_fm.FacilityMapItems Is Nothing Then Return
            For Each fmi As FacilityMapItem In m_fm.FacilityMapItems
                Select Case fmi.LinkType
                    Case VITypes.FacilityMapItemTypes.Camera
                        Dim cam As Camera = LocalUtil.GetCameraFromID(fmi.LinkID, m_aryLsi)
                        If cam IsNot Nothing Then Nodes.Add(New CameraItem(cam, LocalUtil.GetLSIFromCameraID(fmi.LinkID, m_aryLsi), False))
                    Case VITypes.FacilityMapItemTypes.Layout
                        If Not bCamerasOnly Then
                            Dim lc As New LayoutClass
                            lc.Cameras = fmi.Data
                            lc.LayoutType = fmi.Direction
                            lc.Name = fmi.Name
                            Nodes.Add(New LayoutElementTreeNode(lc, m_lsi, False))
                        End If
                    Case VITypes.FacilityMapItemTypes.FacilityMap
                        If bLinkedMaps AndAlso Not IsAbove(fmi.LinkID) Then AddLinkedMap(fmi.LinkID, bCamerasOnly)
                End Select
            Next
        End Sub

        Private Sub AddLinkedMap(ByVal iMapID As Integer, ByVal bCamerasOnly As Boolean)
            For Each lsi As LocalServerItem In m_aryLsi
                If lsi.FacilityMapArray Is Nothing Then Continue For
                For Each fm As FaciltyMap In lsi.FacilityMapArray
                    If fm.FacilityMapID = iMapID Then
                        Dim tn As New FacilityMapNode(fm, m_lsi, m_aryLsi, False)
                        Nodes.Add(tn)
                        tn.LoadCameraList(bCamerasOnly, True)
                        Return
                    End If
                Next
            Next
        End Sub

        Private Function IsAbove(ByVal iMapID As Integer) As Boolean
            Dim tn As TreeNode = Me
            While tn IsNot Nothing
                If TypeOf tn Is FacilityMapNode AndAlso CType(tn, FacilityMapNode).FacilityMap.FacilityMapID = iMapID Then Return True
                tn = tn.Parent
            End While
            Return False
        End Function
    End Class
End Namespace
