' Stands in for SQL Server: a command whose T-SQL is rewritten (SqlTranslator) and run on SQLite.

Public Class SqlServerCommand
    Inherits DbCommand

    Private _connection As SqlServerConnection
    Private _transaction As SqlServerTransaction
    Private ReadOnly _parameters As New SqlServerParameterCollection()

    Friend Sub New(connection As SqlServerConnection)
        _connection = connection
    End Sub

    Public Overrides Property CommandText As String
    Public Overrides Property CommandTimeout As Integer
    Public Overrides Property CommandType As CommandType = CommandType.Text
    Public Overrides Property DesignTimeVisible As Boolean
    Public Overrides Property UpdatedRowSource As UpdateRowSource

    Protected Overrides Property DbConnection As DbConnection
        Get
            Return _connection
        End Get
        Set(value As DbConnection)
            _connection = CType(value, SqlServerConnection)
        End Set
    End Property

    Protected Overrides Property DbTransaction As DbTransaction
        Get
            Return _transaction
        End Get
        Set(value As DbTransaction)
            _transaction = CType(value, SqlServerTransaction)
        End Set
    End Property

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return _parameters
        End Get
    End Property

    ''' <summary>
    ''' Die Parameter (z. B. SqlClient.SqlParameter) werden über ihren Namen gebunden, "@Modul" an @Modul.
    ''' </summary>
    Private Function CreateSqliteCommand() As SqliteCommand
        Dim command As New SqliteCommand(SqlTranslator.Translate(CommandText), _connection.Inner)
        If _transaction IsNot Nothing Then command.Transaction = _transaction.Inner
        For Each parameter As DbParameter In _parameters
            ' Only the name and value of each parameter are passed on. Direction is ignored, so
            ' output and return-value parameters are never filled, unlike SqlCommand. CommandType
            ' and CommandTimeout are never used.
            command.Parameters.Add(New SqliteParameter(parameter.ParameterName, parameter.Value))
        Next
        Return command
    End Function

    Public Overrides Function ExecuteNonQuery() As Integer
        Using command As SqliteCommand = CreateSqliteCommand()
            Return command.ExecuteNonQuery()
        End Using
    End Function

    Public Overrides Function ExecuteScalar() As Object
        Using command As SqliteCommand = CreateSqliteCommand()
            Return command.ExecuteScalar()
        End Using
    End Function

    Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
        Return CreateSqliteCommand().ExecuteReader(behavior)
    End Function

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return New SqlClient.SqlParameter()
    End Function

    ''' <summary>
    ''' Does nothing in this stub, whereas SqlCommand's Cancel tries to stop a running command.
    ''' </summary>
    Public Overrides Sub Cancel()
    End Sub

    Public Overrides Sub Prepare()
    End Sub

End Class
