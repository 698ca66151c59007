' Each test gets a new DalTests instance from xUnit, so the constructor runs once per test. It
' points the shared Log at a new temporary folder and rebuilds dal_items with the rows (1, washer,
' 5) and (2, valve, 12). The tests then call OracleHelper and compare its results, or its failure
' values (Nothing, False or 0), with that known data. Logged reads back the day's log file to
' confirm that a failure was written. Names reads the table after a write to show what actually
' changed.
Imports System.Configuration

''' <summary>
''' OracleHelper against the local PostgreSQL (through the Oracle client stand-in), and MSSqlHelper
''' where no SQL Server is needed. Each test starts from a fresh two-row table.
''' </summary>
Public Class DalTests

    ''' <summary>
    ''' Built from the "DalConnection" app setting, the same one the example program uses. A new
    ''' helper is made for each test instance.
    ''' </summary>
    Private ReadOnly Helper As New DAL.OracleHelper(ConfigurationManager.AppSettings("DalConnection"))
    ''' <summary>
    ''' The "N" format gives 32 hex digits with no dashes, so every instance gets a folder name of
    ''' its own. Log entries from different tests therefore never mix.
    ''' </summary>
    Private ReadOnly LogFolder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "daltest_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(LogFolder)
        ' Constructing Log repoints the shared log at LogFolder. With an empty file name, entries
        ' go to LogFolder\Log\<today>.log, which is the file Logged reads.
        Dim unused As New Log.Log(LogFolder, "")
        ' Dropping the table first stops a table left by an earlier test or run from making CREATE
        ' fail.
        Helper.InsUpdtDel("DROP TABLE IF EXISTS dal_items")
        Helper.InsUpdtDel("CREATE TABLE dal_items (id integer PRIMARY KEY, name varchar(40), qty integer)")
        Helper.InsUpdtDel("INSERT INTO dal_items VALUES (1, 'washer', 5), (2, 'valve', 12)")
    End Sub

    Private Function Logged() As String
        Dim file As String = System.IO.Path.Combine(LogFolder, "Log", DateTime.Now.ToString("dd-MMM-yyyy") & ".log")
        ' Returns "" when nothing was logged, so the Contains assertions fail cleanly instead of
        ' throwing on a missing file.
        Return If(System.IO.File.Exists(file), System.IO.File.ReadAllText(file), "")
    End Function

    Private Function Names() As String
        ' || is PostgreSQL string concatenation. For the starting rows, ordered by id, this gives
        ' "washer=5,valve=12".
        Return String.Join(",", Helper.GetDatatable("SELECT name || '=' || qty FROM dal_items ORDER BY id").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Function

    <Fact>
    Public Sub GetDatasetAndGetDatatable_ReadRows_AsTextOrWithParameters()
        Assert.Equal(2, Helper.GetDataset("SELECT * FROM dal_items").Tables(0).Rows.Count)
        Dim params() As OracleParameter = {New OracleParameter("minimum", 10)}
        ' Only valve has qty 12 > 10, so Single finds exactly one row.
        Dim table As DataTable = Helper.GetDatatable("SELECT name FROM dal_items WHERE qty > :minimum", CommandType.Text, params)
        Assert.Equal("valve", table.Rows.Cast(Of DataRow).Single()("name"))
        params = {New OracleParameter("minimum", 10)}
        Assert.Equal(1, Helper.GetDataset("SELECT * FROM dal_items WHERE qty > :minimum", CommandType.Text, params).Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub GetScalarValue_ReturnsFirstCell()
        ' PostgreSQL returns COUNT(*) as bigint, which Npgsql gives as a Long. Only 2L, not 2,
        ' compares equal to it.
        Assert.Equal(2L, Helper.GetScalarValue("SELECT COUNT(*) FROM dal_items"))
        Dim params() As OracleParameter = {New OracleParameter("id", 2)}
        Assert.Equal("valve", Helper.GetScalarValue("SELECT name FROM dal_items WHERE id = :id", CommandType.Text, params))
    End Sub

    <Fact>
    Public Sub GetDatareader_ReadsRows_AndClosingItOrAFailureClosesTheConnection()
        ' Reads OracleHelper's private Con field by reflection, so the test can watch the state of
        ' the connection the helper keeps.
        Dim connection As OracleConnection = CType(GetType(DAL.OracleHelper).GetField("Con", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Helper), OracleConnection)
        Dim reader As OracleDataReader = Helper.GetDatareader("SELECT name FROM dal_items ORDER BY id")
        Dim read As New List(Of String)
        While reader.Read()
            read.Add(CStr(reader("name")))
        End While
        ' Closing the reader must also close the helper's connection, as the next state assertion
        ' expects.
        reader.Close()
        Assert.Equal({"washer", "valve"}, read)
        Assert.Equal(ConnectionState.Closed, connection.State)
        Dim params() As OracleParameter = {New OracleParameter("id", 1)}
        ' A query on a missing table makes GetDatareader return Nothing. The connection must still
        ' end up Closed afterwards.
        Assert.Null(Helper.GetDatareader("SELECT name FROM no_such_table WHERE id = :id", CommandType.Text, params))
        Assert.Equal(ConnectionState.Closed, connection.State)
    End Sub

    <Fact>
    Public Sub UpdateData_WritesAChangedDataTableBack_AndNothingPendingGivesFalse()
        Dim table As DataTable = Helper.GetDatatable("SELECT id, name, qty FROM dal_items ORDER BY id")
        table.Rows(0)("qty") = 7
        ' One modified row plus one added row give UpdateData pending changes, so it should return
        ' True.
        table.Rows.Add(3, "tape", 1)
        Assert.True(Helper.UpdateData(table, "SELECT id, name, qty FROM dal_items"))
        Assert.Equal("washer=7,valve=12,tape=1", Names())
        ' AcceptChanges clears every row state, so the second UpdateData has nothing to write and
        ' returns False.
        table.AcceptChanges()
        Assert.False(Helper.UpdateData(table, "SELECT id, name, qty FROM dal_items"))
    End Sub

    <Fact>
    Public Sub UpdateData_WritesAChangedDataSetBack()
        Dim data As DataSet = Helper.GetDataset("SELECT id, name, qty FROM dal_items ORDER BY id")
        data.Tables(0).Rows(1)("name") = "tap"
        data.Tables(0).Rows.Add(3, "tape", 1)
        Dim params() As OracleParameter = {New OracleParameter("minimum", 0)}
        ' The parameter belongs to the select text that UpdateData is given. A minimum of 0
        ' matches every row.
        Assert.True(Helper.UpdateData(data, "SELECT id, name, qty FROM dal_items WHERE qty > :minimum", CommandType.Text, params))
        Assert.Equal("washer=5,tap=12,tape=1", Names())
    End Sub

    <Fact>
    Public Sub InsUpdtDel_IsTrueWhenRowsAreTouched_AndFalseWhenNoneMatch()
        Dim params() As OracleParameter = {New OracleParameter("id", 3), New OracleParameter("name", "tape")}
        Assert.True(Helper.InsUpdtDel("INSERT INTO dal_items (id, name, qty) VALUES (:id, :name, 1)", CommandType.Text, params))
        ' No row has id 99, so zero rows are affected and the result is False.
        Assert.False(Helper.InsUpdtDel("UPDATE dal_items SET qty = 0 WHERE id = 99"))
        Assert.Equal("washer=5,valve=12,tape=1", Names())
    End Sub

    <Fact>
    Public Sub FailingQueries_AreLogged_AndGiveNothingFalseOrZero()
        ' GetColumnMax and GetColumnMin use ISNULL, which PostgreSQL rejects. They log the error
        ' and return 0, and that is why "isnull" shows up in the log.
        Assert.Equal(0D, Helper.GetColumnMax("dal_items", "qty"))
        Assert.Equal(0D, Helper.GetColumnMin("dal_items", "qty"))
        Assert.Null(Helper.GetDatatable("SELECT * FROM no_such_table"))
        Assert.False(Helper.InsUpdtDel("DELETE FROM no_such_table"))
        ' "| E ==> " is how an error entry with no caller details is written, as LogTests shows.
        Assert.Contains("| E ==> ", Logged())
        Assert.Contains("no_such_table", Logged())
        Assert.Contains("isnull", Logged().ToLower())
    End Sub

    <Fact>
    Public Sub MSSqlHelper_GetDatabaseServerCredentials_ReadsEachPart()
        Dim conStr As String = "Data Source=orders-db;Initial Catalog=Orders;User ID=app;Password=secret;Integrated Security=True"
        Assert.Equal("orders-db", DAL.MSSqlHelper.GetDatabaseServerCredentials(conStr, DAL.MSSqlHelper.ConnectionParams.ServerName))
        Assert.Equal("Orders", DAL.MSSqlHelper.GetDatabaseServerCredentials(conStr, DAL.MSSqlHelper.ConnectionParams.DatabaseName))
        Assert.Equal("app", DAL.MSSqlHelper.GetDatabaseServerCredentials(conStr, DAL.MSSqlHelper.ConnectionParams.UserID))
        Assert.Equal("secret", DAL.MSSqlHelper.GetDatabaseServerCredentials(conStr, DAL.MSSqlHelper.ConnectionParams.Password))
        ' The Integrated Security part is returned as its raw text "True", not as a Boolean.
        Assert.Equal("True", DAL.MSSqlHelper.GetDatabaseServerCredentials(conStr, DAL.MSSqlHelper.ConnectionParams.IntegratedSecurity))
    End Sub

    <Fact>
    Public Sub MSSqlHelper_UnreachableServer_GivesNothingAndLogsTheError()
        ' Nothing is expected to answer on port 1 of the loopback address. Connect Timeout=3 keeps
        ' the failure short. The error goes to the LogFolder set up in the constructor.
        Dim helper As New DAL.MSSqlHelper("Data Source=127.0.0.1,1;Initial Catalog=Orders;User ID=app;Password=secret;Connect Timeout=3")
        Assert.Null(helper.GetDatatable("SELECT 1"))
        Assert.Contains("| E ==> ", Logged())
    End Sub

End Class
