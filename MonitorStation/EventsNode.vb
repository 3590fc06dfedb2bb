' Shows the number of stored system events in a tree node's caption, and keeps the event list in
' configuration under the key "CurrentSystemEvents". Every reader goes through LoadCurrentEvents,
' which returns an empty six-column table when nothing is stored, so callers can index Tables(0)
' without a null check. AddNewEvent loads the set, appends one row and saves the whole DataSet
' back. UpdateStatus reloads the set and refreshes the caption.
Imports System.Data.SqlClient
Imports Elvivex.UI
Imports Elvivex.LIB

Public Class EventsNode
    Inherits TreeNode

   
    Public Const NODE_TAG As String = "EVENTS_NODE"
    ''' <summary>
    ''' Starts at 0, so the caption from the constructor shows 0 events until UpdateStatus first
    ''' finds rows.
    ''' </summary>
    Private m_iCurrentEvents As Int32
    Public Sub New()
        Me.Tag = NODE_TAG
        Me.ImageIndex = 15
        Me.SelectedImageIndex = 16
        Me.Text = My.Resources.Resources.SystemEvents & " - " & m_iCurrentEvents & " " & My.Resources.Resources.Events
    End Sub
    Public Sub UpdateStatus()
        Dim ds As DataSet = LoadCurrentEvents()

        ' Text is rewritten only when the count differs: with 3 stored rows and a cached 0, the
        ' caption changes once to show 3, and later calls leave it alone.
        If ds.Tables(0).Rows.Count <> m_iCurrentEvents Then
            m_iCurrentEvents = ds.Tables(0).Rows.Count
            Me.Text = My.Resources.Resources.SystemEvents & " - " & m_iCurrentEvents & " " & My.Resources.Resources.Events
        End If
    End Sub
    Public Shared Function LoadCurrentEvents() As DataSet
        Dim myDataSet As DataSet = Nothing
        myDataSet = CType(VIConfig.VIGetSerializedObject("CurrentSystemEvents"), DataSet)
        If myDataSet Is Nothing Then
            myDataSet = GetEmptyDataset()
        End If
        Return myDataSet
    End Function
    Public Shared Function GetEmptyDataset() As DataSet

        Dim myDataSet As New DataSet
        Dim myTable As New DataTable

        myTable.Columns.Add("EventName", GetType(String))
        myTable.Columns.Add("EventType", GetType(String))
        myTable.Columns.Add("Server", GetType(String))
        myTable.Columns.Add("Known", GetType(Boolean))
        myTable.Columns.Add("Serviced", GetType(Boolean))
        myTable.Columns.Add("Notes", GetType(String))

        myDataSet.Tables.Add(myTable)
        Return myDataSet

    End Function

    Public Shared Sub SaveCurrentEvents(dsData As DataSet)

        VIConfig.VISetConfigureValue("CurrentSystemEvents", dsData)

    End Sub
    Public Shared Sub AddNewEvent(ByRef sei As ServerEventItem)

        Dim myDataSet As DataSet = LoadCurrentEvents()
        Dim oRow As DataRow = myDataSet.Tables(0).NewRow
        oRow("EventName") = "New Event"
        ' The type name uses the row count before this row is added, so an empty table gives
        ' "Event0" and a table with two rows gives "Event2".
        oRow("EventType") = "Event" & myDataSet.Tables(0).Rows.Count
        oRow("Server") = sei.iData2.ToString
        oRow("Known") = False
        oRow("Serviced") = False
        oRow("Notes") = ""
        myDataSet.Tables(0).Rows.Add(oRow)
        SaveCurrentEvents(myDataSet)

    End Sub

End Class
