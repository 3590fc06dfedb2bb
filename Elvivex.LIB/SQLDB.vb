Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' Direct access to the recording system's SQL Server database (used when Board.ServiceVersion
''' is False, and for the login database).
''' </summary>
Public Module SQLDB

    ''' <summary>
    ''' The connection string used when a call passes none.
    ''' </summary>
    Public glbConnectionString As String = String.Empty

    Private Const DEFAULT_TIMEOUT As Integer = 30

    ''' <summary>
    ''' Runs strQuery and returns its result tables; Nothing when the database can't be reached
    ''' or the query fails. An empty strConnection means glbConnectionString; iTimeout 0 or less
    ''' means the default command timeout.
    ''' </summary>
    Public Function VIExecuteDatesetE(ByVal strQuery As String, ByVal strConnection As String, ByVal iTimeout As Integer, _
                                      ByVal ParamArray parameters As SqlParameter()) As DataSet
        Try
            Using conn As New SqlConnection(If(String.IsNullOrEmpty(strConnection), glbConnectionString, strConnection)), _
                  cmd As New SqlCommand(strQuery, conn)
                cmd.CommandTimeout = If(iTimeout > 0, iTimeout, DEFAULT_TIMEOUT)
                If parameters IsNot Nothing Then cmd.Parameters.AddRange(parameters)
                Dim ds As New DataSet
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
                Return ds
            End Using
        Catch ex As SqlException
            Return Nothing
        Catch ex As InvalidOperationException
            Return Nothing
        Catch ex As ArgumentException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows. True when it ran.
    ''' </summary>
    Public Function VIExecuteNonQuery(ByVal strStatement As String, ByVal ParamArray parameters As SqlParameter()) As Boolean
        Try
            Using conn As New SqlConnection(glbConnectionString), cmd As New SqlCommand(strStatement, conn)
                If parameters IsNot Nothing Then cmd.Parameters.AddRange(parameters)
                conn.Open()
                cmd.ExecuteNonQuery()
                Return True
            End Using
        Catch ex As SqlException
            Return False
        Catch ex As InvalidOperationException
            Return False
        Catch ex As ArgumentException
            Return False
        End Try
    End Function

    ' The public fields and writable properties of a data class, by name.
    Private Function Members(ByVal t As Type) As Dictionary(Of String, MemberInfo)
        Dim d As New Dictionary(Of String, MemberInfo)(StringComparer.OrdinalIgnoreCase)
        For Each f As FieldInfo In t.GetFields(BindingFlags.Public Or BindingFlags.Instance)
            d(f.Name) = f
        Next
        For Each p As PropertyInfo In t.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            If p.CanWrite AndAlso p.CanRead AndAlso p.GetIndexParameters.Length = 0 Then d(p.Name) = p
        Next
        Return d
    End Function

    Private Function IsColumnType(ByVal t As Type) As Boolean
        If t.IsEnum Then Return True
        Return t.IsPrimitive OrElse t Is GetType(String) OrElse t Is GetType(Decimal) OrElse t Is GetType(DateTime)
    End Function

    ''' <summary>
    ''' Sets each member of obj that a column of row names to the column's value.
    ''' </summary>
    Public Sub FillFromRow(ByVal obj As Object, ByVal row As DataRow)
        Dim d As Dictionary(Of String, MemberInfo) = Members(obj.GetType)
        For Each col As DataColumn In row.Table.Columns
            Dim m As MemberInfo = Nothing
            If Not d.TryGetValue(col.ColumnName, m) OrElse row.IsNull(col) Then Continue For
            Dim t As Type = If(TypeOf m Is FieldInfo, CType(m, FieldInfo).FieldType, CType(m, PropertyInfo).PropertyType)
            If Not IsColumnType(t) Then Continue For
            Dim v As Object = If(t.IsEnum, [Enum].ToObject(t, row(col)), Convert.ChangeType(row(col), t))
            If TypeOf m Is FieldInfo Then CType(m, FieldInfo).SetValue(obj, v) Else CType(m, PropertyInfo).SetValue(obj, v, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Writes the members of obj that are columns of strTable into the row whose strKey column
    ''' equals obj's strKey member, or adds the row when there is none. True when it was written.
    ''' </summary>
    Public Function SaveToTable(ByVal obj As Object, ByVal strTable As String, ByVal strKey As String) As Boolean
        Dim dsCols As DataSet = VIExecuteDatesetE("SELECT TOP 0 * FROM [" & strTable & "]", "", 0)
        If dsCols Is Nothing OrElse dsCols.Tables.Count = 0 Then Return False
        Dim d As Dictionary(Of String, MemberInfo) = Members(obj.GetType)
        Dim cols As New List(Of String)
        Dim pars As New List(Of SqlParameter)
        For Each col As DataColumn In dsCols.Tables(0).Columns
            Dim m As MemberInfo = Nothing
            If Not d.TryGetValue(col.ColumnName, m) Then Continue For
            Dim v As Object = If(TypeOf m Is FieldInfo, CType(m, FieldInfo).GetValue(obj), CType(m, PropertyInfo).GetValue(obj, Nothing))
            If v IsNot Nothing AndAlso Not IsColumnType(v.GetType) Then Continue For
            If v IsNot Nothing AndAlso v.GetType.IsEnum Then v = Convert.ToInt32(v)
            cols.Add(col.ColumnName)
            pars.Add(New SqlParameter("@p" & pars.Count, If(v, DBNull.Value)))
        Next
        Dim iKey As Integer = cols.FindIndex(Function(c) String.Equals(c, strKey, StringComparison.OrdinalIgnoreCase))
        If iKey < 0 Then Return False
        Dim sets As New List(Of String)
        For i As Integer = 0 To cols.Count - 1
            If i <> iKey Then sets.Add("[" & cols(i) & "]=@p" & i)
        Next
        Dim strWhere As String = " WHERE [" & cols(iKey) & "]=@p" & iKey
        Dim strSql As String = "IF EXISTS (SELECT 1 FROM [" & strTable & "]" & strWhere & ") UPDATE [" & strTable & "] SET " & String.Join(",", sets) & strWhere & _
            " ELSE INSERT INTO [" & strTable & "] ([" & String.Join("],[", cols) & "]) VALUES (@p" & String.Join(",@p", Enumerable.Range(0, cols.Count)) & ")"
        Return VIExecuteNonQuery(strSql, pars.ToArray)
    End Function

End Module
