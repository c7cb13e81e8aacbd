''' <summary>
''' Der Datenbank-Update (Updater, BaseEmbeddedDBUpdate/Script, DBUpdater und der Assistent, der ihn
''' ruft) auf einer temporären Datenbank des SQL-Server-Stand-ins. Die Testmodule lesen die Skripte aus
''' tests/UpdaterScripts.
''' </summary>
<Collection("Controls")>
Public Class UpdaterTests
    Implements IDisposable

    ''' <summary>
    ''' GetTempFileName creates an empty file, which the connection then uses as a new database.
    ''' Dispose deletes it.
    ''' </summary>
    Private ReadOnly _file As String = IO.Path.GetTempFileName()
    Private ReadOnly _dbConnection As New SqlServerConnection("Data Source=" & _file)
    Private ReadOnly _connection As MsSqlConnection

    Public Sub New()
        ' The connection is opened before MsSqlConnection wraps it.
        _dbConnection.Open()
        _connection = New MsSqlConnection(_dbConnection)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The connection is closed before the file is deleted, so the file is no longer in use.
        _dbConnection.Dispose()
        IO.File.Delete(_file)
    End Sub

    <Fact>
    Public Sub UpdateDB_fuehrt_ausstehende_Skripte_aus_und_vermerkt_sie()
        ' Mandants 1 and 2 give three scripts: Gut_001 once and Gut_002 once per mandant.
        Dim updater As New Updater(_connection, New GutModul(New List(Of Short) From {1, 2}))
        Dim completed As New List(Of String)
        AddHandler updater.ProgressCompleted, Sub(s, e) completed.Add($"{e.CurrentScriptNumber}/{e.MaxScriptNumber} {e.CurrentScriptStep}/{e.MaxScriptSteps}")

        Assert.Equal(Updater.UpdateRequiredEnum.DatabaseUpdateRequired, updater.IsUpdateRequired)
        updater.UpdateDB()

        ' Gut_001 endet mit GO und hat daher zwei Schritte.
        Assert.Equal({"1/3 2/2", "2/3 1/1", "3/3 1/1"}, completed)
        ' Gut_001 is recorded under mandant 0 and Gut_002 once for each mandant. The Substring
        ' cuts off the resource prefix before "Gut_".
        Assert.Equal({"Gut_001_Tabelle.sql 1000002 0", "Gut_002_Mandant.sql 1000001 1", "Gut_002_Mandant.sql 1000001 2"},
                     Rows("SELECT Script, ScriptVersion, Mandant FROM TORVITECScriptVersion WHERE Modul = 'Gut' ORDER BY Mandant").Select(Function(r) r.Substring(r.IndexOf("Gut_"))))
        Assert.Equal({"1 Mandant 1", "2 Mandant 2"}, Rows("SELECT Mandant, Name FROM UpdaterTest ORDER BY Mandant"))
        Assert.Equal(Updater.UpdateRequiredEnum.NoUpdateRequired, updater.IsUpdateRequired)
        ' Adding mandant 3 leaves only its copy of Gut_002 pending, because the shared script and
        ' the copies for mandants 1 and 2 are already recorded.
        Assert.Equal({"Gut_002_Mandant.sql (Mandant: 3)"}, New Updater(_connection, New GutModul(New List(Of Short) From {1, 2, 3})).ScriptNamesUpdateRequired.Select(Function(n) n.Substring(n.IndexOf("Gut_"))))
    End Sub

    <Fact>
    Public Sub UpdateDB_setzt_bei_einem_fehlerhaften_Skript_alles_zurueck()
        ' The Gut module comes first and succeeds on its own. The asserts below show that its work
        ' is rolled back as well when the Fehler module fails.
        Dim updater As New Updater(_connection, New List(Of IUpdate) From {New GutModul(New List(Of Short) From {1}), New FehlerModul()})
        Assert.Equal(Updater.UpdateRequiredEnum.DatabaseUpdateRequired, updater.IsUpdateRequired)

        Assert.Throws(Of Exception)(Sub() updater.UpdateDB())

        Assert.Empty(Rows("SELECT Script FROM TORVITECScriptVersion"))
        ' Neither test table is left, so table creation is rolled back too.
        Assert.Empty(Rows("SELECT name FROM sqlite_master WHERE name IN ('UpdaterTest', 'UpdaterFehler')"))
        Assert.Equal(Updater.UpdateRequiredEnum.DatabaseUpdateRequired, New Updater(_connection, New GutModul(New List(Of Short) From {1})).IsUpdateRequired)
    End Sub

    <Fact>
    Public Sub Neuere_Datenbankversion_verlangt_ein_Programmupdate()
        Dim modul As New GutModul(New List(Of Short) From {1})
        Call New Updater(_connection, modul).UpdateDB()
        ' The recorded version is raised above what the module ships, so the database counts as
        ' newer than the program.
        _connection.ExecuteNonQuery("UPDATE TORVITECScriptVersion SET ScriptVersion = ScriptVersion + 1 WHERE Mandant = 1", Nothing)

        Dim updater As New Updater(_connection, modul)
        Assert.Equal(Updater.UpdateRequiredEnum.ApplicationUpdateRequired, updater.IsUpdateRequired)
        ' Auch beim zweiten Lesen, wie der Assistent nach dem Update-Versuch liest.
        Assert.Equal(Updater.UpdateRequiredEnum.ApplicationUpdateRequired, updater.IsUpdateRequired)
    End Sub

    <Fact>
    Public Sub DBUpdater_gibt_nach_einem_fehlerhaften_letzten_Skript_False()
        Using watch As New GuiControlsTests.DialogWatch("btnStartUpdate")
            ' With the Fehler module as the last and only script, the watch sees the wait dialog
            ' and then a message box, and UpdateDB returns False.
            Assert.False(New TORVITEC.Core.Updater.GUI.DBUpdater(_connection, New List(Of IUpdate) From {New FehlerModul()}, "Update").UpdateDB())
            Assert.Equal({"WaitDialog", "MessageBoxForm"}, watch.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub Assistent_laesst_ein_Format_mit_neuerer_Datenbank_mit_Warnung_weg()
        Using company As New TestCompany(), controller As New Importer.GUI.FormController()
            Dim connection = CType(company.Importer.DBConnection, MsSqlConnection)
            Call New Updater(connection, New List(Of IUpdate) From {New Importer.ClassicLine.Logic.ClassicLineWizard().UpdateModule, New Importer.Datev.Logic.DatevWizard().UpdateModule}).UpdateDB()
            ' Only the Datev module's recorded version is raised.
            connection.ExecuteNonQuery("UPDATE TORVITECScriptVersion SET ScriptVersion = ScriptVersion + 1 WHERE Modul = @Modul", New List(Of SqlClient.SqlParameter) From {connection.CreateDataParameter("@Modul", "Datev")})
            controller.Create(company.Importer)
            Dim formats As String() = Nothing
            Dim ok As (String, Action(Of Form)) = ("MessageBoxForm", Sub(message) message.DialogResult = DialogResult.OK)

            Dim shown = Operate(AddressOf controller.OpenStammdatenimportRewe, ok, ok,
                               ("WizardForm", Sub(wizard)
                                                     formats = List(wizard, "cboFormat").Items.Cast(Of String)().ToArray()
                                                     wizard.Close()
                                                 End Sub))

            ' The wizard offers only the format whose database version the program still covers.
            Assert.Equal({"ClassicLine"}, formats)
            Assert.EndsWith("Datev", shown(1).TrimEnd())
        End Using
    End Sub

    <Fact>
    Public Sub ScriptNamesUpdateRequired_nennt_Mandantenkopien_mit_Mandant()
        Dim modul As New GutModul(New List(Of Short) From {1, 2})
        ' Distinct leaves each script name once. The first name is expected without a mandant
        ' suffix and the second once per mandant.
        Dim names As String() = modul.UpdateScripts.Select(Function(s) s.ScriptName).Distinct().ToArray()

        Assert.Equal({names(0), names(1) & " (Mandant: 1)", names(1) & " (Mandant: 2)"}, New Updater(_connection, modul).ScriptNamesUpdateRequired)
    End Sub

    Private Function Rows(sql As String) As IEnumerable(Of String)
        ' Each row's fields are joined with spaces. For example, Mandant 1 with Name "Mandant 1"
        ' gives "1 Mandant 1". ToList reads the rows at once.
        Return _connection.GetDataTable(sql, Nothing).Rows.Cast(Of DataRow)().Select(Function(r) String.Join(" ", r.ItemArray)).ToList()
    End Function

    ''' <summary>Ein Testmodul mit den eingebetteten Skripten, deren Name mit ModulName &amp; "_" beginnt.</summary>
    Private MustInherit Class TestModul
        Inherits BaseEmbeddedDBUpdate

        Protected Sub New(mandantIds As List(Of Short))
            ' The test assembly is passed, so the scripts come from the resources embedded in it.
            MyBase.New(GetType(TestModul).Assembly, mandantIds)
        End Sub

        ''' <summary>
        ''' Every script of these modules is built as a TestSkript for the given mandant.
        ''' </summary>
        Protected Overrides Function CreateNewEmbeddedUpdateScript(scriptName As String, ByRef assembly As Reflection.Assembly, mandant As Short) As BaseEmbeddedDBUpdateScript
            Return New TestSkript(scriptName, assembly, mandant)
        End Function

        Protected Overrides Function GetEmbeddededRessources(ByRef assembly As Reflection.Assembly) As String()
            ' For "Gut" the filter is ".Gut_", so a module picks up only the resources with its
            ' own name and never another module's scripts.
            Dim prefix As String = "." & ModulName & "_"
            Return MyBase.GetEmbeddededRessources(assembly).Where(Function(name) name.Contains(prefix)).ToArray()
        End Function
    End Class

    Private Class GutModul
        Inherits TestModul

        Public Sub New(mandantIds As List(Of Short))
            MyBase.New(mandantIds)
        End Sub

        Public Overrides ReadOnly Property ModulName As String
            Get
                Return "Gut"
            End Get
        End Property
    End Class

    Private Class FehlerModul
        Inherits TestModul

        Public Sub New()
            ' No mandant list is passed.
            MyBase.New(Nothing)
        End Sub

        Public Overrides ReadOnly Property ModulName As String
            Get
                Return "Fehler"
            End Get
        End Property
    End Class

    Private Class TestSkript
        Inherits BaseEmbeddedDBUpdateScript

        ''' <summary>
        ''' Only forwards its arguments to the base script.
        ''' </summary>
        Public Sub New(scriptName As String, ByRef assembly As Reflection.Assembly, mandant As Short)
            MyBase.New(scriptName, assembly, mandant)
        End Sub
    End Class

End Class
