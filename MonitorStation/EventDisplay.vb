''' <summary>
''' Shows the first table of the DataSet from EventsNode.LoadCurrentEvents in the grid. Name, Server
''' and Event Type are read-only; Known, Serviced and Notes can be edited. OK wraps a copy of the
''' edited table in a new DataSet, passes it to EventsNode.SaveCurrentEvents and closes. Cancel only
''' closes.
''' </summary>
Public Class EventDisplay

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub EventDisplay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = My.Resources.OEMManagement.viewer()
        ' Binding first lets the grid auto-generate its columns, which SetDataGridView then clears
        ' and replaces, so these two calls must stay in this order.
        dgEvent.DataSource = EventsNode.LoadCurrentEvents().Tables(0)
        SetDataGridView()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim ds As New DataSet
        ' A DataTable can belong to only one DataSet, and the bound table already belongs to the
        ' loaded one, so adding it directly would throw. The copy still carries the user's edits.
        ds.Tables.Add(CType(dgEvent.DataSource, DataTable).Copy())
        EventsNode.SaveCurrentEvents(ds)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub SetDataGridView()
        dgEvent.Columns.Clear()
        Dim chkCol As DataGridViewCheckBoxColumn
        Dim txtCol As New DataGridViewTextBoxColumn

        txtCol.HeaderText = "Name"
        txtCol.Width = 200
        txtCol.ReadOnly = True
        txtCol.DataPropertyName = "EventName"
        dgEvent.Columns.Add(txtCol)

        txtCol = New DataGridViewTextBoxColumn
        txtCol.HeaderText = "Server"
        txtCol.Width = 100
        txtCol.ReadOnly = True
        txtCol.DataPropertyName = "Server"
        dgEvent.Columns.Add(txtCol)

        txtCol = New DataGridViewTextBoxColumn
        txtCol.HeaderText = "Event Type"
        txtCol.Width = 110
        txtCol.ReadOnly = True
        txtCol.DataPropertyName = "EventType"
        dgEvent.Columns.Add(txtCol)

        chkCol = New DataGridViewCheckBoxColumn
        chkCol.HeaderText = "Known"
        chkCol.Width = 50
        chkCol.ReadOnly = False
        chkCol.DataPropertyName = "Known"
        dgEvent.Columns.Add(chkCol)

        chkCol = New DataGridViewCheckBoxColumn
        chkCol.HeaderText = "Serviced"
        chkCol.Width = 60
        chkCol.ReadOnly = False
        chkCol.DataPropertyName = "Serviced"
        dgEvent.Columns.Add(chkCol)

        txtCol = New DataGridViewTextBoxColumn
        txtCol.HeaderText = "Notes"
        txtCol.Width = 200
        txtCol.ReadOnly = False
        txtCol.DataPropertyName = "Notes"
        dgEvent.Columns.Add(txtCol)
    End Sub
End Class
