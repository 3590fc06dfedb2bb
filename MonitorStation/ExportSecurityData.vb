Imports System.IO
Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' Writes the users and groups of the connected servers to a CSV file, one line each, without
''' passwords: server, kind, name, administrator, cameras the user may export clips of, cameras
''' the user may record.
''' </summary>
Public Class ExportSecurityData
    Inherits System.Windows.Forms.Form

    Private m_aryLsi As ArrayList
    Private clbServers As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
    Private WithEvents btnExport As New Button With {.Text = "Export", .Dock = DockStyle.Bottom}

    Public Sub New(ByVal aryLsi As ArrayList)
        m_aryLsi = aryLsi
        Text = "Export security data"
        Icon = My.Resources.OEMManagement.viewer()
        Size = New Size(360, 320)
        Controls.Add(clbServers)
        Controls.Add(btnExport)
        clbServers.DisplayMember = "Name"
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then clbServers.Items.Add(lsi, True)
        Next
    End Sub

    Private Shared Function CsvField(ByVal strValue As String) As String
        Return """" & strValue.Replace("""", """""") & """"
    End Function

    Private Shared Function JoinIDs(ByVal lstIDs As List(Of Integer)) As String
        Return String.Join(" ", lstIDs.ConvertAll(Function(i) CStr(i)).ToArray)
    End Function

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExport.Click
        Dim dlg As New SaveFileDialog With {.Filter = "CSV (*.csv)|*.csv"}
        If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
        Using sw As New StreamWriter(dlg.FileName)
            sw.WriteLine("Server,Kind,Name,Administrator,ClipCameras,RecordCameras")
            For Each lsi As LocalServerItem In clbServers.CheckedItems
                Dim us As UserSetup = CommandChannelCommands.GetAllUsers(lsi)
                If us Is Nothing Then Continue For
                For Each u As Setup_User In us.GetAllUsers()
                    sw.WriteLine(String.Join(",", New String() {CsvField(lsi.Name), "User", CsvField(u.UserName), CStr(u.IsAdministrator), JoinIDs(u.ClipCameras), JoinIDs(u.RecordCameras)}))
                Next
                For Each g As Setup_Group In us.GetAllGroups()
                    sw.WriteLine(String.Join(",", New String() {CsvField(lsi.Name), "Group", CsvField(g.GroupName), "", "", ""}))
                Next
            Next
        End Using
        MessageBox.Show("The file was saved.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
