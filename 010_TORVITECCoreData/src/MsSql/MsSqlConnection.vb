Namespace MsSql
''' <summary>
''' Führt SQL auf der geöffneten Verbindung aus, die der Ersteller übergibt (die Mandantendatenbank
''' des Wirtsprogramms), jeweils innerhalb der laufenden Transaktion.
''' </summary>
Public Class MsSqlConnection
    Implements IAdoConnection

    Private ReadOnly _connection As IDbConnection
    Private _transaction As IDbTransaction

    Public Sub New(connection As IDbConnection)
        _connection = connection
    End Sub

    ''' <summary>
    ''' Startet eine Transaktion, falls noch keine läuft. Liefert True nur dann, wenn dieser Aufruf
    ''' sie gestartet hat; ein verschachtelter Aufruf schließt sich der laufenden an.
    ''' </summary>
    Public Function BeginTransaction() As Boolean
        If _transaction IsNot Nothing Then Return False
        _transaction = _connection.BeginTransaction()
        Return True
    End Function

    Public Sub CommitTransaction()
        _transaction.Commit()
        _transaction.Dispose()
        _transaction = Nothing
    End Sub

    Public Sub RollbackTransaction()
        _transaction.Rollback()
        _transaction.Dispose()
        _transaction = Nothing
    End Sub

    Public Function CreateDataParameter(name As String, value As Object) As SqlParameter
        Return New SqlParameter(name, If(value, DBNull.Value))
    End Function

    Public Function CreateCommand(sql As String, parameters As List(Of SqlParameter)) As IDbCommand
        Dim command As IDbCommand = _connection.CreateCommand()
        command.CommandText = sql
        command.Transaction = _transaction
        If parameters IsNot Nothing Then
            For Each parameter As SqlParameter In parameters
                command.Parameters.Add(parameter)
            Next
        End If
        Return command
    End Function

    Public Function ExecuteNonQuery(sql As String, parameters As List(Of SqlParameter)) As Integer
        Using command As IDbCommand = CreateCommand(sql, parameters)
            Return command.ExecuteNonQuery()
        End Using
    End Function

    Public Function GetDataTable(sql As String, parameters As List(Of SqlParameter)) As DataTable
        Dim table As New DataTable()
        Using command As IDbCommand = CreateCommand(sql, parameters)
            Using reader As IDataReader = command.ExecuteReader()
                table.Load(reader)
            End Using
        End Using
        Return table
    End Function

End Class
End Namespace
