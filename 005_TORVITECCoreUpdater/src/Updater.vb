Imports System.Data
Imports TORVITEC.Core.Data.MsSql
Imports TORVITEC.Core.Updater.Interfaces

''' <summary>
''' Updater Klasse, hier kann dann festgestellt werden, welche Skripte fehlen, hier werden auch die Scripte im enstprechenden Vorgang ausgeführt.
''' </summary>
Public Class Updater
    Private _updateModules As IEnumerable(Of IUpdate)
    Private _sqlConnection As MsSqlConnection
    ''' <summary>
    ''' dient zur schnellen Performance der Update Ausgabe
    ''' </summary>
    Private _modulScriptUpdateRequiredDict As Dictionary(Of String, List(Of String))


    ''' <summary>
    ''' Ermöglicht ein aktuallisieren eines einzelnen Moduls.
    ''' </summary>
    ''' <param name="updateModule">Die Schnittstelle um das Modul zu aktuallisieren</param>
    Public Sub New(ByRef connection As MsSqlConnection, ByVal updateModule As IUpdate)
        Me.New(connection, New List(Of IUpdate) From {updateModule})
    End Sub

    ''' <summary>
    ''' Ermöglicht ein aktuallisieren von einem Element, oder einer Liste von Modulen.
    ''' </summary>
    ''' <param name="updateModules">Die Liste von Schnittstellen welche umgesetzt worden sind.</param>
    Public Sub New(ByRef connection As MsSqlConnection, ByVal updateModules As IEnumerable(Of IUpdate))
        ' The modules are enumerated several times (check, listing, execution), so a lazy sequence
        ' must yield the same modules each time.
        _updateModules = updateModules
        _sqlConnection = connection
    End Sub

#Region "public Funktions / Properties"
    ''' <summary>
    ''' Prüft ob der Update ausgelöst werden soll.
    ''' </summary>
    ReadOnly Property IsUpdateRequired As UpdateRequiredEnum
        Get
            Try
                ' Reading this property has side effects: the first call runs the two table
                ' scripts and loads the installed versions. Any exception is mapped to
                ' ApplicationUpdateRequired, including a database version newer than the module
                ' version and a failed table script.
                If GetModulScriptsUpdateRequiredDict().Count > 0 Then
                    Return UpdateRequiredEnum.DatabaseUpdateRequired
                Else
                    Return UpdateRequiredEnum.NoUpdateRequired
                End If
            Catch ex As Exception
                Return UpdateRequiredEnum.ApplicationUpdateRequired
            End Try
        End Get
    End Property

    ReadOnly Property ScriptNamesUpdateRequired As List(Of String)
        Get
            Dim result As List(Of String)

            If IsUpdateRequired = UpdateRequiredEnum.NoUpdateRequired Then
                result = New List(Of String)()
            Else
                result = New List(Of String)()
                For Each modul As IUpdate In _updateModules
                    For Each script As IUpdateScript In modul.UpdateScripts
                        ' A script counts as required per module, name and tenant, so only the
                        ' tenant copies that are behind are listed here and run later.
                        If GetIsUpdateRequired(modul.ModulName, GetScriptKey(script)) Then
                            ' Tenant 0 shows the bare name; any other tenant is appended, e.g.
                            ' "010_Update.sql (Mandant: 3)".
                            result.Add(script.ScriptName & If(script.MandantId <> 0, " (Mandant: " & script.MandantId & ")", String.Empty))
                        End If
                    Next
                Next
            End If
            Return result
        End Get
    End Property

#Region "Updater"

    ''' <summary>
    ''' Like the cached check, this compares each tenant copy separately. It does not create the
    ''' version table and leaves the cache untouched. It returns on the first pending script flagged
    ''' RequireMetadataUpdate.
    ''' </summary>
    Public Function IsMetadataUpdateRequired() As Boolean

        ' Names are concatenated into an IN list, so each is quoted and inner quotes are doubled,
        ' e.g. Ab'c becomes 'Ab''c'. An empty module list yields IN (), which SQL Server rejects.
        Dim installedScriptsDataTable As DataTable = _
            LoadInstalledScriptsTable(_updateModules.Select(Function(item) "'" & item.ModulName.Replace("'", "''") & "'").ToList())

        For Each modul As IUpdate In _updateModules
            For Each script As IUpdateScript In modul.UpdateScripts
                Dim installedVersion As Integer = installedScriptsDataTable.GetInstalledVersion(modul.ModulName, script.ScriptName, script.MandantId)
                If script.ScriptVersion > installedVersion Then
                    ' wenn der Updater erzwungen wird, MUSS unter der Verbindung eine DB von irgendwelcher Version vorhanden sein in der die Tabelle TORVITECScriptVersion verfügbar ist.
                    If script.RequireMetadataUpdate Then
                        Return True
                    End If
                End If
            Next
        Next

        Return False
    End Function

    ''' <summary>
    ''' Ein Kleiner Wrapper um Transaktionsmechanismen, und das Ausführen der Updates
    ''' </summary>
    Public Sub UpdateDB()
        ' Commit and rollback happen only when this call reported starting the transaction.
        ' Otherwise the outcome is left to whoever began it.
        Dim startetTransaction As Boolean = _sqlConnection.BeginTransaction()
        Try
            ' All scripts and their version rows share one transaction. A failure undoes both, so
            ' the recorded versions never claim a script whose changes were rolled back.
            ExecuteUpdateScriptsForNewVersions()

            If startetTransaction Then
                _sqlConnection.CommitTransaction()
            End If

            ' Lösche das Dictionary, da kein Update mehr ansteht.
            _modulScriptUpdateRequiredDict = Nothing
        Catch ex As Exception

            If startetTransaction Then
                _sqlConnection.RollbackTransaction()
            End If
            ' The original exception is kept as InnerException; its message and stack trace are
            ' also copied into the text.
            Throw New Exception("Fehler in der Methode: UpdateDB(..) Die Transaktion wurde komplett zurückgesetzt." + Environment.NewLine + Environment.NewLine + ex.Message + Environment.NewLine + Environment.NewLine + ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prüft beim Starten ob die Tabelle TORVITECScriptVersion schon besteht.
    ''' </summary>
    Private Sub CreateScriptVersionTableIfNotExists()
        Dim myExecutableAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()

        ' Prüfung ob die alte Tabelle Tabelle System schon vorhanden ist, dann lösche die Tabelle System da diese Probleme mit den Namensverletzung verursacht
        Dim resourceName As String = "TORVITEC.Core.Updater.001_CheckDeleteTable_System.sql"
        ' GetManifestResourceStream returns Nothing for an unknown name. The name is the default
        ' namespace plus the file name.
        Using resourceStream As IO.Stream = myExecutableAssembly.GetManifestResourceStream(resourceName)
            ' Encoding.Default is the system ANSI code page. The script files must be saved in
            ' that code page, or non-ASCII characters are read wrongly.
            Using sr As New IO.StreamReader(resourceStream, System.Text.Encoding.Default)
                Dim script As String = sr.ReadToEnd()
                _sqlConnection.ExecuteNonQuery(script, Nothing)
            End Using
        End Using

        ' This runs every time the cache is rebuilt, so the script must tolerate an existing
        ' table. Otherwise every later check reports ApplicationUpdateRequired.
        resourceName = "TORVITEC.Core.Updater.002_CreateTable_System.sql"
        Using resourceStream As IO.Stream = myExecutableAssembly.GetManifestResourceStream(resourceName)
            Using sr As New IO.StreamReader(resourceStream, System.Text.Encoding.Default)
                Dim script As String = sr.ReadToEnd()
                _sqlConnection.ExecuteNonQuery(script, Nothing)
            End Using
        End Using
    End Sub

    Private Function GetEmptyInstalledScriptsTable() As DataTable
        Dim table As New DataTable()
        With table.Columns
            .Add("Modul", GetType(String))
            .Add("Script", GetType(String))
            .Add("ScriptVersion", GetType(Integer))
            .Add("Mandant", GetType(Short))
        End With
        Return table
    End Function

    Private Function LoadInstalledScriptsTable(ByVal modules As List(Of String)) As DataTable
        Dim loadStatement As String
        loadStatement = "SELECT Modul, Script, ScriptVersion, Mandant FROM TORVITECScriptVersion WHERE Modul IN (" & String.Join(",", modules) & ")"

        Return _sqlConnection.GetDataTable(loadStatement, Nothing)
    End Function

    Private Sub SaveInstalledScriptVersion(ByVal modul As String, ByVal script As IUpdateScript)
        Dim sqlStatement As New System.Text.StringBuilder
        With sqlStatement
            ' Delete-then-insert keeps a single row per module, script and tenant. InstalliertAm
            ' takes the server clock.
            .AppendLine("DELETE FROM TORVITECScriptVersion")
            .AppendLine("WHERE")
            .AppendLine("	Modul = @Modul AND")
            .AppendLine("	Script = @Script AND")
            .AppendLine("   Mandant = @Mandant")
            .AppendLine("")
            .AppendLine("INSERT INTO TORVITECScriptVersion")
            .AppendLine("(")
            .AppendLine("	Modul,")
            .AppendLine("	Script,")
            .AppendLine("	ScriptVersion,")
            .AppendLine("	InstalliertAm,")
            .AppendLine("	Mandant")
            .AppendLine(") ")
            .AppendLine("VALUES")
            .AppendLine("(")
            .AppendLine("	@Modul,")
            .AppendLine("	@Script,")
            .AppendLine("	@Version,")
            .AppendLine("	GETDATE(),")
            .AppendLine("	@Mandant")
            .AppendLine(")")
        End With

        Dim sqlParameter As New List(Of SqlClient.SqlParameter) From {
            _sqlConnection.CreateDataParameter("@Modul", modul),
            _sqlConnection.CreateDataParameter("@Script", script.ScriptName),
            _sqlConnection.CreateDataParameter("@Version", script.ScriptVersion),
            _sqlConnection.CreateDataParameter("@Mandant", script.MandantId)
        }
        Using sqlCommand As IDbCommand = _sqlConnection.CreateCommand(sqlStatement.ToString(), sqlParameter)
            sqlCommand.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub ExecuteUpdateScriptsForNewVersions()
        Try
            Dim maxScriptAmount, currentScriptNumber As Integer

            ' Returns early when nothing is pending; a failed check is thrown here. This call
            ' also fills the cache that GetIsUpdateRequired reads below.
            If GetModulScriptsUpdateRequiredDict().Count = 0 Then
                Return
            End If

            ' This is counted with the same rule as the loop below, so with 3 pending
            ' scripts the progress reads 1/3, 2/3, 3/3.
            maxScriptAmount = ScriptNamesUpdateRequired.Count
            currentScriptNumber = 0

            For Each modul As IUpdate In _updateModules
                For Each script As IUpdateScript In modul.UpdateScripts
                    If GetIsUpdateRequired(modul.ModulName, GetScriptKey(script)) Then
                        currentScriptNumber += 1

                        ExecuteScript(script, currentScriptNumber, maxScriptAmount)
                        ' The version row is written right after its script, so rows and executed
                        ' scripts stay in step within the transaction.
                        SaveInstalledScriptVersion(modul.ModulName, script)
                    End If
                Next
            Next
            ' Dropping the cache makes the next IsUpdateRequired re-read the database.
            _modulScriptUpdateRequiredDict.Clear()
            _modulScriptUpdateRequiredDict = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub ExecuteScript(ByVal script As IUpdateScript, ByVal currentScript As Integer, ByVal maxScripts As Integer)
        Dim scriptContent As List(Of String)
        Dim progressEventArgs As DatabaseUpdateProgressEventArgs = Nothing
        Try
            scriptContent = script.GetScriptContent()
            progressEventArgs = New DatabaseUpdateProgressEventArgs() With {
                .CurrentScriptName = script.ScriptName,
                .CurrentScriptNumber = currentScript,
                .MaxScriptNumber = maxScripts,
                .MaxScriptSteps = scriptContent.Count,
                .CurrentScriptStep = 0,
                .MandantId = script.MandantId
            }
            RaiseEvent ProgressStarted(Me, progressEventArgs)
            For Each curScript As String In scriptContent
                ' Blank entries are not executed but still count as a step, so CurrentScriptStep
                ' always ends at MaxScriptSteps.
                If Not String.IsNullOrWhiteSpace(curScript.Trim()) Then
                    _sqlConnection.ExecuteNonQuery(curScript, Nothing)
                End If
                ' The same arguments object is changed and raised again for every step. A handler
                ' that keeps a reference sees later values.
                progressEventArgs.CurrentScriptStep += 1
                RaiseEvent ProgressChanged(Me, progressEventArgs)
            Next
        Catch ex As Exception
            ' hier muss ein substantieller Fehler aufgetreten sein.
            Throw ex
        Finally
            ' This is raised even when a script fails. Handlers receive Nothing when
            ' GetScriptContent threw before the arguments were built.
            RaiseEvent ProgressCompleted(Me, progressEventArgs)
        End Try
    End Sub

#End Region

    Enum UpdateRequiredEnum
        NoUpdateRequired
        DatabaseUpdateRequired
        ApplicationUpdateRequired
    End Enum

#End Region

#Region "Dictionary helper"

    Private Function GetModulScriptsUpdateRequiredDict() As Dictionary(Of String, List(Of String))
        ' The result is cached per instance until an update clears it.
        If Not _modulScriptUpdateRequiredDict Is Nothing Then
            Return _modulScriptUpdateRequiredDict
        End If

        CreateScriptVersionTableIfNotExists()

        Dim installedScriptsDataTable As DataTable = Nothing

        If installedScriptsDataTable Is Nothing Then
            Dim modulNames As New List(Of String)
            For Each modul As IUpdate In _updateModules
                modulNames.Add("'" & modul.ModulName.Replace("'", "''") & "'")
            Next
            installedScriptsDataTable = LoadInstalledScriptsTable(modulNames)
        End If

        _modulScriptUpdateRequiredDict = New Dictionary(Of String, List(Of String))

        For Each modul As IUpdate In _updateModules
            For Each script As IUpdateScript In modul.UpdateScripts
                Dim installedVersion As Integer = installedScriptsDataTable.GetInstalledVersion(modul.ModulName, script.ScriptName, script.MandantId)

                If script.ScriptVersion > installedVersion Then
                    ' Skript Update muss ausgeführt werden
                    AddToUpdateRequiredDict(modul.ModulName, GetScriptKey(script))
                ElseIf script.ScriptVersion < installedVersion Then
                    ' Datenbankversion ist höher als Moduleversion
                    ' Das lagert zum Beispiel dann aus, wenn man eine hohe Versionsnummer vergibt, den Installer startet, in der Datenabank Seite und dann später
                    ' auf eine niedrigere Verionsnummer wechselt.
                    ' Die Datenbank weiß Dann dass noch nie das Modul in der höheren Version installiert war.
                    _modulScriptUpdateRequiredDict = Nothing
                    Throw New Exception("Datenbankversion ist höher als Modulversion")
                End If
            Next
        Next

        Return _modulScriptUpdateRequiredDict
    End Function

    ''' <summary>
    ''' Each tenant copy of a name is added under its own key, and the
    ''' dictionary count equals the number of modules with pending work.
    ''' </summary>
    Private Sub AddToUpdateRequiredDict(ByVal modulName As String, ByVal scriptName As String)
        Dim scriptList As List(Of String) = Nothing
        If _modulScriptUpdateRequiredDict.ContainsKey(modulName) Then
            scriptList = _modulScriptUpdateRequiredDict(modulName)
        Else
            scriptList = New List(Of String)
            _modulScriptUpdateRequiredDict.Add(modulName, scriptList)
        End If
        scriptList.Add(scriptName)
    End Sub

    Private Function GetIsUpdateRequired(ByVal modulName As String, ByVal scriptName As String) As Boolean
        If Not _modulScriptUpdateRequiredDict.ContainsKey(modulName) Then
            Return False
        End If
        Return _modulScriptUpdateRequiredDict(modulName).Contains(scriptName)
    End Function

    Private Function GetScriptKey(ByVal script As IUpdateScript) As String
        Return script.ScriptName & "|" & script.MandantId.ToString()
    End Function

#End Region

#Region "Ereignisse und Delegaten"

    ''' <summary>
    ''' Wird ausgelöst, wenn der Update anfängt.
    ''' </summary>
    Event ProgressStarted(ByVal sender As Object, ByVal e As DatabaseUpdateProgressEventArgs)

    ''' <summary>
    ''' Wird ausgelöst, wenn Sich ein Update geändert hat.
    ''' </summary>
    Event ProgressChanged(ByVal sender As Object, ByVal e As DatabaseUpdateProgressEventArgs)

    ''' <summary>
    ''' Wird ausgelöst, wenn der Update fertig ist.
    ''' </summary>
    Event ProgressCompleted(ByVal sender As Object, ByVal e As DatabaseUpdateProgressEventArgs)

#End Region

End Class
