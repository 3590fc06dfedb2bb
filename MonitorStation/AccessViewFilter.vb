''' <summary>
''' Dialog that collects filter choices for a list of access events or alarms. The caller sets
''' DataSource and FilterDataType before showing it, and Load fills the door/device and event combo
''' boxes from the distinct ZoneIds values. OK copies the selections and both dates into the
''' read-only properties, which the caller reads after DialogResult.OK. UseDateRange reports whether
''' the date range box was checked.
''' </summary>
Public Class AccessViewFilter
    Enum FilterType
        Events
        Alarm
    End Enum

    Private _DataSource As DataTable

    Public Property DataSource() As DataTable
        Get
            Return _DataSource
        End Get
        Set(ByVal value As DataTable)
            _DataSource = value
        End Set
    End Property

    Private _FilterDataType As FilterType

    Public Property FilterDataType() As FilterType
        Get
            Return _FilterDataType
        End Get
        Set(ByVal value As FilterType)
            _FilterDataType = value
        End Set
    End Property

    Private m_doorDevice As String

    Public ReadOnly Property DoorDevice() As String
        Get
            Return m_doorDevice
        End Get
    End Property

    Private m_eventDescription As String

    Public ReadOnly Property EventDescription() As String
        Get
            Return m_eventDescription
        End Get
    End Property

    ''' <summary>
    ''' Reads the checkbox directly, so it gives the state at close whether OK or Cancel was
    ''' pressed.
    ''' </summary>
    Public ReadOnly Property UseDateRange() As Boolean
        Get
            Return chkDateRange.Checked
        End Get
    End Property

    Private m_startDate As Date
    Public ReadOnly Property StartDate() As Date
        Get
            Return m_startDate
        End Get
    End Property


    Private m_endDate As Date
    Public ReadOnly Property EndDate() As Date
        Get
            Return m_endDate
        End Get
    End Property


    Private Sub AccessViewFilter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the caption depends on FilterDataType; both types fill the combos from the same
        ' ZoneIds parsing.
        Select Case FilterDataType
            Case FilterType.Alarm
                Me.Label2.Text = "Alarm"
            Case FilterType.Events
                Me.Label2.Text = "User Name"
        End Select

        Dim tOptions As DataTable
        ' ToTable(True, ...) keeps one row per distinct ZoneIds value in the current view, so
        ' repeated values are parsed once; DataSource must be set before the form loads.
        tOptions = Me.DataSource.DefaultView().ToTable(True, "ZoneIds")

        Dim lDoorDevice As New List(Of String)
        Dim lEvent As New List(Of String)

        For Each row As DataRow In tOptions.Rows
            ' Each value needs at least three "|" parts; the door/device name is field 1 of the
            ' first part split on "~", and the event text is field 2 of the third part, so
            ' "a~D1|x|p~q~Open" gives "D1" and "Open".
            Dim ids() As String = row(0).ToString.Split("|"c)

            Dim left() As String = ids(0).Split("~"c)
            Dim mid() As String = ids(1).Split("~"c)
            Dim right() As String = ids(2).Split("~"c)

            ' Contains keeps each name once, in first-seen order.
            If Not lDoorDevice.Contains(left(1)) Then lDoorDevice.Add(left(1))
            If Not lEvent.Contains(right(2)) Then lEvent.Add(right(2))
        Next

        ' "<All>" is inserted after the loop so it stays first; with no rows each list holds only
        ' "<All>".
        lDoorDevice.Insert(0, "<All>")
        lEvent.Insert(0, "<All>")

        Me.cboDoorDevice.DataSource = lDoorDevice
        Me.cboEvent.DataSource = lEvent
        Me.dtStart.Value = Date.Today

        chkDateRange.Checked = False
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The combos are bound to string lists, so SelectedValue is the item string itself,
        ' "<All>" included.
        Me.m_doorDevice = Me.cboDoorDevice.SelectedValue
        Me.m_eventDescription = Me.cboEvent.SelectedValue
        ' Both dates are copied even when the range box is unchecked; on Cancel none of these
        ' fields are set.
        Me.m_startDate = Me.dtStart.Value
        Me.m_endDate = Me.dtEnd.Value
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub chkDateRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDateRange.CheckedChanged
        Me.pnlDateRange.Enabled = chkDateRange.Checked
    End Sub
End Class
