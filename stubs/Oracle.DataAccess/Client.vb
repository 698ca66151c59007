' Stand-in for Oracle's client (Oracle.DataAccess.Client), which no registry here serves. Each class
' hands its work on to the matching Npgsql object, so OracleHelper runs against PostgreSQL. Only the
' members that OracleHelper calls, and that a caller needs to read its results, are here.
Imports System.Data
Imports Npgsql

Namespace Oracle.DataAccess.Client

    Public Class OracleConnection
        ''' <summary>
        ''' Inner wraps a real NpgsqlConnection. This class neither derives from DbConnection nor
        ''' implements IDisposable, unlike Oracle's OracleConnection, so a Using block on it does
        ''' not compile here.
        ''' </summary>
        Friend ReadOnly Inner As New NpgsqlConnection

        Public Property ConnectionString As String
            Get
                Return Inner.ConnectionString
            End Get
            Set(ByVal value As String)
                Inner.ConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    ''' <summary>A parameter is an Npgsql parameter, so it goes into the command's collection as it is.</summary>
    Public Class OracleParameter
        Inherits NpgsqlParameter

        Public Sub New()
        End Sub

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            MyBase.New(parameterName, value)
        End Sub
    End Class

    Public Class OracleCommand
        Friend ReadOnly Inner As NpgsqlCommand
        Private _connection As OracleConnection

        Public Sub New()
            Inner = New NpgsqlCommand
        End Sub

        Friend Sub New(ByVal command As NpgsqlCommand, ByVal connection As OracleConnection)
            Inner = command
            _connection = connection
        End Sub

        Public Property Connection As OracleConnection
            Get
                Return _connection
            End Get
            Set(ByVal value As OracleConnection)
                _connection = value
                Inner.Connection = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(ByVal value As String)
                Inner.CommandText = value
            End Set
        End Property

        Public Property CommandType As CommandType
            Get
                Return Inner.CommandType
            End Get
            Set(ByVal value As CommandType)
                Inner.CommandType = value
            End Set
        End Property

        ''' <summary>
        ''' This returns Npgsql's collection, whereas Oracle's client returns an
        ''' OracleParameterCollection. OracleParameter objects still go in because they are Npgsql
        ''' parameters.
        ''' </summary>
        Public ReadOnly Property Parameters As NpgsqlParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        ''' <summary>
        ''' Only the overload that takes a CommandBehavior exists here, while Oracle's OracleCommand
        ''' also has a parameterless ExecuteReader.
        ''' </summary>
        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OracleDataReader
            Return New OracleDataReader(Inner.ExecuteReader(behavior))
        End Function

        Public Function ExecuteScalar() As Object
            Return Inner.ExecuteScalar()
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function
    End Class

    Public Class OracleDataReader
        Private ReadOnly Inner As NpgsqlDataReader

        Friend Sub New(ByVal reader As NpgsqlDataReader)
            Inner = reader
        End Sub

        Public Function Read() As Boolean
            Return Inner.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Inner(name)
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return Inner.FieldCount
            End Get
        End Property

        Public Function GetName(ByVal ordinal As Integer) As String
            Return Inner.GetName(ordinal)
        End Function

        Public Function GetValue(ByVal ordinal As Integer) As Object
            Return Inner.GetValue(ordinal)
        End Function

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OracleDataAdapter
        Friend ReadOnly Inner As NpgsqlDataAdapter
        Private _selectCommand As OracleCommand

        Public Sub New()
            Inner = New NpgsqlDataAdapter
        End Sub

        Public Sub New(ByVal selectCommand As OracleCommand)
            Inner = New NpgsqlDataAdapter(selectCommand.Inner)
            _selectCommand = selectCommand
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OracleConnection)
            Inner = New NpgsqlDataAdapter(selectCommandText, selectConnection.Inner)
            _selectCommand = New OracleCommand(Inner.SelectCommand, selectConnection)
        End Sub

        Public Property SelectCommand As OracleCommand
            Get
                Return _selectCommand
            End Get
            Set(ByVal value As OracleCommand)
                _selectCommand = value
                Inner.SelectCommand = value.Inner
            End Set
        End Property

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Return Inner.Fill(dataSet)
        End Function

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return Inner.Fill(dataTable)
        End Function

        Public Function Update(ByVal dataSet As DataSet) As Integer
            Return Inner.Update(dataSet)
        End Function

        Public Function Update(ByVal dataTable As DataTable) As Integer
            Return Inner.Update(dataTable)
        End Function
    End Class

    ''' <summary>Attached to an adapter, it gives the adapter's Update its INSERT, UPDATE and DELETE commands.</summary>
    Public Class OracleCommandBuilder
        Private ReadOnly Inner As NpgsqlCommandBuilder

        Public Sub New(ByVal adapter As OracleDataAdapter)
            Inner = New NpgsqlCommandBuilder(adapter.Inner)
        End Sub
    End Class

End Namespace
