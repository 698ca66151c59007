''' <summary>
''' Wraps one OLE DB connection, built from the constructor's string, behind query, scalar, reader,
''' update and non-query methods. Each public method opens the connection through CheckConnection,
''' builds a command from raw text or from the caller's command type and parameters, runs it, and
''' closes the connection in its Finally block. Errors are never thrown to the caller: they are
''' written through Log.Log.WriteLog and turned into Nothing, False or 0. Command, adapter, dataset,
''' table and reader live in instance fields that each call overwrites, so calls on one instance
''' must not overlap. The reader methods alone leave the connection open after returning.
''' </summary>
Public Class MySqlHelper
    ''' <summary>
    ''' The only connection the class uses. Every method opens and closes this same object, so an
    ''' open reader and any later call share it.
    ''' </summary>
    Private Con As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Holds only the most recent command. Each method assigns a new one, so nothing here survives
    ''' from one call to the next.
    ''' </summary>
    Private cmd As OleDb.OleDbCommand = Nothing
    ''' <summary>
    ''' The DataSet or DataTable returned to a caller is the same object kept in these fields until
    ''' the next fill call replaces the reference.
    ''' </summary>
    Private ds As DataSet = Nothing
    Private dt As DataTable = Nothing
    Private da As OleDb.OleDbDataAdapter = Nothing
    Private dr As OleDb.OleDbDataReader = Nothing
    ''' <summary>
    ''' Only stores the connection string; no connection is opened until the first data call.
    ''' </summary>
    Sub New(ByVal ConStr As String)
        Con = New OleDb.OleDbConnection
        Con.ConnectionString = ConStr
    End Sub
#Region "Private methods"
    ''' <summary>
    ''' "o" (either case) opens the connection and "c" closes it; any other character does nothing
    ''' and still returns True. False comes back only when an exception is caught and logged.
    ''' </summary>
    Private Function CheckConnection(ByVal ConnectionMode As Char) As Boolean
        Try
            ConnectionMode = CChar(ConnectionMode.ToString.ToLower)
            CheckConnection = False
            Select Case ConnectionMode
                Case "o"
                    ' With an empty connection string the open is skipped but True is still
                    ' returned, so the caller's command fails and its own Catch returns the
                    ' failure value.
                    If Not String.IsNullOrEmpty(Con.ConnectionString) Then
                        ' Any state other than Open or Closed, such as Broken, is closed first so
                        ' that Open below starts from Closed.
                        If Con.State = ConnectionState.Open OrElse Con.State = ConnectionState.Closed Then
                        Else
                            Con.Close()
                        End If
                        ' An already open connection is reused as it is, including one a reader
                        ' call left open.
                        If Con.State <> ConnectionState.Open Then Con.Open()
                    End If
                Case "c"
                    Con.Close()
            End Select
            CheckConnection = True
        Catch ex As Exception
            CheckConnection = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        End Try
    End Function
#End Region
#Region "Get Data methods"
    ''' <summary>
    ''' Fill runs on the connection CheckConnection already opened and leaves it open, so the
    ''' Finally close is what releases it. Result sets land in tables named "Table", "Table1" and so
    ''' on. Returns Nothing on any failure.
    ''' </summary>
    Public Function GetDataset(ByVal SqlQuery As String) As DataSet
        Try
            GetDataset = Nothing
            If CheckConnection("o"C) Then
                ds = New DataSet
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                da = New OleDb.OleDbDataAdapter()
                da.SelectCommand = cmd
                da.Fill(ds)
                GetDataset = ds
            End If
        Catch ex As Exception
            GetDataset = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
    ''' <summary>
    ''' Parameters are added in array order and OLE DB binds them by position to the ? placeholders,
    ''' so the array order must match the SQL. A parameter object can belong to only one command's
    ''' collection, so passing the same objects into a second call fails and returns Nothing.
    ''' </summary>
    Public Function GetDataset(ByVal Sql As String, ByVal CommandType As CommandType, ByRef SqlParams() As OleDb.OleDbParameter) As DataSet
        Try
            GetDataset = Nothing
            If CheckConnection("o"C) Then
                ds = New DataSet
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = Sql
                cmd.CommandType = CommandType
                ' A Nothing or empty array simply runs the command with no parameters. The ByRef
                ' array itself is never reassigned.
                If Not SqlParams Is Nothing AndAlso SqlParams.Length > 0 Then cmd.Parameters.AddRange(SqlParams)
                da = New OleDb.OleDbDataAdapter()
                da.SelectCommand = cmd
                da.Fill(ds)
                GetDataset = ds
            End If
        Catch ex As Exception
            GetDataset = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
    ''' <summary>
    ''' Same flow as GetDataset, but Fill loads only the first result set into a single DataTable.
    ''' </summary>
    Public Function GetDatatable(ByVal SqlQuery As String) As DataTable
        Try
            GetDatatable = Nothing
            If CheckConnection("o"C) Then
                dt = New DataTable
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                da = New OleDb.OleDbDataAdapter()
                da.SelectCommand = cmd
                da.Fill(dt)
                GetDatatable = dt
            End If
        Catch ex As Exception
            GetDatatable = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
    Public Function GetDatatable(ByVal Sql As String, ByVal CommandType As CommandType, ByRef SqlParams() As OleDb.OleDbParameter) As DataTable
        Try
            GetDatatable = Nothing
            If CheckConnection("o"C) Then
                dt = New DataTable
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = Sql
                cmd.CommandType = CommandType
                If Not SqlParams Is Nothing AndAlso SqlParams.Length > 0 Then cmd.Parameters.AddRange(SqlParams)
                da = New OleDb.OleDbDataAdapter()
                da.SelectCommand = cmd
                da.Fill(dt)
                GetDatatable = dt
            End If
        Catch ex As Exception
            GetDatatable = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
    ''' <summary>
    ''' ExecuteScalar gives the first column of the first row: Nothing when there are no rows and
    ''' DBNull.Value when that cell is NULL. Because failures also return Nothing, "no rows" and
    ''' "error" look the same to the caller.
    ''' </summary>
    Public Function GetScalarValue(ByVal SqlQuery As String) As Object
        Try
            GetScalarValue = Nothing
            If CheckConnection("o"C) Then
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                GetScalarValue = cmd.ExecuteScalar()
            End If
        Catch ex As Exception
            GetScalarValue = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
    Public Function GetScalarValue(ByVal Sql As String, ByVal CommandType As CommandType, ByRef SqlParams() As OleDb.OleDbParameter) As Object
        Try
            GetScalarValue = Nothing
            If CheckConnection("o"C) Then
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = Sql
                cmd.CommandType = CommandType
                If Not SqlParams Is Nothing AndAlso SqlParams.Length > 0 Then cmd.Parameters.AddRange(SqlParams)
                GetScalarValue = cmd.ExecuteScalar()
            End If
        Catch ex As Exception
            GetScalarValue = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
    ''' <summary>
    ''' The connection is left open so the reader can still be read after returning; closing the
    ''' reader closes it, as does a failure here. Any later call on this instance closes the
    ''' connection in its Finally, and that also ends the reader.
    ''' </summary>
    Public Function GetDatareader(ByVal SqlQuery As String) As OleDb.OleDbDataReader
        Try
            GetDatareader = Nothing
            If CheckConnection("o"C) Then
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                ' CloseConnection ties the connection's lifetime to the reader, which is why the
                ' Finally block stays empty.
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                GetDatareader = dr
            End If
        Catch ex As Exception
            GetDatareader = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
            CheckConnection("c"C)
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Same connection lifetime as the text overload, with the parameter rules of the other
    ''' overloads.
    ''' </summary>
    Public Function GetDatareader(ByVal Sql As String, ByVal CommandType As CommandType, ByRef SqlParams() As OleDb.OleDbParameter) As OleDb.OleDbDataReader
        Try
            GetDatareader = Nothing
            If CheckConnection("o"C) Then
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = Sql
                cmd.CommandType = CommandType
                If Not SqlParams Is Nothing AndAlso SqlParams.Length > 0 Then cmd.Parameters.AddRange(SqlParams)
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                GetDatareader = dr
            End If
        Catch ex As Exception
            GetDatareader = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
            CheckConnection("c"C)
        Finally
        End Try
    End Function
#End Region
#Region "Get Max and Min values"
    ''' <summary>
    ''' Column and table names are pasted straight into the SQL text, so they must be valid
    ''' identifiers for the provider. ISNULL turns a NULL aggregate into 0: an empty table or an
    ''' all-NULL column gives 0, and values 3 and 7.5 give 7.5.
    ''' </summary>
    Public Function GetColumnMax(ByVal tableName As String, ByVal columnName As String) As Decimal
        Try
            ' Assigning Nothing to a Decimal result gives 0, so a failure also returns 0 and
            ' cannot be told apart from an empty table.
            GetColumnMax = Nothing
            If CheckConnection("o"C) Then
                Dim sQuery As String = String.Empty
                sQuery = "SELECT ISNULL(MAX(" & columnName & "),0) AS " & columnName & " FROM " & tableName
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = sQuery
                cmd.CommandType = CommandType.Text
                ' A non-numeric maximum makes Convert.ToDecimal throw; it is caught and 0 is
                ' returned.
                GetColumnMax = Convert.ToDecimal(cmd.ExecuteScalar)
            End If
        Catch ex As Exception
            GetColumnMax = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
    Public Function GetColumnMin(ByVal tableName As String, ByVal columnName As String) As Decimal
        Try
            GetColumnMin = Nothing
            If CheckConnection("o"C) Then
                Dim sQuery As String = String.Empty
                ' Same as GetColumnMax with MIN, and the same 0 for an empty table, NULLs or
                ' failure.
                sQuery = "SELECT ISNULL(MIN(" & columnName & "),0) AS " & columnName & " FROM " & tableName
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = sQuery
                cmd.CommandType = CommandType.Text
                GetColumnMin = Convert.ToDecimal(cmd.ExecuteScalar)
            End If
        Catch ex As Exception
            GetColumnMin = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function

#End Region
#Region "Insert/Udpate methods"
    ''' <summary>
    ''' The select query describes the target table, and the command builder derives INSERT, UPDATE
    ''' and DELETE commands from it, which needs the query to return a key column for updates and
    ''' deletes. Update(DataSet) writes the table named "Table", the name GetDataset's Fill gives,
    ''' and accepts the changes on the rows it sends.
    ''' </summary>
    Public Function UpdateData(ByRef dataset As DataSet, ByVal sqlQuery As String) As Boolean
        Try
            UpdateData = False
            If CheckConnection("o"C) Then

                da = New OleDb.OleDbDataAdapter(sqlQuery, Con)
                ' Creating the builder attaches it to the adapter; without it, Update has no
                ' commands for added, modified or deleted rows.
                Dim cb As New OleDb.OleDbCommandBuilder(da)
                ' True only when at least one row was affected. A dataset with no pending changes
                ' returns False, just like a failure.
                If da.Update(dataset) > 0 Then UpdateData = True
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
    ''' <summary>
    ''' Same as the DataSet overload, but writes only this table's Added, Modified and Deleted rows.
    ''' </summary>
    Public Function UpdateData(ByRef datatable As DataTable, ByVal sqlQuery As String) As Boolean
        Try
            UpdateData = False
            If CheckConnection("o"C) Then
                da = New OleDb.OleDbDataAdapter(sqlQuery, Con)
                Dim cb As New OleDb.OleDbCommandBuilder(da)
                If da.Update(datatable) > 0 Then UpdateData = True
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
    ''' <summary>
    ''' The caller's command, with its parameters, becomes the adapter's select command, and the
    ''' builder works out the write commands from it.
    ''' </summary>
    Public Function UpdateData(ByRef dataset As DataSet, ByVal sql As String, ByVal commandType As CommandType, ByRef SqlParams() As OleDb.OleDbParameter) As Boolean
        Try
            UpdateData = False
            If CheckConnection("o"C) Then
                cmd = New OleDb.OleDbCommand
                cmd.CommandText = sql
                cmd.CommandType = commandType
                cmd.Connection = Con
                If Not SqlParams Is Nothing AndAlso SqlParams.Length > 0 Then cmd.Parameters.AddRange(SqlParams)
                da = New OleDb.OleDbDataAdapter(cmd)
                Dim cb As New OleDb.OleDbCommandBuilder(da)
                If da.Update(dataset) > 0 Then UpdateData = True
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function

    ''' <summary>
    ''' DataTable form of the parameterized overload. Same True only for one or more affected rows.
    ''' </summary>
    Public Function UpdateData(ByRef datatable As DataTable, ByVal sql As String, ByVal commandType As CommandType, ByRef SqlParams() As OleDb.OleDbParameter) As Boolean
        Try
            UpdateData = False
            If CheckConnection("o"C) Then
                cmd = New OleDb.OleDbCommand
                cmd.CommandText = sql
                cmd.CommandType = commandType
                cmd.Connection = Con
                If Not SqlParams Is Nothing AndAlso SqlParams.Length > 0 Then cmd.Parameters.AddRange(SqlParams)
                da = New OleDb.OleDbDataAdapter(cmd)
                Dim cb As New OleDb.OleDbCommandBuilder(da)
                If da.Update(datatable) > 0 Then UpdateData = True

            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
#End Region
#Region "Update/Iinsert/Delete method"
    ''' <summary>
    ''' ExecuteNonQuery returns the number of affected rows, or -1 for statements that report no
    ''' count. Math.Abs turns -1 into 1, so those count as success. An UPDATE that matches no rows
    ''' returns 0, which gives False, the same result as an error.
    ''' </summary>
    Public Function InsUpdtDel(ByVal SqlQuery As String) As Boolean
        Try
            InsUpdtDel = False
            If CheckConnection("o"C) Then
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                If Math.Abs(cmd.ExecuteNonQuery) > 0 Then InsUpdtDel = True
            End If
        Catch ex As Exception
            InsUpdtDel = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
    ''' <summary>
    ''' Parameterized form. Parameters bind by position and have the same one-command-only rule as
    ''' the other overloads.
    ''' </summary>
    Public Function InsUpdtDel(ByVal Sql As String, ByVal CommandType As CommandType, ByRef SqlParams() As OleDb.OleDbParameter) As Boolean
        Try
            InsUpdtDel = False
            If CheckConnection("o"C) Then
                cmd = New OleDb.OleDbCommand
                cmd.Connection = Con
                cmd.CommandText = Sql
                cmd.CommandType = CommandType
                If Not SqlParams Is Nothing AndAlso SqlParams.Length > 0 Then cmd.Parameters.AddRange(SqlParams)
                ' The same Math.Abs test applies: -1 counts as success and 0 rows returns False.
                If Math.Abs(cmd.ExecuteNonQuery) > 0 Then InsUpdtDel = True
            End If
        Catch ex As Exception
            InsUpdtDel = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"C)
        End Try
    End Function
#End Region
End Class
