' Stands in for SQL Server: the connection to the company database, kept in a SQLite file.

''' <summary>
''' Eine Verbindung, deren Befehle auf SQLite laufen (Mono.Data.Sqlite). Verbindungszeichenfolge wie
''' bei SQLite, z. B. "Data Source=firma.db".
''' </summary>
Public Class SqlServerConnection
    Inherits DbConnection

    Friend ReadOnly Inner As SqliteConnection

    Public Sub New(connectionString As String)
        Inner = New SqliteConnection(connectionString)
    End Sub

    Public Overrides Property ConnectionString As String
        Get
            Return Inner.ConnectionString
        End Get
        Set(value As String)
            Inner.ConnectionString = value
        End Set
    End Property

    Public Overrides ReadOnly Property Database As String
        Get
            Return Inner.Database
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource As String
        Get
            Return Inner.DataSource
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion As String
        Get
            Return Inner.ServerVersion
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return Inner.State
        End Get
    End Property

    Public Overrides Sub ChangeDatabase(databaseName As String)
        Inner.ChangeDatabase(databaseName)
    End Sub

    Public Overrides Sub Open()
        Inner.Open()
    End Sub

    Public Overrides Sub Close()
        Inner.Close()
    End Sub

    Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
        ' The isolation level is ignored and SQLite's default transaction is begun, unlike
        ' SqlConnection, which starts the transaction at the requested level.
        Return New SqlServerTransaction(Me, Inner.BeginTransaction())
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return New SqlServerCommand(Me)
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then Inner.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
