Imports System.Data.SqlClient

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' Asks for the parts of a database connection (server, user, password, database) and can test
    ''' it: through the recording server when one is given, otherwise from this machine.
    ''' </summary>
    Public Class AdvancedDBSetup
        Inherits System.Windows.Forms.Form

        Private m_lsi As LocalServerItem
        Private txtServer As New TextBox
        Private txtUser As New TextBox
        Private txtPassword As New TextBox With {.UseSystemPasswordChar = True}
        Private txtDatabase As New TextBox
        Private WithEvents btnTest As New Button With {.Text = "Test", .AutoSize = True}
        Private WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Private btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

        ''' <summary>lsi may be Nothing; the connection is then tested from this machine.</summary>
        Public Sub New(ByVal lsi As LocalServerItem)
            m_lsi = lsi
            Text = "Database"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ClientSize = New Size(380, 190)
            Dim iTop As Integer = 12
            For Each item As Object() In New Object()() {New Object() {"Server", txtServer}, New Object() {"User", txtUser}, New Object() {"Password", txtPassword}, New Object() {"Database", txtDatabase}}
                Controls.Add(New Label With {.Text = CStr(item(0)), .Location = New Point(12, iTop + 3), .AutoSize = True})
                CType(item(1), TextBox).SetBounds(110, iTop, 258, 21)
                Controls.Add(CType(item(1), Control))
                iTop += 30
            Next
            btnTest.Location = New Point(12, iTop + 8)
            btnOK.Location = New Point(212, iTop + 8)
            btnCancel.Location = New Point(293, iTop + 8)
            Controls.AddRange(New Control() {btnTest, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Public Function GetDBIPAddress() As String
            Return txtServer.Text.Trim
        End Function

        Public Function GetDBString() As String
            Return "SERVER=" & txtServer.Text.Trim & "; UID=" & txtUser.Text.Trim & ";PWD=" & txtPassword.Text & ";Database=" & txtDatabase.Text.Trim
        End Function

        ''' <summary>
        ''' Splits a connection string into its parts; names are matched without case, parts the
        ''' string lacks stay as they were.
        ''' </summary>
        Public Shared Sub SetValuesFromString(ByVal strConnection As String, ByRef strServer As String, ByRef strUser As String, ByRef strPassword As String, ByRef strDatabase As String)
            If strConnection Is Nothing Then Return
            For Each strPart As String In strConnection.Split(";"c)
                Dim iEquals As Integer = strPart.IndexOf("="c)
                If iEquals < 0 Then Continue For
                Dim strValue As String = strPart.Substring(iEquals + 1).Trim
                Select Case strPart.Substring(0, iEquals).Trim.ToUpperInvariant
                    Case "SERVER", "DATA SOURCE"
                        strServer = strValue
                    Case "UID", "USER ID"
                        strUser = strValue
                    Case "PWD", "PASSWORD"
                        strPassword = strValue
                    Case "DATABASE", "INITIAL CATALOG"
                        strDatabase = strValue
                End Select
            Next
        End Sub

        Private Function TestConnection() As Boolean
            If m_lsi IsNot Nothing Then Return CommandChannelCommands.DatabaseTest(GetDBString(), m_lsi)
            Try
                Using conn As New SqlConnection(GetDBString())
                    conn.Open()
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Sub btnTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTest.Click
            Cursor = Cursors.WaitCursor
            Dim bOK As Boolean = TestConnection()
            Cursor = Cursors.Default
            If bOK Then
                MessageBox.Show(Global.MonitorStation.My.Resources.ConnectionOK, Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(Global.MonitorStation.My.Resources.ErrorNoDBConnection, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Sub

        ''' <summary>A database needs at least a server.</summary>
        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            If GetDBIPAddress.Length = 0 Then DialogResult = DialogResult.None
        End Sub
    End Class
End Namespace
