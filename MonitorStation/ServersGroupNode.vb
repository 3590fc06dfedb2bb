' Represents a named group of servers. Its members are kept in configuration as one string under
' "GroupInfo" followed by the group name, and the list of group names is kept under
' "AvailableGroups". The constructor reads the stored members back and resolves each one to a live
' LocalServerItem with GetActiveLsi. AddServer rewrites the stored string after every addition.
' Entries are joined with ';' and fields with ',', so none of the values may contain those
' characters.
Imports System.Net
Imports Elvivex.UI

Public Class ServersGroupNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "SERVERGROUP_NODE"

    ''' <summary>
    ''' Mirrors the child MonitorServerItem nodes one for one; AddServer and
    ''' LoadGroupInformationFromArray change both together.
    ''' </summary>
    Dim m_aryLsi As ArrayList

    Public Sub New(strGroupName As String)
        Me.Tag = NODE_TAG
        Me.Text = strGroupName
        Me.ImageIndex = Elvivex.RES.ImageManagement.mainImgList.ServerImage
        Me.SelectedImageIndex = Elvivex.RES.ImageManagement.mainImgList.ServerImage_Selected

        m_aryLsi = New ArrayList
        LoadGroupInformation(strGroupName)
    End Sub

    Public Sub AddServer(ByRef lsi As LocalServerItem)
        If lsi Is Nothing Then Exit Sub
        m_aryLsi.Add(lsi)
        Dim siNew As New MonitorServerItem(lsi)
        Me.Nodes.Add(siNew)
        SaveGroupInformation()
    End Sub
    Public Function IsServerInList(strName As String) As Boolean
        Dim bRC As Boolean = False
        If m_aryLsi IsNot Nothing Then
            For Each lsi As LocalServerItem In m_aryLsi
                ' Matches on Name only; any one match makes the result True.
                If lsi.Name = strName Then bRC = True
            Next
        End If
        Return bRC
    End Function
    ' update our status as well
    Public Function UpdateStatus() As Boolean
        Dim bChanged As Boolean = False
        For Each tn As TreeNode In Me.Nodes
            Select Case (tn.Tag.ToString)
                Case "IPSERVER_NODE"
                    Dim si As ServerItem = CType(tn, ServerItem)
                    If si.UpdateStatus() Then bChanged = True
            End Select
        Next
        Return bChanged
    End Function


    Public Sub SaveGroupInformation()
        Dim strServerInfo As String = String.Empty
        Dim i As Integer = 0
        For Each lsi As LocalServerItem In m_aryLsi
            ' Two servers give a string like "A,80,x;B,81,y". The key uses Text, which the
            ' constructor set to the group name, so it matches the key that LoadGroupInformation
            ' reads.
            If i > 0 Then strServerInfo &= ";"
            strServerInfo &= lsi.IPAddress & "," & lsi.Port & "," & lsi.UserName
            i += 1
        Next
        Elvivex.LIB.VIConfig.VISetConfigureValue("GroupInfo" & Text, strServerInfo)
    End Sub

    Public Sub LoadGroupInformation(strName As String)
        Dim strGroupInfo As String = Elvivex.LIB.VIConfig.VIGetConfigureValue("GroupInfo" & strName)
        ' With nothing stored, Split("") yields one empty string whose single field fails the
        ' length check, so no servers are added.
        If strGroupInfo Is Nothing Then strGroupInfo = ""
        Dim arlServersInfo As String()
        arlServersInfo = strGroupInfo.Split(";"c)
        Dim strServer As String
        For Each strServer In arlServersInfo
            Dim realPart As String()
            realPart = strServer.Split(","c)
            ' <ip>,<port>,<userName>
            If realPart.Length = 3 Then
                Dim lsi As LocalServerItem
                ' Servers that GetActiveLsi cannot resolve are skipped; because AddServer saves
                ' after each addition, the stored string is then rewritten without them, unless
                ' none resolved at all.
                lsi = GetActiveLsi(realPart(0), CInt(realPart(1)), realPart(2))
                If lsi IsNot Nothing Then
                    AddServer(lsi)
                End If
            End If
        Next
    End Sub

    Public Sub LoadGroupInformationFromArray(ByRef aryLsi As ArrayList)
        Me.Nodes.Clear()
        ' Both lists are emptied before re-adding, and each AddServer call saves, so the stored
        ' string ends up matching aryLsi, minus any Nothing entries.
        m_aryLsi.Clear()
        For Each lsi As LocalServerItem In aryLsi
            AddServer(lsi)
        Next
    End Sub

    Public Shared Function GetServersGroups() As ArrayList
        Dim aryRet As New ArrayList
        Dim arlSeparated As String()
        Dim strGroups As String = Elvivex.LIB.VIConfig.VIGetConfigureValue("AvailableGroups")
        If strGroups Is Nothing Then strGroups = ""
        arlSeparated = strGroups.Split(";"c)
        Dim strGroup As String
        For Each strGroup In arlSeparated
            If strGroup.Length > 0 Then
                aryRet.Add(strGroup)
            End If

        Next
        Return aryRet
    End Function

    Public Shared Sub SaveServersGroups(ByRef aryValues As ArrayList)
        Dim strAvailable As String = String.Empty
        ' bFirst turns True after the first value, so ';' goes before each later value: "a" and
        ' "b" are stored as "a;b".
        Dim bFirst As Boolean = False
        For Each val As String In aryValues
            If bFirst Then strAvailable &= ";"
            strAvailable &= val
            bFirst = True
        Next
        Elvivex.LIB.VIConfig.VISetConfigureValue("AvailableGroups", strAvailable)
    End Sub

End Class
