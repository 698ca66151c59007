' Runs SQL against one OleDb connection: it reads results as a DataSet, a DataTable, a single
' value or a data reader, writes DataSet or DataTable changes back, and executes insert, update
' and delete statements. Each public method opens the connection through CheckConnection("o"c),
' builds a new command in the shared fields, runs it and closes the connection in its Finally
' block. The reader methods are the exception: they leave the connection open for the returned
' reader. No method throws; each catches the exception, writes its text to Log.Log.WriteLog as an
' Error, and returns Nothing, False or zero.
Imports System.Data.OleDb

Public Class GeneralHelper

#Region "Declaration"
    ''' <summary>
    ''' The single connection for this instance. It is created in the constructor, then opened and
    ''' closed again on every call.
    ''' </summary>
    Dim Con As OleDbConnection = Nothing
    ''' <summary>
    ''' Working objects shared by every method. Each call overwrites them, so they only ever hold
    ''' the most recent call's command, adapter or result.
    ''' </summary>
    Dim cmd As OleDbCommand = Nothing
    Dim ds As DataSet = Nothing
    Dim dt As DataTable = Nothing
    Dim da As OleDbDataAdapter = Nothing
    Dim dr As OleDbDataReader = Nothing
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Only stores the connection string; nothing is opened until a method runs. If ConStr is
    ''' empty, CheckConnection skips opening but still returns True, so the command fails on a
    ''' closed connection and the method logs the error and returns Nothing or False.
    ''' </summary>
    Public Sub New(ByVal ConStr As String)
        Con = New OleDbConnection()
        Con.ConnectionString = ConStr
    End Sub
#End Region

#Region "Common Function"
    ''' <summary>
    ''' Opens the connection for mode "o" and closes it for "c", in either case. Any other character
    ''' does nothing and still returns True. It returns False only when Open or Close throws, and
    ''' that exception is logged here, not passed on.
    ''' </summary>
    Private Function CheckConnection(ByVal ConnectionMode As Char) As Boolean
        Try
            ' Lower-casing lets callers pass "O"c or "C"c as well.
            ConnectionMode = CChar(ConnectionMode.ToString().ToLower())
            Dim blnStatus As Boolean = False
            Select Case ConnectionMode
                Case "o"
                    If Not String.IsNullOrEmpty(Con.ConnectionString) Then
                        ' A connection that is neither Open nor Closed (for example Broken) is
                        ' closed first, because Open would throw on it.
                        If ((Con.State <> ConnectionState.Open) AndAlso (Con.State <> ConnectionState.Closed)) Then
                            Con.Close()
                        End If
                        ' An already open connection is reused as it is.
                        If Not (Con.State = ConnectionState.Open) Then
                            Con.Open()
                        End If
                    End If
                Case "c"
                    ' Closing a connection that is already closed is a no-op, so every Finally
                    ' block can call this unconditionally.
                    Con.Close()
            End Select
            blnStatus = True
            Return (blnStatus)
        Catch Ex As Exception
            Dim blnStatus As Boolean = False
            Log.Log.WriteLog(Ex.ToString, EventLogEntryType.Error)
            Return (blnStatus)
        End Try
    End Function
#End Region

#Region "Get Data"
    ''' <summary>
    ''' Fills a new DataSet from plain SQL text. If a query returns several result sets, Fill adds
    ''' one table per set, named Table, Table1 and so on. A query with no rows gives an empty table,
    ''' not Nothing; Nothing means the call failed.
    ''' </summary>
    Public Function GetDataset(ByVal SqlQuery As String) As DataSet
        Try
            GetDataset = Nothing
            If (CheckConnection("o"c) = True) Then
                ds = New DataSet()
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                da = New OleDbDataAdapter()
                da.SelectCommand = cmd
                ' Fill leaves an already open connection open, so the Finally block is what closes
                ' it.
                da.Fill(ds)
                GetDataset = ds
            End If
        Catch ex As Exception
            GetDataset = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    ''' <summary>
    ''' Same as the text version, but with a caller-chosen CommandType and parameters. OleDb binds
    ''' parameters by position, so the array order must match the order of the placeholders in Sql.
    ''' </summary>
    Public Function GetDataset(ByVal Sql As String, ByVal CommandType As CommandType, ByRef SqlParams() As OleDbParameter) As DataSet
        Try
            GetDataset = Nothing
            If (CheckConnection("o"c) = True) Then
                ds = New DataSet()
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = Sql
                cmd.CommandType = CommandType
                ' A Nothing or empty array runs the command without parameters.
                If SqlParams IsNot Nothing AndAlso SqlParams.Length > 0 Then
                    ' The parameter objects stay attached to this command's collection. The same
                    ' instances cannot then be added to another call's command, so build new ones
                    ' for each call.
                    cmd.Parameters.AddRange(SqlParams)
                End If
                da = New OleDbDataAdapter()
                da.SelectCommand = cmd
                da.Fill(ds)
                GetDataset = ds
            End If
        Catch ex As Exception
            GetDataset = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    ''' <summary>
    ''' Fills a single DataTable. Only the first result set is loaded.
    ''' </summary>
    Public Function GetDatatable(ByVal SqlQuery As String) As DataTable
        Try
            GetDatatable = Nothing
            If (CheckConnection("o"c) = True) Then
                dt = New DataTable()
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                da = New OleDbDataAdapter()
                da.SelectCommand = cmd
                da.Fill(dt)
                GetDatatable = dt
            End If
        Catch ex As Exception
            GetDatatable = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    Public Function GetDatatable(ByVal Sql As String, ByVal CommandType As CommandType, ByRef SqlParams() As OleDbParameter) As DataTable
        Try
            GetDatatable = Nothing
            If (CheckConnection("o"c) = True) Then
                dt = New DataTable()
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = Sql
                cmd.CommandType = CommandType
                If SqlParams IsNot Nothing AndAlso SqlParams.Length > 0 Then
                    cmd.Parameters.AddRange(SqlParams)
                End If
                da = New OleDbDataAdapter()
                da.SelectCommand = cmd
                da.Fill(dt)
                GetDatatable = dt
            End If
        Catch ex As Exception
            GetDatatable = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the first row. The result is Nothing both when there are no rows
    ''' and when the call fails, and DBNull.Value when that column is null.
    ''' </summary>
    Public Function GetScalarValue(ByVal SqlQuery As String) As Object
        Try
            GetScalarValue = Nothing
            If (CheckConnection("o"c) = True) Then
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                GetScalarValue = cmd.ExecuteScalar()
            End If
        Catch ex As Exception
            GetScalarValue = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    Public Function GetScalarValue(ByVal Sql As String, ByVal CommandType As CommandType, ByRef SqlParams() As OleDbParameter) As Object
        Try
            GetScalarValue = Nothing
            If (CheckConnection("o"c) = True) Then
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = Sql
                cmd.CommandType = CommandType
                If SqlParams IsNot Nothing AndAlso SqlParams.Length > 0 Then
                    cmd.Parameters.AddRange(SqlParams)
                End If
                GetScalarValue = cmd.ExecuteScalar()
            End If
        Catch ex As Exception
            GetScalarValue = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    ''' <summary>
    ''' Returns an open reader and does not close the connection in a Finally block, because that
    ''' would end the reader. The caller must close the reader. Any other call on this instance
    ''' closes Con in its own Finally block, which also ends a reader still in use.
    ''' </summary>
    Public Function GetDatareader(ByVal SqlQuery As String) As OleDbDataReader
        Try
            GetDatareader = Nothing
            If (CheckConnection("o"c) = True) Then
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                ' CloseConnection makes closing the reader close Con as well.
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                GetDatareader = dr
            End If
        Catch ex As Exception
            GetDatareader = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
            ' The connection is closed only on failure, since no reader exists for the caller to
            ' close.
            CheckConnection("c"c)
        Finally
        End Try
    End Function

    Public Function GetDatareader(ByVal Sql As String, ByVal CommandType As CommandType, ByRef SqlParams() As OleDbParameter) As OleDbDataReader
        Try
            GetDatareader = Nothing
            If (CheckConnection("o"c) = True) Then
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = Sql
                cmd.CommandType = CommandType
                If SqlParams IsNot Nothing AndAlso SqlParams.Length > 0 Then
                    cmd.Parameters.AddRange(SqlParams)
                End If
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                GetDatareader = dr
            End If
        Catch ex As Exception
            GetDatareader = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
            CheckConnection("c"c)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Concatenates the names into the SQL text as they are given, so they must be valid
    ''' identifiers. For example, "Orders" and "Qty" give SELECT ISNULL(MAX(Qty),0) AS Qty FROM
    ''' Orders. ISNULL turns the maximum of an empty table into 0. Assigning Nothing to a Decimal
    ''' yields 0, so a failure also returns 0.
    ''' </summary>
    Public Function GetColumnMax(ByVal tableName As String, ByVal columnName As String) As Decimal
        Try
            GetColumnMax = Nothing
            If (CheckConnection("o"c) = True) Then
                Dim sql As String = String.Empty
                sql = "SELECT ISNULL(MAX(" & columnName & "),0) AS " & columnName & " FROM " & tableName
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                ' Convert.ToDecimal requires the column's values to be numeric; otherwise it
                ' throws and the method returns 0.
                GetColumnMax = Convert.ToDecimal(cmd.ExecuteScalar())
            End If
        Catch ex As Exception
            GetColumnMax = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    ''' <summary>
    ''' Mirrors GetColumnMax using MIN: an empty table, a true minimum of 0 and a failure all return
    ''' 0.
    ''' </summary>
    Public Function GetColumnMin(ByVal tableName As String, ByVal columnName As String) As Decimal
        Try
            GetColumnMin = Nothing
            If (CheckConnection("o"c) = True) Then
                Dim sql As String = String.Empty
                sql = "SELECT ISNULL(MIN(" & columnName & "),0) AS " & columnName & " FROM " & tableName
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                GetColumnMin = Convert.ToDecimal(cmd.ExecuteScalar())
            End If
        Catch ex As Exception
            GetColumnMin = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    ''' <summary>
    ''' sqlQuery is a SELECT that the command builder uses to generate the insert, update and delete
    ''' commands. For updates and deletes it must return a key column. Update(DataSet) writes the
    ''' changed rows of the table mapped as "Table". The method returns True only when at least one
    ''' row was affected, so a DataSet with no pending changes gives False.
    ''' </summary>
    Public Function UpdateData(ByRef dataset As DataSet, ByVal sqlQuery As String) As Boolean
        Try
            UpdateData = False
            If (CheckConnection("o"c) = True) Then
                da = New OleDbDataAdapter(sqlQuery, Con)
                ' scb is never read again, but constructing it attaches it to da, which is what
                ' supplies the generated commands.
                Dim scb As New OleDb.OleDbCommandBuilder(da)
                Dim intRowAffect As Integer = da.Update(dataset)
                If (intRowAffect > 0) Then
                    UpdateData = True
                End If
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    ''' <summary>
    ''' Same as the DataSet version, but writes the given table's changed rows directly.
    ''' </summary>
    Public Function UpdateData(ByRef datatable As DataTable, ByVal sqlQuery As String) As Boolean
        Try
            UpdateData = False
            If (CheckConnection("o"c) = True) Then
                da = New OleDbDataAdapter(sqlQuery, Con)
                Dim scb As New OleDb.OleDbCommandBuilder(da)
                Dim intRowAffect As Integer = da.Update(datatable)
                If (intRowAffect > 0) Then
                    UpdateData = True
                End If
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    ''' <summary>
    ''' The parameterized command is used as the adapter's select command, from which the builder
    ''' derives the write commands.
    ''' </summary>
    Public Function UpdateData(ByRef dataset As DataSet, ByVal sql As String, ByVal commandType As CommandType, ByRef SqlParams() As OleDbParameter) As Boolean
        Try
            UpdateData = False
            If (CheckConnection("o"c) = True) Then
                cmd = New OleDbCommand()
                cmd.CommandText = sql
                cmd.CommandType = commandType
                cmd.Connection = Con
                If SqlParams IsNot Nothing AndAlso SqlParams.Length > 0 Then
                    cmd.Parameters.AddRange(SqlParams)
                End If
                da = New OleDbDataAdapter(cmd)
                Dim scb As New OleDb.OleDbCommandBuilder(da)
                Dim intRowAffect As Integer = da.Update(dataset)
                If (intRowAffect > 0) Then
                    UpdateData = True
                End If
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    Public Function UpdateData(ByRef datatable As DataTable, ByVal sql As String, ByVal commandType As CommandType, ByRef SqlParams() As OleDbParameter) As Boolean
        Try
            UpdateData = False
            If (CheckConnection("o"c) = True) Then
                cmd = New OleDbCommand()
                cmd.CommandText = sql
                cmd.CommandType = commandType
                cmd.Connection = Con
                If SqlParams IsNot Nothing AndAlso SqlParams.Length > 0 Then
                    cmd.Parameters.AddRange(SqlParams)
                End If
                da = New OleDbDataAdapter(cmd)
                Dim scb As New OleDb.OleDbCommandBuilder(da)
                Dim intRowAffect As Integer = da.Update(datatable)
                If (intRowAffect > 0) Then
                    UpdateData = True
                End If
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function
#End Region

#Region "Insert/Update/Delete"
    ''' <summary>
    ''' Runs one statement and returns True when ExecuteNonQuery reports a nonzero count. An UPDATE
    ''' that matches no rows returns 0, so the method returns False.
    ''' </summary>
    Public Function InsUpdtDel(ByVal SqlQuery As String) As Boolean
        Try
            InsUpdtDel = False
            If (CheckConnection("o"c) = True) Then
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                ' ExecuteNonQuery returns -1 for statements that do not report affected rows.
                ' Math.Abs turns that into 1, so such statements count as success.
                If Math.Abs(cmd.ExecuteNonQuery()) > 0 Then
                    InsUpdtDel = True
                End If
            End If
        Catch ex As Exception
            InsUpdtDel = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function

    ''' <summary>
    ''' Parameterized form of InsUpdtDel. The positional-binding and fresh-parameter rules of the
    ''' other parameterized methods apply here too.
    ''' </summary>
    Public Function InsUpdtDel(ByVal Sql As String, ByVal CommandType As CommandType, ByRef SqlParams() As OleDbParameter) As Boolean
        Try
            InsUpdtDel = False
            If (CheckConnection("o"c) = True) Then
                cmd = New OleDbCommand()
                cmd.Connection = Con
                cmd.CommandText = Sql
                cmd.CommandType = CommandType
                If SqlParams IsNot Nothing AndAlso SqlParams.Length > 0 Then
                    cmd.Parameters.AddRange(SqlParams)
                End If
                If Math.Abs(cmd.ExecuteNonQuery()) > 0 Then
                    InsUpdtDel = True
                End If
            End If
        Catch ex As Exception
            InsUpdtDel = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c"c)
        End Try
    End Function
#End Region

End Class
