Imports System.Data.SqlClient

''' <summary>
''' Class SqlHelper- MS SQLServer Data Access Layer - All data access activities can be performed through this class
''' </summary>
Public Class MSSqlHelper

    ''' <summary>
    ''' Selects which part of a connection string GetDatabaseServerCredentials returns.
    ''' </summary>
    Public Enum ConnectionParams
        ServerName = 1
        DatabaseName = 2
        UserID = 3
        Password = 4
        IntegratedSecurity = 5
    End Enum

#Region "Variable Declarations"

    ''' <summary>
    ''' One connection and these fields are reused by every call, so an instance handles one call at
    ''' a time.
    ''' </summary>
    Private Con As SqlConnection = Nothing
    Private cmd As SqlCommand = Nothing
    Private ds As DataSet = Nothing
    Private dt As DataTable = Nothing
    Private da As SqlDataAdapter = Nothing
    Private dr As SqlDataReader = Nothing
    Public Property DateFormat As String = Nothing

#End Region

#Region "Constructors"

    Public Sub New(ByVal ConStr As String)
        Con = New SqlConnection
        Con.ConnectionString = ConStr
        ' The config value is read once per instance. Setting DateFormat after construction
        ' changes it for later calls. A missing key leaves it Nothing, and then no prefix is
        ' added.
        If DateFormat Is Nothing Then
            DateFormat = System.Configuration.ConfigurationSettings.AppSettings.Get("DateFormat")
        End If
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' CheckConnection : We can pass O for Open , C for close ; Depending on the given input
    ''' </summary>
    Private Function CheckConnection(ByVal ConnectionMode As Char) As Boolean
        Dim bRet As Boolean

        Try
            ' Lowercasing lets "O" and "C" behave like "o" and "c"; any other character does
            ' nothing and still returns True.
            ConnectionMode = ConnectionMode.ToString.ToLower
            bRet = False
            If ConnectionMode = "o" Then
                ' With an empty connection string nothing is opened, yet the function still
                ' returns True.
                If Not String.IsNullOrEmpty(Con.ConnectionString) Then
                    ' A connection in any state other than Open or Closed, for example Broken, is
                    ' closed first so that Open can be called again.
                    If (Con.State <> ConnectionState.Open AndAlso Con.State <> ConnectionState.Closed) Then
                        Con.Close()
                    End If
                    If Con.State <> ConnectionState.Open Then
                        Con.Open()
                    End If
                End If
            ElseIf ConnectionMode = "c" Then
                Con.Close()
            End If
            bRet = True
        Catch ex As Exception
            ' False only when Open or Close threw; the exception is logged, not rethrown.
            bRet = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' SetCommand : Sets CommandText / Append Date format string and query and sets the connection
    ''' </summary>
    Private Sub SetCommand(ByRef cmd As SqlCommand, ByVal query As String)

        Try
            ' When DateFormat is Nothing or empty, the query goes through unchanged and the
            ' session's own date format applies.
            If String.IsNullOrEmpty(DateFormat) Then
                cmd.CommandText = query
            Else
                ' The date format is sent as a separate SET DATEFORMAT statement in the same
                ' batch, so date literals in the query are read in that order. Single quotes in
                ' the setting are doubled so it stays one string literal. With DateFormat "dmy"
                ' the text becomes "set dateformat 'dmy'; select ...".
                cmd.CommandText = "set dateformat '" & DateFormat.Replace("'", "''") & "'; " & query
            End If
        Catch ex As Exception
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        End Try
    End Sub

#End Region

#Region "Public Methods"

#Region "Select statement Related functions"

    ''' <summary>
    ''' GetDataset : Gets the dataset
    ''' </summary>
    ''' <param name="SqlQuery">sqlQuery</param>
    ''' <returns>Dataset (ds)</returns>
    Public Function GetDataset(ByVal SqlQuery As String) As DataSet

        Try
            Dim ds As DataSet = Nothing
            If (CheckConnection("o")) Then
                ds = New DataSet
                cmd = New SqlCommand
                cmd.Connection = Con
                SetCommand(cmd, SqlQuery)
                cmd.CommandType = CommandType.Text
                da = New SqlDataAdapter()
                da.SelectCommand = cmd
                da.Fill(ds)
                GetDataset = ds
            End If
        Catch ex As Exception
            ' On any error the caller gets Nothing. When the connection could not be opened the
            ' result is also Nothing.
            GetDataset = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            ' Fill works on the already open connection and leaves it open, so it is closed here
            ' on success, on failure and when the open failed.
            CheckConnection("c")
        End Try

    End Function

    ''' <summary>
    ''' GetDataset : Gets the Dataset
    ''' </summary>
    ''' <param name="SqlQuery">SqlQuery</param>
    ''' <param name="SqlCommandType">SqlCommandType-Text, StoredProcedure...</param>
    ''' <param name="SqlParams">Array of sql Parameters</param>
    ''' <returns>Dataset</returns>
    Public Function GetDataset(ByVal SqlQuery As String, ByVal SqlCommandType As CommandType, ByRef SqlParams() As SqlParameter) As DataSet
        Try
            Dim ds As DataSet = Nothing
            If (CheckConnection("o")) Then
                ds = New DataSet
                cmd = New SqlCommand
                cmd.Connection = Con
                ' Only text commands get the date format prefix, because a stored procedure name
                ' cannot be preceded by another statement.
                If SqlCommandType = CommandType.Text Then
                    SetCommand(cmd, SqlQuery)
                Else
                    cmd.CommandText = SqlQuery
                End If
                cmd.CommandType = SqlCommandType
                ' Output and return-value parameters are filled in on these same objects, so the
                ' caller reads them from the array after the call.
                If (SqlParams IsNot Nothing AndAlso SqlParams.Length > 0) Then cmd.Parameters.AddRange(SqlParams)
                da = New SqlDataAdapter()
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
    ''' GetDatatable : Gets the Datatable
    ''' </summary>
    ''' <param name="SqlQuery">SqlQuery </param>
    ''' <returns>Datatable (dt)</returns>
    Public Function GetDatatable(ByVal SqlQuery As String) As DataTable
        Try
            GetDatatable = Nothing
            If (CheckConnection("o")) Then
                dt = New DataTable
                cmd = New SqlCommand
                cmd.Connection = Con
                SetCommand(cmd, SqlQuery)
                cmd.CommandType = CommandType.Text
                da = New SqlDataAdapter()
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
    ''' GETDataTable : Gets the Datatable
    ''' </summary>
    ''' <param name="SqlQuery">SqlQuery-Select * From EMployee</param>
    ''' <param name="SqlCommandType">SqlCommandType-Text / SP.. </param>
    ''' <param name="SqlParams">Array of Sql parameters</param>
    ''' <returns>Datatable</returns>
    Public Function GetDatatable(ByVal SqlQuery As String, ByVal SqlCommandType As CommandType, ByRef SqlParams() As SqlParameter) As DataTable
        Try
            GetDatatable = Nothing
            If (CheckConnection("o")) Then
                dt = New DataTable
                cmd = New SqlCommand
                cmd.Connection = Con
                If SqlCommandType = CommandType.Text Then
                    SetCommand(cmd, SqlQuery)
                Else
                    cmd.CommandText = SqlQuery
                End If
                cmd.CommandType = SqlCommandType
                If (SqlParams IsNot Nothing AndAlso SqlParams.Length > 0) Then cmd.Parameters.AddRange(SqlParams)
                da = New SqlDataAdapter()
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
    ''' GetScalarValue: Gets the Scalar Value
    ''' </summary>
    ''' <param name="SqlQuery">SqlQuery</param>
    ''' <returns>data</returns>
    Public Function GetScalarValue(ByVal SqlQuery As String) As Object
        Try
            Dim data As Object = Nothing
            If (CheckConnection("o")) Then
                cmd = New SqlCommand
                cmd.Connection = Con
                SetCommand(cmd, SqlQuery)
                cmd.CommandType = CommandType.Text
                ' ExecuteScalar gives the first column of the first row. It returns Nothing when
                ' there are no rows and DBNull when that value is NULL.
                data = cmd.ExecuteScalar()
                GetScalarValue = data
            End If
        Catch ex As Exception
            GetScalarValue = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' GetScalarValue: Gets the scalar value Ex : select name from employee where id=1
    ''' </summary>
    ''' <param name="SqlQuery">SqlQuery - select name from employee where id=1 </param>
    ''' <param name="SqlCommandType">SqlCommandType - Text </param>
    ''' <param name="SqlParams">Array of sql parameters</param>
    ''' <returns>data</returns>
    Public Function GetScalarValue(ByVal SqlQuery As String, ByVal SqlCommandType As CommandType, ByRef SqlParams() As SqlParameter) As Object
        Try
            Dim data As Object = Nothing
            If (CheckConnection("o")) Then
                cmd = New SqlCommand
                cmd.Connection = Con
                If SqlCommandType = CommandType.Text Then
                    SetCommand(cmd, SqlQuery)
                Else
                    cmd.CommandText = SqlQuery
                End If
                cmd.CommandType = SqlCommandType
                If (SqlParams IsNot Nothing AndAlso SqlParams.Length > 0) Then cmd.Parameters.AddRange(SqlParams)
                data = cmd.ExecuteScalar()
                GetScalarValue = data
            End If
        Catch ex As Exception
            GetScalarValue = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
    End Function

    ''' <summary>
    ''' GetDatareader : Gets the datareader
    ''' </summary>
    ''' <param name="SqlQuery">SqlQuery - select * from employee </param>
    ''' <returns>DAtareader</returns>
    Public Function GetDatareader(ByVal SqlQuery As String) As SqlDataReader
        Try
            GetDatareader = Nothing
            If (CheckConnection("o")) Then
                cmd = New SqlCommand
                cmd.Connection = Con
                SetCommand(cmd, SqlQuery)
                cmd.CommandType = CommandType.Text
                ' The connection is left open because the reader needs it while the caller reads,
                ' which is why the Finally block is empty. Closing the reader closes the connection,
                ' and a failure closes it in the Catch.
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
    ''' GetDatareader : Gets the Data reader
    ''' </summary>
    ''' <param name="SqlQuery">SqlQuery - Select * from Employee Where Id = @ID </param>
    ''' <param name="SqlCommandType">SqlCommandType - Text / SP.. </param>
    ''' <param name="SqlParams">Array of parameters </param>
    ''' <returns>Datareader</returns>
    Public Function GetDatareader(ByVal SqlQuery As String, ByVal SqlCommandType As CommandType, ByRef SqlParams() As SqlParameter) As SqlDataReader
        Try
            GetDatareader = Nothing
            If (CheckConnection("o")) Then
                cmd = New SqlCommand
                cmd.Connection = Con
                If SqlCommandType = CommandType.Text Then
                    SetCommand(cmd, SqlQuery)
                Else
                    cmd.CommandText = SqlQuery
                End If
                cmd.CommandType = SqlCommandType
                If (SqlParams IsNot Nothing AndAlso SqlParams.Length > 0) Then cmd.Parameters.AddRange(SqlParams)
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
    ''' GetColumnMax :Gets the max value of a particular Column
    ''' </summary>
    ''' <param name="tableName">Table name ex - Employee </param>
    ''' <param name="columnName">Column name ex - ID </param>
    ''' <returns>Decimal value (number)</returns>
    ''' <remarks>Returns Max value </remarks>
    Public Function GetColumnMax(ByVal tableName As String, ByVal columnName As String) As Decimal
        Try
            ' Nothing for a Decimal is 0, so an empty table, a failed open and an exception all
            ' return 0.
            GetColumnMax = Nothing
            If (CheckConnection("o")) Then
                Dim sqlQuery As String = String.Empty
                ' ISNULL(...,0) turns the DBNull from an empty table or an all-NULL column into 0,
                ' so Convert.ToDecimal succeeds. An empty Employee table gives 0. No date format
                ' prefix is added here.
                sqlQuery = "SELECT ISNULL(MAX(" & columnName & "),0) AS " & columnName & " FROM " & tableName
                cmd = New SqlCommand
                cmd.Connection = Con
                cmd.CommandText = sqlQuery
                cmd.CommandType = CommandType.Text
                GetColumnMax = Convert.ToDecimal(cmd.ExecuteScalar())
            End If
        Catch ex As Exception
            GetColumnMax = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try

    End Function

    ''' <summary>
    ''' getColumnMin : Gets the min value of a particular Column
    ''' </summary>
    ''' <param name="tableName">Table name ex - Employee </param>
    ''' <param name="columnName">Column name ex - ID </param>
    ''' <returns>Decimal value (number)</returns>
    Public Function GetColumnMin(ByVal tableName As String, ByVal columnName As String) As Decimal
        Try
            ' As in GetColumnMax, 0 is returned for an empty table, a failed open or an exception.
            Dim data As Decimal = Nothing
            If (CheckConnection("o")) Then
                Dim sqlQuery As String = String.Empty
                sqlQuery = "SELECT ISNULL(MIN(" & columnName & "),0) AS " & columnName & " FROM " & tableName
                cmd = New SqlCommand
                cmd.Connection = Con
                cmd.CommandText = sqlQuery
                cmd.CommandType = CommandType.Text
                data = Convert.ToDecimal(cmd.ExecuteScalar())
                GetColumnMin = data
            End If
        Catch ex As Exception
            GetColumnMin = Nothing
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try

    End Function

#End Region

#Region "Insert / Update / Delete Related Functions"

    ''' <summary>
    ''' UpdateData : Updates the data for SQLServer DB
    ''' </summary>
    ''' <param name="dataset">Reference of Dataset</param>
    ''' <param name="sqlQuery"> sqlQuery : select * from Employee Where Id = @ID  </param>
    ''' <returns>True-Success / false-failure </returns>
    Public Function UpdateData(ByRef dataset As DataSet, ByVal sqlQuery As String) As Boolean
        Dim bRet As Boolean
        Try
            If (CheckConnection("o")) Then
                da = New SqlDataAdapter(sqlQuery, Con)
                ' The builder derives the insert, update and delete commands from the select
                ' query. The query must read from a single table and return its primary key or a
                ' unique column for update and delete commands to be generated.
                Dim cmdBuild As New SqlCommandBuilder(da)
                ' True only when at least one row was written. A data set with no pending changes
                ' returns False, the same as a failure. For a DataSet the adapter updates the
                ' table mapped to the default name "Table".
                If da.Update(dataset) > 0 Then
                    bRet = True
                End If
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' UpdateData : Updates the data for SQLServer DB
    ''' </summary>
    ''' <param name="datatable">Reference of Datatable</param>
    ''' <param name="sqlQuery"> sqlQuery : select * from Employee Where Id = @ID  </param>
    ''' <returns>True-Success / false-failure </returns>
    Public Function UpdateData(ByRef datatable As DataTable, ByVal sqlQuery As String) As Boolean
        Dim bRet As Boolean
        Try
            If (CheckConnection("o")) Then
                da = New SqlDataAdapter(sqlQuery, Con)
                Dim cmdBuild As New SqlCommandBuilder(da)
                ' Returns False when the table has no added, modified or deleted rows.
                If da.Update(datatable) > 0 Then
                    bRet = True
                End If
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' UpdateData :Updates the data for SQLServer DB
    ''' </summary>
    ''' <param name="dataset">Reference of Dataset</param>
    ''' <param name="SqlQuery"> sqlQuery - select * from Employee Where Id = @ID </param>
    ''' <param name="SqlCommandType">Sqlcommand Type - Text / SP. </param>
    ''' <param name="SqlParams">arrat of sql params </param>
    ''' <returns>True / False</returns>
    Public Function UpdateData(ByRef dataset As DataSet, ByVal SqlQuery As String, ByVal SqlCommandType As CommandType, ByRef SqlParams() As SqlParameter) As Boolean
        Dim bRet As Boolean
        Try
            If (CheckConnection("o")) Then
                cmd = New SqlCommand
                ' The command text is used as given, with no date format prefix, even for text
                ' commands.
                cmd.CommandText = SqlQuery
                cmd.CommandType = SqlCommandType
                cmd.Connection = Con
                If (SqlParams IsNot Nothing AndAlso SqlParams.Length > 0) Then cmd.Parameters.AddRange(SqlParams)
                da = New SqlDataAdapter(cmd)
                Dim cmdBuild As New SqlCommandBuilder(da)
                If da.Update(dataset) > 0 Then
                    bRet = True
                End If
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' UpdateData : Updates the data for SQLServer DB
    ''' </summary>
    ''' <param name="datatable">Datatable refernce</param>
    ''' <param name="SqlQuery">SqlQuery - select * from Employee Where Id = @ID</param>
    ''' <param name="SqlCommandType">Sqlcommand Type - Text / SP. </param>
    ''' <param name="SqlParams">arrat of sql params </param>
    ''' <returns>True / False</returns>
    Public Function UpdateData(ByRef datatable As DataTable, ByVal SqlQuery As String, ByVal SqlCommandType As CommandType, ByRef SqlParams() As SqlParameter) As Boolean
        Dim bRet As Boolean
        Try
            If (CheckConnection("o")) Then
                cmd = New SqlCommand
                cmd.CommandText = SqlQuery
                cmd.CommandType = SqlCommandType
                cmd.Connection = Con
                If (SqlParams IsNot Nothing AndAlso SqlParams.Length > 0) Then cmd.Parameters.AddRange(SqlParams)
                da = New SqlDataAdapter(cmd)
                Dim cmdBuild As New SqlCommandBuilder(da)
                If da.Update(datatable) > 0 Then
                    bRet = True
                End If
            End If
        Catch ex As Exception
            UpdateData = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' InsUpdtDel : Insert update and delete data 
    ''' </summary>
    ''' <param name="SqlQuery"> sqlQuery : select * from Employee Where ID = 1 </param>
    ''' <returns>True/false</returns>
    Public Function InsUpdtDel(ByVal SqlQuery As String) As Boolean
        Dim bRet As Boolean
        Try
            If (CheckConnection("o")) Then
                cmd = New SqlCommand
                cmd.Connection = Con
                ' This overload sends the query without the date format prefix, unlike the
                ' parameterised overload.
                cmd.CommandText = SqlQuery
                cmd.CommandType = CommandType.Text
                ' ExecuteNonQuery returns -1 when the statement reports no row count, for example
                ' under SET NOCOUNT ON or for DDL. Math.Abs turns that into success. An update
                ' that matches 0 rows returns False, the same as a failure.
                If Math.Abs(cmd.ExecuteNonQuery()) > 0 Then
                    bRet = True
                End If
            End If
        Catch ex As Exception
            InsUpdtDel = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' InsUpdtDel : Inserts update or delete any particular record from database
    ''' </summary>
    ''' <param name="SqlQuery">Query for Insert Update or Delete</param>
    ''' <param name="SqlCommandType">Sqlcommand Type - Text / SP. </param>
    ''' <param name="SqlParams">arrat of sql params </param>
    ''' <returns>True / false</returns>
    Public Function InsUpdtDel(ByVal SqlQuery As String, ByVal SqlCommandType As CommandType, ByRef SqlParams() As SqlParameter) As Boolean
        Dim bRet As Boolean
        Try
            If (CheckConnection("o")) Then
                cmd = New SqlCommand
                cmd.Connection = Con
                If SqlCommandType = CommandType.Text Then
                    SetCommand(cmd, SqlQuery)
                Else
                    cmd.CommandText = SqlQuery
                End If
                cmd.CommandType = SqlCommandType
                If (SqlParams IsNot Nothing AndAlso SqlParams.Length > 0) Then cmd.Parameters.AddRange(SqlParams)
                ' -1 counts as success here too, as explained in the single-argument overload.
                If Math.Abs(cmd.ExecuteNonQuery()) > 0 Then
                    bRet = True
                End If
            End If
        Catch ex As Exception
            InsUpdtDel = False
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
        Finally
            CheckConnection("c")
        End Try
        Return bRet
    End Function

#End Region

#End Region

#Region " Shared Function "
    Public Shared Function GetDatabaseServerCredentials(ByVal conStr As String, ByVal conParams As ConnectionParams) As String
        Try
            Dim retVal As String = String.Empty
            ' Constructing the connection only parses the string and does not open it. A malformed
            ' string throws, and an empty string is returned.
            Dim sqlCon As New SqlClient.SqlConnection(conStr)

            Select Case conParams
                Case ConnectionParams.ServerName
                    ' DataSource is the server part of the connection string and Database is the
                    ' initial catalog.
                    retVal = sqlCon.DataSource
                    Exit Select
                Case ConnectionParams.DatabaseName
                    retVal = sqlCon.Database
                    Exit Select
                Case ConnectionParams.UserID
                    retVal = New SqlClient.SqlConnectionStringBuilder(conStr).UserID
                    Exit Select
                Case ConnectionParams.Password
                    retVal = New SqlClient.SqlConnectionStringBuilder(conStr).Password

                    Exit Select
                Case ConnectionParams.IntegratedSecurity
                    retVal = New SqlClient.SqlConnectionStringBuilder(conStr).IntegratedSecurity
                    Exit Select
            End Select
            Return retVal
        Catch ex As Exception
            Log.Log.WriteLog(ex.ToString, EventLogEntryType.Error)
            Return String.Empty
        End Try
    End Function
#End Region

End Class
