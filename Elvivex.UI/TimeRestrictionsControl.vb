''' <summary>
''' Optional start and stop times of a search: each is used only while its box is checked.
''' GetStartTime and GetStopTime give the chosen times in the form the server reads.
''' </summary>
Public Class TimeRestrictionsControl
    Inherits UserControl

    Public Const TIME_FORMAT As String = "yyyy-MM-dd HH:mm:ss"

    Friend WithEvents chkStart As New CheckBox
    Friend WithEvents chkAfter As New CheckBox
    Friend WithEvents dtpStart As New DateTimePicker
    Friend WithEvents dtpStop As New DateTimePicker

    Public Sub New()
        chkStart.Text = "Start time"
        chkAfter.Text = "Stop time"
        For Each dtp As DateTimePicker In New DateTimePicker() {dtpStart, dtpStop}
            dtp.Format = DateTimePickerFormat.Custom
            dtp.CustomFormat = "yyyy-MM-dd HH:mm"
            dtp.Enabled = False
            dtp.Width = 150
        Next
        chkStart.SetBounds(4, 4, 90, 20)
        dtpStart.Location = New Point(100, 4)
        chkAfter.SetBounds(4, 30, 90, 20)
        dtpStop.Location = New Point(100, 30)
        dtpStart.Value = Date.Today
        dtpStop.Value = Date.Now
        Controls.AddRange(New Control() {chkStart, dtpStart, chkAfter, dtpStop})
        Size = New Size(260, 56)
    End Sub

    Public Function GetStartTime() As String
        Return dtpStart.Value.ToString(TIME_FORMAT, Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function GetStopTime() As String
        Return dtpStop.Value.ToString(TIME_FORMAT, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub chk_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkStart.CheckedChanged, chkAfter.CheckedChanged
        dtpStart.Enabled = chkStart.Checked
        dtpStop.Enabled = chkAfter.Checked
    End Sub
End Class
