' Stands in for SQL Server: a transaction on the company database, run as a SQLite transaction.

Public Class SqlServerTransaction
    Inherits DbTransaction

    Private ReadOnly _connection As SqlServerConnection
    Friend ReadOnly Inner As SqliteTransaction

    Friend Sub New(connection As SqlServerConnection, inner As SqliteTransaction)
        _connection = connection
        Me.Inner = inner
    End Sub

    Protected Overrides ReadOnly Property DbConnection As DbConnection
        Get
            Return _connection
        End Get
    End Property

    Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
        Get
            Return Inner.IsolationLevel
        End Get
    End Property

    Public Overrides Sub Commit()
        Inner.Commit()
    End Sub

    Public Overrides Sub Rollback()
        Inner.Rollback()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then Inner.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
