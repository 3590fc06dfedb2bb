' Saves chosen VIConfig values to an XML file as a two-column Key/Value table, and reads such a
' file back into VIConfig. SaveToXmlFile writes a fixed set of keys, then adds one GroupInfo key
' for each semicolon-separated entry in AvailableGroups. LoadFromXMLFile reads the first table and
' writes every row back through VIConfig.VISetConfigureValue.
#Region "Referenced namespaces."

Imports System
Imports Elvivex.LIB
Imports System.Data


#End Region

#Region "Namespace: MonitorStation."

#End Region

#Region "Special class: XMLArchive."

Public Class XMLArchive
#Region "Member variables of XMLArchive."


#End Region

#Region "Class methods of XMLArchive."

    Public Shared Sub ExportSystemBlock(ByRef strFile As String)
    End Sub

    Public Shared Sub LoadSystemBlock(ByRef strFile As String)
    End Sub

    Public Shared Function LoadFromXMLFile(ByRef strFile As String) As Boolean
        Dim ds As New DataSet

        ' Stays False unless at least one row is applied. A missing file, unreadable XML or a file
        ' with no table throws into the empty Catch, and rows applied before the exception are
        ' kept.
        LoadFromXMLFile = False
        Try
            ds.ReadXml(strFile)
            If ds.Tables(0) IsNot Nothing Then
                Dim dt As DataTable = ds.Tables(0)
                For Each dr As DataRow In dt.Rows
                    ' Relies on the Key and Value column names that SaveToXmlFile writes.
                    VIConfig.VISetConfigureValue(dr("Key"), dr("Value"))
                    LoadFromXMLFile = True
                Next
            End If
        Catch ex As Exception
        End Try
    End Function

    Public Shared Sub SaveToXmlFile(ByRef strFile As String)
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim strTarget As String
        Dim aryGroups As String()

        dt.Columns.Add(New DataColumn("Key", GetType(String)))
        dt.Columns.Add(New DataColumn("Value", GetType(String)))
        AddKeyElement("LocalServerItem", dt)
        AddKeyElement("ExitConfirm", dt)
        AddKeyElement("StandardSecurityLevel", dt)
        AddKeyElement("ButtonInformation", dt)
        AddKeyElement("ToolbarInformation", dt)
        AddKeyElement("UserInformation", dt)
        AddKeyElement("AvailableGroups", dt)
        strTarget = VIConfig.VIGetConfigureValue("AvailableGroups")
        If strTarget Is Nothing Then strTarget = System.String.Empty
        ' For example, "A; B" splits into "A" and " B", which Trim turns into keys GroupInfoA and
        ' GroupInfoB. An empty value gives one empty entry and so a key of plain GroupInfo.
        aryGroups = strTarget.Split(";"c)
        For Each group As String In aryGroups
            AddKeyElement("GroupInfo" & group.Trim, dt)
        Next
        ds.Tables.Add(dt)
        ds.WriteXml(strFile)
    End Sub

    Private Shared Sub AddKeyElement(ByVal strIn As String, ByRef dt As DataTable)
        Dim dr As DataRow
        Dim strTarget As String

        strTarget = VIConfig.VIGetConfigureValue(strIn)
        ' A missing value is stored as an empty string, so every requested key still gets a row.
        If strTarget Is Nothing Then strTarget = System.String.Empty
        dr = dt.NewRow
        dr("Key") = strIn
        dr("Value") = strTarget
        dt.Rows.Add(dr)
    End Sub

#End Region

End Class

#End Region

#Region "End of namespace: MonitorStation."

#End Region
