Imports Oracle.DataAccess.Client

''' <summary>
''' Runs queries and commands over one connection that each call opens and then closes. Errors are
''' written to the log and never rethrown, so callers see only Nothing, False or zero. Every call
''' replaces the shared fields below, so calls on one instance must not overlap.
''' </summary>
Public Class OracleHelper

    ''' <summary>
    ''' Holds the objects of the most recent call only; each method assigns new ones before use.
    ''' </summary>
    Dim Con As OracleConnection = Nothing
    Dim cmd As OracleCommand = Nothing
    Dim ds As DataSet = Nothing
    Dim dt As DataTable = Nothing
    Dim da As OracleDataAdapter = Nothing
    Dim dr As OracleDataReader = Nothing


    ''' <summary>
    ''' When set, it is put in front of text queries that go through SetCommand.
    ''' </summary>
    Public Property DateFormat As String = Nothing

    Public Sub New(ByVal ConStr As String)
        Con = New OracleConnection
        Con.ConnectionString = ConStr
        ' The property starts as Nothing when the constructor runs, so the configured value is
        ' always read here. A missing "DateFormat" key leaves it Nothing, and queries are then
        ' sent unchanged.
        If Me.DateFormat Is Nothing Then
            Me.DateFormat = System.Configuration.ConfigurationSettings.AppSettings.Get("DateFormat")
        End If
    End Sub

    ''' <summary>
    ''' "o" opens the connection and "c" closes it; any other character does nothing and still
    ''' returns True. Returns False only when opening or closing throws, after logging the error.
    ''' </summary>
    Private Function CheckConnection(ByVal ConnectionMode As Char) As Boolean
        Try
            ' Lower-casing lets "O" and "C" work as well.
            ConnectionMode = ConnectionMode.ToString.ToLower
            CheckConnection = False
            If ConnectionMode = "o" Then
                ' An empty connection string skips opening but still reports success, so the
                ' caller's command fails later and is logged there.
                If Not String.IsNullOrEmpty(Me.Con.ConnectionString) Then
                    ' A connection that is neither Open nor Closed, such as Broken, must be closed
                    ' before Open will succeed.
                    If (Me.Con.State <> ConnectionState.Open) AndAlso (Me.Con.State <> ConnectionState.Closed) Then
                        Me.Con.Close()
                    End If
                    If Me.Con.State <> ConnectionState.Open Then
                        Me.Con.Open()
                    End If
                End If
            ElseIf ConnectionMode = "c" Then
                Me.Con.Close()
            End If
            CheckConnection = True
        Catch ex As Exception
            CheckConnection = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        End Try
    End Function

    ''' <summary>
    ''' This function return dataset based on query which passed to it as a parameter.
    ''' </summary>
    ''' <param name="OracleQuery">OracleQuery is string .</param>
    ''' <returns>GetDataset is DataSet .</returns>
    Public Function GetDataset(ByVal OracleQuery As String) As DataSet
        Try
            GetDataset = Nothing
            ' When the connection cannot be opened, the method returns Nothing without running the
            ' query.
            If CheckConnection("o") Then
                ds = New DataSet
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                Call SetCommand(cmd, OracleQuery)
                cmd.CommandType = CommandType.Text
                da = New OracleDataAdapter
                da.SelectCommand = cmd
                da.Fill(ds)
                GetDataset = ds
            End If
        Catch ex As Exception
            GetDataset = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            ' Runs on success and on failure, so the connection is never left open after the data
            ' is filled.
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This function return dataset based on query which passed to it as a parameter.
    ''' </summary>
    ''' <param name="OracleQuery">OracleQuery is string .</param>
    ''' <returns>GetDataset is DataSet .</returns>
    Public Function GetDataset(ByVal OracleQuery As String, ByVal OracleCommandType As CommandType, ByRef OracleParams() As OracleParameter) As DataSet
        Try
            GetDataset = Nothing
            If CheckConnection("o") Then
                ds = New DataSet
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                ' Only plain text gets the date-format prefix; a stored procedure name with a
                ' prefix in front would no longer be a valid name.
                If OracleCommandType = CommandType.Text Then
                    Call SetCommand(cmd, OracleQuery)
                Else
                    cmd.CommandText = OracleQuery
                End If

                cmd.CommandType = OracleCommandType

                ' A Nothing or empty array adds no parameters. The parameter objects are added
                ' themselves, so output values can be read from the same array after the call.
                If Not OracleParams Is Nothing AndAlso OracleParams.Length > 0 Then
                    cmd.Parameters.AddRange(OracleParams)
                End If

                da = New OracleDataAdapter
                da.SelectCommand = cmd
                da.Fill(ds)
                GetDataset = ds
            End If
        Catch ex As Exception
            GetDataset = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This function return datatable based on query which passed to it as a parameter.
    ''' </summary>
    ''' <param name="OracleQuery">OracleQuery is string .</param>
    ''' <returns>GetDatatable is DataTable .</returns>
    Public Function GetDatatable(ByVal OracleQuery As String) As DataTable
        Try
            GetDatatable = Nothing
            If CheckConnection("o") Then
                dt = New DataTable
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                Call SetCommand(cmd, OracleQuery)
                cmd.CommandType = CommandType.Text
                da = New OracleDataAdapter
                da.SelectCommand = cmd
                da.Fill(dt)
                GetDatatable = dt
            End If
        Catch ex As Exception
            GetDatatable = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This function return datatable based on query which passed to it as a parameter.
    ''' </summary>
    ''' <param name="OracleQuery">OracleQuery is string .</param>
    ''' <returns>GetDatatable is DataTable .</returns>
    Public Function GetDatatable(ByVal OracleQuery As String, ByVal OracleCommandType As CommandType, ByRef OracleParams() As OracleParameter) As DataTable
        Try
            GetDatatable = Nothing
            If CheckConnection("o") Then
                dt = New DataTable
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                If OracleCommandType = CommandType.Text Then
                    Call SetCommand(cmd, OracleQuery)
                Else
                    cmd.CommandText = OracleQuery
                End If
                cmd.CommandType = OracleCommandType
                If Not OracleParams Is Nothing AndAlso OracleParams.Length > 0 Then
                    cmd.Parameters.AddRange(OracleParams)
                End If
                da = New OracleDataAdapter
                da.SelectCommand = cmd
                da.Fill(dt)
                GetDatatable = dt
            End If
        Catch ex As Exception
            GetDatatable = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This function return scalar value based on query which passed to it as a parameter.
    ''' </summary>
    ''' <param name="OracleQuery">OracleQuery is string .</param>
    ''' <returns>GetScalarValue is Object .</returns>
    Public Function GetScalarValue(ByVal OracleQuery As String) As Object
        Try
            GetScalarValue = Nothing
            If CheckConnection("o") Then
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                Call SetCommand(cmd, OracleQuery)
                cmd.CommandType = CommandType.Text
                ' Returns the first column of the first row. A query with no rows gives Nothing,
                ' and a null column gives DBNull.Value.
                GetScalarValue = cmd.ExecuteScalar
            End If
        Catch ex As Exception
            GetScalarValue = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This function return scalar value based on query which passed to it as a parameter.
    ''' </summary>
    ''' <param name="OracleQuery">OracleQuery is string .</param>
    ''' <returns>GetScalarValue is Object .</returns>
    Public Function GetScalarValue(ByVal OracleQuery As String, ByVal OracleCommandType As CommandType, ByRef OracleParams() As OracleParameter) As Object
        Try
            GetScalarValue = Nothing
            If CheckConnection("o") Then
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                If OracleCommandType = CommandType.Text Then
                    Call SetCommand(cmd, OracleQuery)
                Else
                    cmd.CommandText = OracleQuery
                End If
                cmd.CommandType = OracleCommandType
                If Not OracleParams Is Nothing AndAlso OracleParams.Length > 0 Then
                    cmd.Parameters.AddRange(OracleParams)
                End If
                GetScalarValue = cmd.ExecuteScalar
            End If
        Catch ex As Exception
            GetScalarValue = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This function return datareader based on query which passed to it as a parameter.
    ''' </summary>
    ''' <param name="OracleQuery">OracleQuery is string .</param>
    ''' <returns>GetDatareader is OracleDataReader .</returns>
    Public Function GetDatareader(ByVal OracleQuery As String) As OracleDataReader
        Try
            GetDatareader = Nothing
            If CheckConnection("o") Then
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                Call SetCommand(cmd, OracleQuery)
                cmd.CommandType = CommandType.Text
                ' The connection stays open because the reader needs it, until the reader is closed.
                ' Any other method on this instance closes the shared connection when it finishes,
                ' so read this reader to the end before calling one, and close it afterwards.
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                GetDatareader = dr
            End If
        Catch ex As Exception
            ' Only a failure closes the connection here; a Finally would invalidate the returned reader.
            GetDatareader = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
            CheckConnection("c")
        Finally
        End Try
    End Function

    ''' <summary>
    ''' This function return datareader based on query which passed to it as a parameter.
    ''' </summary>
    ''' <param name="OracleQuery">OracleQuery is string .</param>
    ''' <returns>GetDatareader is OracleDataReader .</returns>
    Public Function GetDatareader(ByVal OracleQuery As String, ByVal OracleCommandType As CommandType, ByRef OracleParams() As OracleParameter) As OracleDataReader
        Try
            GetDatareader = Nothing
            If CheckConnection("o") Then
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                If OracleCommandType = CommandType.Text Then
                    Call SetCommand(cmd, OracleQuery)
                Else
                    cmd.CommandText = OracleQuery
                End If
                cmd.CommandType = OracleCommandType
                If Not OracleParams Is Nothing AndAlso OracleParams.Length > 0 Then
                    cmd.Parameters.AddRange(OracleParams)
                End If
                ' As above, the connection stays open for the caller to read from.
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                GetDatareader = dr
            End If
        Catch ex As Exception
            GetDatareader = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
            CheckConnection("c")
        Finally
        End Try
    End Function

    ''' <summary>
    ''' This function return Max value of column from table which passed to it as a parameter.
    ''' </summary>
    ''' <param name="tableName">tableName is string .</param>
    ''' <param name="columnName">columnName is string .</param>
    ''' <returns>GetColumnMax is decimal .</returns>
    Public Function GetColumnMax(ByVal tableName As String, ByVal columnName As String) As Decimal
        Try
            ' For a Decimal, Nothing is 0, so a failure returns the same value as a column whose
            ' maximum is 0.
            GetColumnMax = Nothing
            If CheckConnection("o") Then
                Dim query As String = String.Empty
                ' The table and column names are joined into the SQL as they are, so they must be
                ' fixed identifiers and never text typed by a user.
                query = "SELECT ISNULL(MAX(" & columnName & "),0) AS " & columnName & " FROM " & tableName
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                cmd.CommandText = query
                cmd.CommandType = CommandType.Text
                GetColumnMax = Convert.ToDecimal(cmd.ExecuteScalar)
            End If
        Catch ex As Exception
            GetColumnMax = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This function return Min value of column from table which passed to it as a parameter.
    ''' </summary>
    ''' <param name="tableName">tableName is string .</param>
    ''' <param name="columnName">columnName is string .</param>
    ''' <returns>GetColumnMin is decimal .</returns>
    Public Function GetColumnMin(ByVal tableName As String, ByVal columnName As String) As Decimal
        Try
            ' Like GetColumnMax, a failure returns 0.
            GetColumnMin = Nothing
            If CheckConnection("o") Then
                Dim query As String = String.Empty
                ' The names are joined into the SQL in the same way as in GetColumnMax.
                query = "SELECT ISNULL(MIN(" & columnName & "),0) AS " & columnName & " FROM " & tableName
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                cmd.CommandText = query
                cmd.CommandType = CommandType.Text
                GetColumnMin = Convert.ToDecimal(cmd.ExecuteScalar)
            End If
        Catch ex As Exception
            GetColumnMin = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This funtion used to update the data in dataset
    ''' </summary>
    ''' <param name="dataset">Dataset of type DataSet.</param>
    ''' <param name="OracleQuery">OracleQuery of type string.</param>
    ''' <returns>UpdateData is boolean .</returns>
    Public Function UpdateData(ByRef dataset As DataSet, ByVal OracleQuery As String) As Boolean
        Try
            UpdateData = False
            If CheckConnection("o") Then
                ' The SELECT given here is what the command builder uses to create the INSERT,
                ' UPDATE and DELETE commands. It must return a primary key or a unique column for
                ' rows to be matched.
                da = New OracleDataAdapter(OracleQuery, Me.Con)
                ' The builder is never referenced again, but creating it attaches it to the
                ' adapter, which is how Update gets its generated commands.
                Dim cmdBuilder As New OracleCommandBuilder(da)
                ' Returns True only when at least one row was written; a DataSet with no pending
                ' changes gives False. With a DataSet, Update writes back the table with the
                ' default name "Table", the one Fill creates.
                If da.Update(dataset) > 0 Then UpdateData = True
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This funtion used to update the data in datatable
    ''' </summary>
    ''' <param name="datatable">Datatable of type DataTable.</param>
    ''' <param name="OracleQuery">OracleQuery of type string.</param>
    ''' <returns>UpdateData is boolean .</returns>
    Public Function UpdateData(ByRef datatable As DataTable, ByVal OracleQuery As String) As Boolean
        Try
            UpdateData = False
            If CheckConnection("o") Then
                da = New OracleDataAdapter(OracleQuery, Me.Con)
                Dim cmdBuilder As New OracleCommandBuilder(da)
                If da.Update(datatable) > 0 Then UpdateData = True
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This funtion used to update the data in dataset
    ''' </summary>
    ''' <param name="dataset">Dataset of type DataSet.</param>
    ''' <param name="OracleQuery">OracleQuery of type string.</param>
    ''' <param name="OracleCommandType">OracleCommandType of type CommandType.</param>
    ''' <param name="OracleParams">OracleParams of type OracleParameter.</param>
    ''' <returns>UpdateData is boolean .</returns>
    Public Function UpdateData(ByRef dataset As DataSet, ByVal OracleQuery As String, ByVal OracleCommandType As CommandType, ByRef OracleParams() As OracleParameter) As Boolean
        Try
            UpdateData = False
            If CheckConnection("o") Then
                cmd = New OracleCommand
                ' The query goes out without the date-format prefix, even for text, so the builder
                ' sees only the SELECT.
                cmd.CommandText = OracleQuery
                cmd.CommandType = OracleCommandType
                cmd.Connection = Me.Con
                If Not OracleParams Is Nothing AndAlso OracleParams.Length > 0 Then
                    cmd.Parameters.AddRange(OracleParams)
                End If
                da = New OracleDataAdapter(cmd)
                Dim cmdBuilder As New OracleCommandBuilder(da)
                If da.Update(dataset) > 0 Then UpdateData = True
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This funtion used to update the data in datatable
    ''' </summary>
    ''' <param name="datatable">Datatable of type DataTable.</param>
    ''' <param name="OracleQuery">OracleQuery of type string.</param>
    ''' <param name="OracleCommandType">OracleCommandType of type CommandType.</param>
    ''' <param name="OracleParams">OracleParams of type OracleParameter.</param>
    ''' <returns>UpdateData is boolean .</returns>
    Public Function UpdateData(ByRef datatable As DataTable, ByVal OracleQuery As String, ByVal OracleCommandType As CommandType, ByRef OracleParams() As OracleParameter) As Boolean
        Try
            UpdateData = False
            If CheckConnection("o") Then
                cmd = New OracleCommand
                cmd.CommandText = OracleQuery
                cmd.CommandType = OracleCommandType
                cmd.Connection = Me.Con
                If Not OracleParams Is Nothing AndAlso OracleParams.Length > 0 Then
                    cmd.Parameters.AddRange(OracleParams)
                End If
                da = New OracleDataAdapter(cmd)
                Dim cmdBuilder As New OracleCommandBuilder(da)
                ' As in the other overloads, no pending changes gives False.
                If da.Update(datatable) > 0 Then UpdateData = True
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This funtion used to insert ,update or delete data according to query 
    ''' </summary>
    ''' <param name="OracleQuery">OracleQuery of type string.</param>
    ''' <returns>InsUpdtDel is boolean .</returns>
    Public Function InsUpdtDel(ByVal OracleQuery As String) As Boolean
        Try
            InsUpdtDel = False
            If CheckConnection("o") Then
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                ' Unlike the overload with parameters, this text is sent without the date-format
                ' prefix.
                cmd.CommandText = OracleQuery
                cmd.CommandType = CommandType.Text
                ' Abs makes a count of -1 count as success. A call that reports no row count
                ' returns -1, and Abs(-1) = 1 gives True, while an UPDATE that matches no rows
                ' returns 0 and gives False.
                If Math.Abs(cmd.ExecuteNonQuery()) > 0 Then InsUpdtDel = True
            End If
        Catch ex As Exception
            InsUpdtDel = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' This funtion used to insert ,update or delete data according to query 
    ''' </summary>
    ''' <param name="OracleQuery">OracleQuery of type string.</param>
    ''' <param name="OracleCommandType">OracleCommandType of type CommandType.</param>
    ''' <param name="OracleParams">OracleParams of type OracleParameter.</param>
    ''' <returns>InsUpdtDel is boolean .</returns>
    Public Function InsUpdtDel(ByVal OracleQuery As String, ByVal OracleCommandType As CommandType, ByRef OracleParams() As OracleParameter) As Boolean
        Try
            InsUpdtDel = False
            If CheckConnection("o") Then
                cmd = New OracleCommand
                cmd.Connection = Me.Con
                If OracleCommandType = CommandType.Text Then
                    Call SetCommand(cmd, OracleQuery)
                Else
                    cmd.CommandText = OracleQuery
                End If
                cmd.CommandType = OracleCommandType
                If Not OracleParams Is Nothing AndAlso OracleParams.Length > 0 Then
                    cmd.Parameters.AddRange(OracleParams)
                End If
                ' Same rule as above: -1 and any positive count give True, and 0 gives False.
                If Math.Abs(cmd.ExecuteNonQuery()) > 0 Then InsUpdtDel = True
            End If
        Catch ex As Exception
            InsUpdtDel = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' Sets the command text, with DateFormat in front when it is set. For example, "dmy" and
    ''' "SELECT 1" give "set dateformat 'dmy'; SELECT 1". The format is placed inside single quotes
    ''' as it stands, so it must not contain a quote.
    ''' </summary>
    Private Sub SetCommand(ByRef cmd As OracleCommand, ByVal query As String)
        Try
            If String.IsNullOrEmpty(Me.DateFormat) Then
                cmd.CommandText = query
            Else
                cmd.CommandText = "set dateformat '" & Me.DateFormat & "'; " & query
            End If
        Catch ex As Exception
            ' If this fails, the command text is left unset, and the command then fails when it
            ' runs; that error is logged by the caller.
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        End Try
    End Sub

End Class
