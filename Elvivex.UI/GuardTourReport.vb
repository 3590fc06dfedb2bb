' Builds a plain-text guard tour report for one date from one or more local servers, and lets the
' user view it and save it to a file. On load, the combo box gets an "All" entry plus every
' guard-tour task from each server in m_aryLsi, and the code records which server listed each
' task. Viewing fetches a DataTable from every server, or from one server for the selected tour,
' and remembers which server each row came from. It then formats each row's report text into m_sb
' and the text box. Save writes m_sb to a file, and changing the tour or date discards it.
Imports Elvivex.LIB
Imports System.Collections.Generic

Public Class GuardTourReport

    ''' <summary>
    ''' LoadData reassigns this for the selected tour and again for each row while formatting, so it
    ''' holds the last server used rather than the one given to the constructor.
    ''' </summary>
    Private m_lsi As LocalServerItem
    Private m_guardTourList As DataTable
    Private m_sb As Text.StringBuilder
    Private m_aryLsi As ArrayList
    ''' <summary>
    ''' Maps each row of m_guardTourList to the server it came from; it is cleared at the start of
    ''' every LoadData so rows from an earlier report never linger.
    ''' </summary>
    Private m_rowLsi As New Dictionary(Of DataRow, LocalServerItem)
    ''' <summary>
    ''' Filled on load and keyed by task object, so the lookup in LoadData relies on the selected
    ''' item being the same instance added here.
    ''' </summary>
    Private m_taskLsi As New Dictionary(Of ClientTask, LocalServerItem)
    ''' <summary>
    ''' Sets m_lsi only; m_aryLsi stays unset, and Load iterates m_aryLsi.
    ''' </summary>
    Public Sub New(ByVal lsi As LocalServerItem)
        InitializeComponent()
        m_lsi = lsi
    End Sub

    Public Sub New(ByVal aryLsi As ArrayList)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_aryLsi = aryLsi
    End Sub

    Public Property AryLsi() As ArrayList
        Get
            Return m_aryLsi
        End Get
        Set(ByVal value As ArrayList)
            m_aryLsi = value
        End Set
    End Property

    Private Sub GuardTourReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboGuardTourName.DisplayMember = "Name"
        cboGuardTourName.ValueMember = "ClientTaskID"
        Me.Icon = My.Resources.OEMManagement.viewer
        ' The "All" entry has ClientTaskID 0 and sits at index 0, which LoadData treats as a
        ' request for every server's tours.
        Dim all As New ClientTask
        all.ClientTaskID = 0
        all.Name = "All"

        cboGuardTourName.Items.Add(all)
        Dim guardTour As ClientTask
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.ClientTasks IsNot Nothing Then
                For Each guardTour In lsi.ClientTasks
                    If guardTour.TaskType = ClientTask.ClientTaskTypes.GuardTour Then
                        cboGuardTourName.Items.Add(guardTour)
                        m_taskLsi(guardTour) = lsi
                    End If
                Next
            End If
        Next
        ' Selecting index 0 raises SelectedIndexChanged, which clears the text box and m_sb.
        cboGuardTourName.SelectedIndex = 0
    End Sub

    Private Sub btnViewReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewReport.Click
        LoadData()
    End Sub

    Private Sub LoadData()
        Try
            m_sb = Nothing
            m_rowLsi.Clear()
            Me.Cursor = Cursors.WaitCursor
            If cboGuardTourName.SelectedIndex < 0 Then
                txtReport.Text = "No Guard Tours found."
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            If cboGuardTourName.SelectedIndex = 0 Then
                m_guardTourList = Nothing
                For Each lsi As LocalServerItem In m_aryLsi
                    If lsi.Server IsNot Nothing Then
                        ' The date is turned into its short date string and parsed back, which
                        ' drops the time of day before the query.
                        Dim dt As DataTable = CommandChannelCommands.GetGuardTourReport(0, CDate(dtTourDate.Value.ToShortDateString), lsi)
                        Dim row As DataRow
                        If dt IsNot Nothing Then
                            ' The first non-null table becomes the merged table; later tables are
                            ' copied into it row by row. For example, server A with 2 rows and
                            ' server B with 3 rows give one table of 5 rows, 2 mapped to A and 3
                            ' to B.
                            If m_guardTourList Is Nothing Then
                                m_guardTourList = dt
                                For Each dtRow As DataRow In dt.Rows
                                    m_rowLsi(dtRow) = lsi
                                Next
                            Else

                                For Each myrow As DataRow In dt.Rows
                                    ' Only the six columns the formatter reads are copied, into
                                    ' rows built from the first table's schema.
                                    row = m_guardTourList.NewRow
                                    row("Name") = myrow("Name")
                                    row("UserName") = myrow("UserName")
                                    row("TimeStarted") = myrow("TimeStarted")
                                    row("TimeCompleted") = myrow("TimeCompleted")
                                    row("ClientTaskID") = myrow("ClientTaskID")
                                    row("ReportText") = myrow("ReportText")
                                    m_guardTourList.Rows.Add(row)
                                    m_rowLsi(row) = lsi
                                Next

                            End If
                        End If
                    End If
                Next
            Else
                ' The report is asked of the server that listed the selected tour.
                m_lsi = m_taskLsi(CType(cboGuardTourName.SelectedItem, ClientTask))
                m_guardTourList = CommandChannelCommands.GetGuardTourReport(CType(cboGuardTourName.SelectedItem, ClientTask).ClientTaskID, CDate(dtTourDate.Value.ToShortDateString), m_lsi)
                If m_guardTourList IsNot Nothing Then
                    For Each dtRow As DataRow In m_guardTourList.Rows
                        m_rowLsi(dtRow) = m_lsi
                    Next
                End If
            End If
            ' Covers both cases: no server returned a table, or the table has no rows.
            If m_guardTourList Is Nothing OrElse m_guardTourList.Rows.Count = 0 Then
                txtReport.Text = "No Guard Tours found."
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ' The header shows the picker's value with its time, although the query used only the
            ' date.
            m_sb = New Text.StringBuilder("Guard Tour Report - " & dtTourDate.Value.ToString("M/d/yyyy h:mm tt"))
            m_sb.Append(vbCrLf & vbCrLf)
            For Each row As DataRow In m_guardTourList.Rows
                m_sb.Append("="c, 50)
                m_sb.AppendLine(vbCrLf & "Tour Name: " & row("Name").ToString)
                m_sb.AppendLine("User: " & row("UserName").ToString)
                m_sb.AppendLine("Start Time: " & row("TimeStarted").ToString)
                m_sb.AppendLine("End Time: " & row("TimeCompleted").ToString & vbCrLf)
                Dim reportText As String = row("ReportText").ToString
                ' ReportText holds entries separated by "|", each being a camera ID, "~", then a
                ' note. For example, "5~Door ok|7~Gate open" yields sections for cameras 5 and 7,
                ' both looked up on the row's server.
                Dim arySub() As String = reportText.Split("|"c)
                Dim i As Integer = 0
                For Each reportLine As String In arySub
                    i += 1
                    Dim arySubItem() As String = reportLine.Split("~"c)
                    Dim cameraID As String = arySubItem(0)
                    ' Empty camera IDs, such as the piece after a trailing "|", are skipped but
                    ' still counted in i.
                    If cameraID.Length = 0 Then Continue For
                    Dim cameraNote As String = arySubItem(1)
                    Dim serverName As String = ""
                    Dim cameraName As String = ""
                    ' In "All" mode the rows come from several servers, so each row uses the server
                    ' it was fetched from (m_rowLsi) before camera names are looked up.
                    m_lsi = m_rowLsi(row)
                    serverName = m_lsi.Server.ServerName
                    cameraName = m_lsi.Server.Cameras.GetCameraID(CInt(cameraID)).CameraName
                    m_sb.AppendLine("Server: " & serverName)
                    m_sb.AppendLine("Camera: " & cameraName)
                    m_sb.AppendLine("Notes: " & cameraNote)
                    ' i counts every piece, so a blank line separates entries and none follows the
                    ' final piece.
                    If i <> arySub.Count Then
                        m_sb.AppendLine()
                    End If
                Next
            Next
            m_sb.Append("="c, 50)
            txtReport.Text = m_sb.ToString
        Catch ex As Exception
            ' Discards the partial report so Save writes nothing; the text box keeps what it
            ' showed before.
            m_sb = Nothing
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Restores the cursor on every path, including the early exits that already set it.
            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' m_sb holds the last built report. Changing the tour or date clears the text box and
        ' m_sb, so Save writes nothing until the report is viewed again.
        If m_sb Is Nothing Then Exit Sub
        Using dlg As New SaveFileDialog
            dlg.Filter = "Text File (*.txt)|*.txt"
            dlg.RestoreDirectory = True
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The stream comes from the dialog's OpenFile, so the report text replaces any
                ' existing contents of the chosen file.
                Using sw As New IO.StreamWriter(dlg.OpenFile())
                    sw.Write(m_sb.ToString)
                    sw.Close()
                End Using
            End If
        End Using
    End Sub

    Private Sub cboGuardTourName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGuardTourName.SelectedIndexChanged
        txtReport.Clear()
        m_sb = Nothing
    End Sub

    Private Sub dtTourDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtTourDate.ValueChanged
        txtReport.Clear()
        m_sb = Nothing
    End Sub
End Class
