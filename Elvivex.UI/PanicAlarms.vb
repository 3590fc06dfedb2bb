' Parent node that gathers alarm entries from the facility maps of several servers into PanicAlarm
' children. The map and server item given to the constructor are only stored. InitNode works from
' AryLsi, which must be set before it runs.
Imports Elvivex.LIB
Public Class PanicAlarms
    Inherits TreeNode
    Public Const NODE_TAG As String = "PANIC_ALARMS_NODE"
    Private Const NodeCount As Integer = 4
    Private m_fmLocal As FaciltyMap
    Private m_lsi As LocalServerItem
    Private m_aryLsi As ArrayList

    Sub New(ByRef fm As FaciltyMap, ByRef lsi As LocalServerItem)
        Tag = NODE_TAG
        Text = My.Resources.Alarms
        ImageIndex = 71
        SelectedImageIndex = 71
        m_lsi = lsi
        m_fmLocal = fm

    End Sub

    Public Property FacilityMap() As FaciltyMap
        Set(ByVal value As FaciltyMap)
            m_fmLocal = value
        End Set
        Get
            Return m_fmLocal
        End Get
    End Property


    Public Property Lsi() As LocalServerItem
        Set(ByVal value As LocalServerItem)
            m_lsi = value
        End Set
        Get
            Return m_lsi
        End Get
    End Property

    Public Property AryLsi() As ArrayList
        Set(ByVal value As ArrayList)
            m_aryLsi = value
        End Set
        Get
            Return m_aryLsi
        End Get
    End Property

    ''' <summary>
    ''' Walks every item of every facility map of each server item, skipping server items that have
    ''' no maps. It adds a child the first time each Alarm-linked Data value is seen, using a
    ''' hashtable local to the call. Example: two maps both linking alarm "Door" yield one child,
    ''' which carries the first map and its server item. Nodes is not cleared, so a second call adds
    ''' the whole set again.
    ''' </summary>
    Public Sub InitNode()
        Dim htAlarms As New Hashtable

        If m_aryLsi Is Nothing Then
            Exit Sub
        End If

        Dim lsi As LocalServerItem
        For Each lsi In AryLsi
            If lsi.FacilityMapArray IsNot Nothing Then
                Dim fm As FaciltyMap
                For Each fm In lsi.FacilityMapArray
                    Dim fmi As FacilityMapItem
                    For Each fmi In fm.FacilityMapItems
                        If fmi.LinkType = VITypes.FacilityMapItemTypes.Alarm Then
                            If htAlarms(fmi.Data) Is Nothing Then
                                htAlarms(fmi.Data) = True
                                Dim pn As New PanicAlarm(fm, lsi)
                                pn.AlarmName = fmi.Data
                                Nodes.Add(pn)
                            End If
                        End If
                    Next
                Next
            End If
        Next

    End Sub
End Class
