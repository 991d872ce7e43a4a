' Stand-in for sys_ConData, the command builder and runner the module was built on. Here it runs
' over MariaDB through MySqlConnector. The connection string comes from the environment variable
' S01KHO_CONNECTION or, failing that, the connection string "S01Kho" in the program's app.config.
Imports System.Configuration
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace sys_ConData

    Public Class sys_ConData

        Public Enum cmdType
            StoredProcedure
            Text
        End Enum

        ''' <summary>The instance whose transaction is open, so the counters write inside it.</summary>
        Friend Shared Active As sys_ConData

        Private cn As MySqlConnection
        Private tran As MySqlTransaction
        Private cmd As MySqlCommand

        Public Shared ReadOnly Property ConnectionString() As String
            Get
                Dim s As String = Environment.GetEnvironmentVariable("S01KHO_CONNECTION")
                If String.IsNullOrEmpty(s) AndAlso ConfigurationManager.ConnectionStrings("S01Kho") IsNot Nothing Then
                    s = ConfigurationManager.ConnectionStrings("S01Kho").ConnectionString
                End If
                If String.IsNullOrEmpty(s) Then Throw New InvalidOperationException("No connection string: set S01KHO_CONNECTION or the S01Kho connection string in app.config.")
                Return s
            End Get
        End Property

        Private Function Connection() As MySqlConnection
            If cn Is Nothing Then cn = New MySqlConnection(ConnectionString)
            If cn.State <> ConnectionState.Open Then cn.Open()
            Return cn
        End Function

        Public Sub Add_NewCommand(ByVal CommandText As String, ByVal Type As cmdType)
            cmd = New MySqlCommand(CommandText, Connection(), tran)
            If Type = cmdType.StoredProcedure Then cmd.CommandType = CommandType.StoredProcedure
        End Sub

        Public Sub Add_MyParametersCommand(ByVal Name As String, ByVal Type As SqlDbType, ByVal Value As Object)
            cmd.Parameters.AddWithValue(Name, If(Value, DBNull.Value))
        End Sub

        Public Function Get_NewCommand() As MySqlCommand
            Return cmd
        End Function

        Public Function ExecCommand_ReturnTable(ByVal command As MySqlCommand) As DataTable
            Dim dt As New DataTable
            Using da As New MySqlDataAdapter(command)
                da.Fill(dt)
            End Using
            Return dt
        End Function

        Public Sub ExecCommand_NoReturn(ByVal command As MySqlCommand)
            command.ExecuteNonQuery()
        End Sub

        ''' <summary>
        ''' Writes the table's added, changed and deleted rows to the table the select reads, by its
        ''' primary key. Only the columns both hold are written; each row is accepted once written.
        ''' </summary>
        Public Sub UpdateTable(ByVal command As MySqlCommand, ByVal dt As DataTable)
            Dim schema As New DataTable
            Using da As New MySqlDataAdapter(command)
                da.FillSchema(schema, SchemaType.Source)
            End Using
            Dim table As String = Regex.Match(command.CommandText, "from\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
            Dim cols As List(Of DataColumn) = schema.Columns.Cast(Of DataColumn).Where(Function(c) dt.Columns.Contains(c.ColumnName)).ToList
            Dim keys As DataColumn() = schema.PrimaryKey
            For Each r As DataRow In dt.Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent Or DataViewRowState.Deleted)
                Dim c As New MySqlCommand("", Connection(), tran)
                Dim autoKey As DataColumn = Nothing
                Dim sql As String
                If r.RowState = DataRowState.Added Then
                    Dim names As New List(Of String)
                    For Each col As DataColumn In cols
                        If col.AutoIncrement AndAlso IsDBNull(r(col.ColumnName)) Then autoKey = col : Continue For
                        names.Add(col.ColumnName)
                        c.Parameters.AddWithValue("@p" & names.Count, r(col.ColumnName))
                    Next
                    sql = "insert into " & table & " (" & String.Join(",", names) & ") values (" & String.Join(",", names.Select(Function(n, i) "@p" & (i + 1))) & ")"
                Else
                    Dim where As New List(Of String)
                    For Each k As DataColumn In keys
                        where.Add(k.ColumnName & "=@k" & where.Count)
                        c.Parameters.AddWithValue("@k" & (where.Count - 1), r(k.ColumnName, DataRowVersion.Original))
                    Next
                    If r.RowState = DataRowState.Deleted Then
                        sql = "delete from " & table
                    Else
                        Dim sets As New List(Of String)
                        For Each col As DataColumn In cols
                            If keys.Contains(col) Then Continue For
                            sets.Add(col.ColumnName & "=@p" & sets.Count)
                            c.Parameters.AddWithValue("@p" & (sets.Count - 1), r(col.ColumnName))
                        Next
                        sql = "update " & table & " set " & String.Join(",", sets)
                    End If
                    sql &= " where " & String.Join(" and ", where)
                End If
                c.CommandText = sql
                c.ExecuteNonQuery()
                If autoKey IsNot Nothing Then r(autoKey.ColumnName) = c.LastInsertedId
                r.AcceptChanges()
            Next
        End Sub

        Public Sub BeginTransaction()
            tran = Connection().BeginTransaction()
            Active = Me
        End Sub

        Public Sub CommitTransaction()
            tran.Commit()
            EndTransaction()
        End Sub

        Public Sub RollBackTransaction()
            If tran IsNot Nothing Then tran.Rollback()
            EndTransaction()
        End Sub

        Private Sub EndTransaction()
            tran = Nothing
            If Active Is Me Then Active = Nothing
        End Sub
    End Class
End Namespace
