''' <summary>
''' Brings the database to the update modules' versions: when scripts are pending, the update dialog
''' lists them and runs them on the user's Start.
''' </summary>
Public Class DBUpdater

    Private ReadOnly _connection As TORVITEC.Core.Data.MsSql.MsSqlConnection
    Private ReadOnly _modules As List(Of TORVITEC.Core.Updater.Interfaces.IUpdate)
    Private ReadOnly _title As String

    Public Sub New(connection As TORVITEC.Core.Data.MsSql.MsSqlConnection, modules As List(Of TORVITEC.Core.Updater.Interfaces.IUpdate), title As String)
        _connection = connection
        _modules = modules
        _title = title
    End Sub

    ''' <summary>
    ''' True when the database is up to date afterwards; False when the user cancelled the update, the
    ''' update failed, or the database is newer than the modules (or could not be checked).
    ''' </summary>
    Public Function UpdateDB() As Boolean
        Dim scriptUpdater As New Updater(_connection, _modules)
        Select Case scriptUpdater.IsUpdateRequired
            Case Updater.UpdateRequiredEnum.NoUpdateRequired
                Return True
            Case Updater.UpdateRequiredEnum.DatabaseUpdateRequired
                Using dialog As New WaitDialog(_title, scriptUpdater)
                    Return dialog.ShowDialog() = DialogResult.OK AndAlso scriptUpdater.IsUpdateRequired = Updater.UpdateRequiredEnum.NoUpdateRequired
                End Using
            Case Else
                MessageBox.Show("Die Datenbank ist neuer als die installierte Version des Moduls oder konnte nicht geprüft werden. Bitte aktualisieren Sie zuerst das Programm.",
                                _title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
        End Select
    End Function

End Class
