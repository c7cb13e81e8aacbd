''' <summary>
''' The program as the host starts it: FormController created on the importer of a fresh company
''' database (whose format tables are made beforehand), its commands, and what the user does in the
''' windows they open; the host's part is the handler of the controller's events.
''' </summary>
<Collection("Controls")>
Public Class GuiTests
    Implements IDisposable

    Private ReadOnly _company As New TestCompany()
    ''' <summary>
    ''' A fresh folder under the temp path for each test's input and export files; Dispose deletes
    ''' it with everything in it.
    ''' </summary>
    Private ReadOnly _folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' The Handles clauses of the two event handlers below bind to this field, so the controller is
    ''' the only source of entries in _heard.
    ''' </summary>
    Private WithEvents _controller As New Importer.GUI.FormController()
    ''' <summary>
    ''' Holds what the host was told, in order. Tests compare it whole, so an extra or missing event
    ''' fails them.
    ''' </summary>
    Private ReadOnly _heard As New List(Of String)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own company database,
    ''' folder and controller.
    ''' </summary>
    Public Sub New()
        ' Updater takes an MsSqlConnection, so the importer's connection is cast to it. The update
        ' runs before Create, so the controller starts on a database whose format scripts are
        ' already applied.
        Call New Updater(CType(_company.Importer.DBConnection, MsSqlConnection), New List(Of IUpdate) From {New Importer.ClassicLine.Logic.ClassicLineWizard().UpdateModule, New Importer.Datev.Logic.DatevWizard().UpdateModule}).UpdateDB()
        _controller.Create(_company.Importer)
    End Sub

    ''' <summary>
    ''' The controller goes first because it was created on the company's importer. The company goes
    ''' next, then the folder is deleted recursively.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _controller.Dispose()
        _company.Dispose()
        IO.Directory.Delete(_folder, True)
    End Sub

    ''' <summary>
    ''' Formats a command as "Command ID", for example "OpenDebitor D900002", so the assertions can
    ''' compare plain strings.
    ''' </summary>
    Private Sub Controller_ExecuteCommand(sender As Object, e As ExecuteCommandArgs) Handles _controller.ExecuteCommand
        _heard.Add($"{e.Command} {e.ID}")
    End Sub

    Private Sub Controller_ImportCompleted(sender As Object, e As EventArgs) Handles _controller.ImportCompleted
        _heard.Add("ImportCompleted")
    End Sub

    ''' <summary>A file of the lines in the test's folder.</summary>
    Private Function NewFile(name As String, ParamArray lines As String()) As String
        Dim file As String = IO.Path.Combine(_folder, name)
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ''' <summary>In the wizard: picks the format and the file and clicks Import.</summary>
    Private Shared Function Import(format As String, file As String) As (String, Action(Of Form))
        ' Returns a handler for the next WizardForm instead of acting at once, so a test can put
        ' it in the sequence it passes to Operate.
        Return ("WizardForm", Sub(wizard)
                                  List(wizard, "cboFormat").SelectedItem = format
                                  Enter(wizard, "txtFile", file)
                                  Click(wizard, "btnImport")
                              End Sub)
    End Function

    Private Shared ReadOnly DemoOk As (String, Action(Of Form)) = ("InfoForm", Sub(demo) Click(demo, "btnClose"))

    Private Shared Function LogWindow() As Form
        ' Single throws unless exactly one log window is open, so each call also checks that the
        ' log is still open.
        Return Application.OpenForms.Cast(Of Form)().Single(Function(window) window.GetType().Name = "ProtokollForm")
    End Function

    <Fact>
    Public Sub TheImportsLogStaysInFrontUntilItIsClosedAndPassesItsCommandsToTheHost()
        Dim formats As String() = Nothing

        ' The first handler only reads the format list. The import then runs with a two-line
        ' customer file and the info window is confirmed.
        Operate(AddressOf _controller.OpenStammdatenimportRewe,
                ("WizardForm", Sub(wizard) formats = List(wizard, "cboFormat").Items.Cast(Of String)().ToArray()),
                Import("ClassicLine", NewFile("Kunden.txt", "1;;Neumann KG", "9;X")), DemoOk)

        ' The formats are sorted before comparing, so the order the wizard lists them in does not
        ' matter.
        Assert.Equal({"ClassicLine", "Datev"}, formats.OrderBy(Function(format) format))
        ' Nothing has reached the host yet although the import has run, because the log window is
        ' still open.
        Assert.Empty(_heard)
        ' Operate returns the windows that appeared. It is empty here because the posting import
        ' does not open while the log is in front.
        Assert.Empty(Operate(AddressOf _controller.OpenBuchungsimport))
        DoubleClickRow(LogWindow(), 1)
        DoubleClickRow(LogWindow(), 0)
        ' ImportCompleted is raised only once the log is closed. That is why it comes last in the
        ' expected list.
        Click(LogWindow(), "btnClose")
        Assert.Equal({"OpenDebitor D900002", "ImportCompleted"}, _heard)
    End Sub

    <Fact>
    Public Sub ADataTypeThatNoFormatSupportsGetsTheWizardsMessageAndCompletesAtOnce()
        ' Operate returns a message box as its text instead of its type name. That is why windows
        ' holds the message alone.
        Dim windows = Operate(AddressOf _controller.OpenStammdatenimportWawi, ("MessageBoxForm", Sub(message) message.DialogResult = DialogResult.OK))

        ' No WizardForm is in the list, so the wizard never opened for this data type.
        Assert.Equal({"Es sind keine Import-Formate installiert."}, windows)
        Assert.Equal({"ImportCompleted"}, _heard)
    End Sub

    <Fact>
    Public Sub ThePostingWizardProposesTheSessionFromTheFileRequiresOneAndPassesItsValuesToTheImport()
        Dim file = NewFile("Maerz.txt", "4;SH-1;31.03.2026;1200;1000;Bareinzahlung;200,00;EUR")
        Dim extension As Importer.GUI.Controls.BuchungExtension = Nothing

        Dim windows = Operate(AddressOf _controller.OpenBuchungsimport,
                              ("WizardForm", Sub(wizard)
                                                 ' Only the ClassicLine format is offered for posting
                                                 ' data.
                                                 Assert.Equal({"ClassicLine"}, List(wizard, "cboFormat").Items.Cast(Of String)())
                                                 extension = Find(Of Importer.GUI.Controls.BuchungExtension)(wizard, "ctrBuchungExt")
                                                 ' Before any file is entered, the extension already
                                                 ' shows period 2026003 and circle 1.
                                                 Assert.Equal({2026003, 1}, {extension.SelectedBuchungsperiode, CInt(extension.SelectedBuchungskreis)})
                                                 Enter(wizard, "txtFile", IO.Path.Combine(_folder, "April.txt"))
                                                 Click(wizard, "btnImport")
                                             End Sub),
                              ("MessageBoxForm", Sub(message) message.DialogResult = DialogResult.OK),
                              ("WizardForm", Sub(wizard)
                                                 ' Entering the file proposes its name without the
                                                 ' extension, "Maerz", as the session.
                                                 Enter(wizard, "txtFile", file)
                                                 Assert.Equal("Maerz", extension.Sitzung)
                                                 extension.Sitzung = "Import März"
                                                 Enter(wizard, "txtFile", file)
                                                 Click(wizard, "btnImport")
                                             End Sub), DemoOk)

        Assert.Equal("Bitte geben Sie einen Sitzungsnamen an.", windows(1))
        ' The import created session 2 in period 2026003 and journal 1 and stored the user's name
        ' for it.
        Assert.Equal("Import März", _company.Scalar("SELECT Bezeichnung FROM KHKBuchungssitzungen WHERE SitzungID = 2 AND Periode = 2026003 AND Journal = 1"))
    End Sub

    <Theory, InlineData("ClassicLine"), InlineData("Datev")>
    Public Sub TheSettingsRefuseAWrongPrefixSaveOnlyChangesAndAskBeforeClosingWithChanges(format As String)
        Dim refused As String = Nothing, savedAfterOk As Object = Nothing
        ' Each format keeps its settings in its own table, named after the format.
        Dim table As String = $"TORVITEC{format}Einstellungen"

        Dim windows = Operate(AddressOf _controller.OpenStammdatenimportRewe,
                              ("WizardForm", Sub(wizard)
                                                 List(wizard, "cboFormat").SelectedItem = format
                                                 Click(wizard, "btnSettings")
                                             End Sub),
                              ("SettingsForm", Sub(settings)
                                                   refused = Enter(settings, "txtDebInitialPraefix", "K1")
                                                   Click(settings, "btnOk")
                                               End Sub),
                              ("WizardForm", Sub(wizard)
                                                 savedAfterOk = _company.Scalar($"SELECT COUNT(*) FROM {table}")
                                                 Click(wizard, "btnSettings")
                                             End Sub),
                              ("SettingsForm", Sub(settings)
                                                   Assert.Equal(String.Empty, Enter(settings, "txtDebInitialPraefix", "D2"))
                                                   ' Closing with an unsaved change asks a question.
                                                   ' Cancel keeps the settings window open, which is
                                                   ' why a SettingsForm handler follows. Yes on the
                                                   ' second close saves.
                                                   settings.Close()
                                               End Sub),
                              ("MessageBoxForm", Sub(question) question.DialogResult = DialogResult.Cancel),
                              ("SettingsForm", Sub(settings) settings.Close()),
                              ("MessageBoxForm", Sub(question) question.DialogResult = DialogResult.Yes),
                              ("WizardForm", Sub(wizard) Click(wizard, "btnCancel")))

        Assert.Equal("Das Initial-Präfix muss mit dem Debitoren-Preset 'D' beginnen.", refused)
        Assert.Equal(0L, savedAfterOk)
        ' The two questions appear by their text. The settings window is shown twice before it
        ' closes.
        Assert.Equal({"WizardForm", "SettingsForm", "WizardForm", "SettingsForm", "Möchten Sie die Änderungen speichern?", "SettingsForm", "Möchten Sie die Änderungen speichern?", "WizardForm"}, windows)
        ' The accepted "D2" is stored with a trailing asterisk.
        Assert.Equal("D2*", _company.Scalar($"SELECT Wert FROM {table} WHERE Bereich = 'DebitorSettings' AND Name = 'InitialPraefix'"))
        Assert.Equal({"ImportCompleted"}, _heard)
    End Sub

    <Fact>
    Public Sub TheHelpButtonShowsTheBaseModuleAndEachFormatWithItsVersion()
        Dim shown As String() = Nothing

        Operate(AddressOf _controller.OpenStammdatenimportRewe,
                ("WizardForm", Sub(wizard)
                                   ' The help button is found by its "?" text instead of by name.
                                   wizard.Controls.OfType(Of Button)().Single(Function(button) button.Text = "?").PerformClick()
                                   Click(wizard, "btnCancel")
                               End Sub),
                ("InfoForm", Sub(info)
                                 ' Each row of the version grid becomes "first column second
                                 ' column", for example "name vVersion".
                                 shown = DirectCast(Find(Of DevExpress.XtraGrid.GridControl)(info, "grdVersionInfo").DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(row) $"{row(0)} {row(1)}").ToArray()
                                 Click(info, "btnClose")
                             End Sub))

        Dim formats As IWizard() = {New Importer.ClassicLine.Logic.ClassicLineWizard(), New Importer.Datev.Logic.DatevWizard()}
        ' The first row is the base module with the version of the importer's assembly.
        Assert.Equal($"TORVITEC Importer Plus+ - Basismodul v{GetType(SageImporter).Assembly.GetName().Version}", shown(0))
        ' Each format's row uses the product attribute of its assembly, or the format's Name when
        ' the assembly has none, plus that assembly's version. The rows are compared regardless of
        ' order.
        Assert.Equal(formats.Select(Function(format) $"{If(format.GetType().Assembly.GetCustomAttributes(GetType(Reflection.AssemblyProductAttribute), False).Cast(Of Reflection.AssemblyProductAttribute)().SingleOrDefault()?.Product, format.Name)} v{format.GetType().Assembly.GetName().Version}").OrderBy(Function(row) row),
                     shown.Skip(1).OrderBy(Function(row) row))
    End Sub

    <Fact>
    Public Sub ClosingTheDemoDialogWithoutOkStopsTheImportAndTheWizardStaysOpen()
        Dim description As String = Nothing

        Operate(AddressOf _controller.OpenStammdatenimportRewe,
                Import("ClassicLine", NewFile("Kunden.txt", "1;;Neumann KG")),
                ("InfoForm", Sub(demo)
                                 ' The description is read before Close. Close is used instead of
                                 ' btnClose, so the dialog does not end with OK.
                                 description = Find(Of Control)(demo, "lblDescription").Text
                                 demo.Close()
                             End Sub),
                ("WizardForm", Sub(wizard) Click(wizard, "btnCancel")))

        Assert.Contains($"ClassicLine-Format des TORVITEC Importer Plus+ in vollem Funktionsumfang mit bis zu {LicenseInfo.DEMO_MAX_DATENSAETZE} Datensätzen", description)
        ' The customer from the file was not written, so the import stopped at the demo dialog.
        ' The wizard stayed open for the Cancel in the last handler.
        Assert.Equal(0L, _company.Scalar("SELECT COUNT(*) FROM KHKKontokorrent WHERE Matchcode LIKE 'Neumann%'"))
        Assert.Equal({"ImportCompleted"}, _heard)
    End Sub

    <Fact>
    Public Sub ThePostingLogCountsItsRowsTotalsTheCurrencyPassesItsCommandsAndSavesAsXlsx()
        ' One file line is in EUR and the other in lower-case "usd".
        Operate(AddressOf _controller.OpenBuchungsimport,
                Import("ClassicLine", NewFile("Kasse.txt", "4;SH-1;31.03.2026;1200;1000;Bareinzahlung;200,00;EUR", "4;SH-2;31.03.2026;1200;1000;Einzahlung;100,00;usd")), DemoOk)
        Dim totals As New List(Of String)
        ' The handler is attached after the log opened, so it sees every later summary pass. Only
        ' the Finalize step carries the total, and it is recorded as "FieldName Tag: value".
        AddHandler DirectCast(Find(Of DevExpress.XtraGrid.GridControl)(LogWindow(), "grdImportprotokoll").MainView, DevExpress.XtraGrid.Views.Grid.GridView).CustomSummaryCalculate,
            Sub(sender, e)
                Dim item = DirectCast(e.Item, DevExpress.XtraGrid.GridSummaryItem)
                If e.SummaryProcess = DevExpress.Data.CustomSummaryProcess.Finalize Then totals.Add($"{item.FieldName} {item.Tag}: {e.TotalValue}")
            End Sub
        Dim export As String = IO.Path.Combine(_folder, "Protokoll.xlsx"), shown As String = Nothing

        Operate(Sub() Click(LogWindow(), "btnExport"), ("DialogForm", Sub(dialog) shown = AnswerFileDialog(dialog, export)))
        DoubleClickRow(LogWindow(), 1)
        DoubleClickRow(LogWindow(), 0)
        Click(LogWindow(), "btnClose")

        ' Both lines count under Buchungsart 4, and one line each has Status 0 and Status 1. The
        ' totals are sorted ordinally so their order does not depend on culture.
        Assert.Equal({"Buchungsart 1: 0", "Buchungsart 2: 0", "Buchungsart 3: 0", "Buchungsart 4: 2", "Buchungsart 5: 0", "Buchungsart 6: 0", "Status 0: 1", "Status 1: 1", "Wkz : 🍏&🍐"}, totals.OrderBy(Function(total) total, StringComparer.Ordinal))
        Assert.Equal("1, Excel-Arbeitsmappe (*.xlsx), CL-Buchungsimport.xlsx", shown)
        Using workbook As New ClosedXML.Excel.XLWorkbook(export)
            ' The first column holds the header and then the row numbers of the two file lines.
            Assert.Equal({"Zeilen-Nr.", "1", "2"}, workbook.Worksheet(1).Column(1).CellsUsed().Select(Function(cell) cell.GetString()))
        End Using
        ' Only one of the two rows passes a command. Its ID 3 is the Tan that the first posting
        ' saved on a fresh company gets, as in ReweTests.
        Assert.Equal({"OpenBuchungserfassung 3", "ImportCompleted"}, _heard)
    End Sub

    <Fact>
    Public Sub TheWizardRestoresTheLastFormatFolderAndFilterIndexNextTime()
        ' The file is empty. Only its folder and the chosen filter are meant to be remembered.
        Dim file = NewFile("Kunden.txt")
        Dim chosen As String = Nothing, preselected As String = Nothing, fileField As String = Nothing, shown As String() = {Nothing, Nothing}
        ' The browse button is not named. It is the one button inside the txtValue child of the
        ' file field.
        Dim fileButton = Function(wizard As Form) Find(Of Control)(Find(Of Control)(wizard, "txtFile"), "txtValue").Controls.OfType(Of Button)().Single()

        Operate(AddressOf _controller.OpenStammdatenimportRewe,
                ("WizardForm", Sub(wizard)
                                   ' The format not currently shown is picked, so the value
                                   ' restored later can only come from this run.
                                   chosen = If(List(wizard, "cboFormat").Text = "Datev", "ClassicLine", "Datev")
                                   List(wizard, "cboFormat").SelectedItem = chosen
                                   fileButton(wizard).PerformClick()
                                   Click(wizard, "btnImport")
                               End Sub),
                ("DialogForm", Sub(dialog) shown(0) = AnswerFileDialog(dialog, file, 2)), DemoOk)
        Click(LogWindow(), "btnClose")
        ' A second controller on a new importer for the same user reads that user's saved
        ' preferences, as a later start would.
        Using nextStart As New Importer.GUI.FormController()
            nextStart.Create(_company.NewImporter(_company.User))
            Operate(AddressOf nextStart.OpenStammdatenimportRewe,
                    ("WizardForm", Sub(wizard)
                                       preselected = List(wizard, "cboFormat").Text
                                       fileButton(wizard).PerformClick()
                                       fileField = Find(Of Control)(wizard, "txtFile").Text
                                       Click(wizard, "btnCancel")
                                   End Sub),
                    ("DialogForm", Sub(dialog) shown(1) = AnswerFileDialog(dialog, "Kunden.txt")))
        End Using

        Assert.Equal(chosen, preselected)
        ' The first dialog opened with index 1 and the second with the stored index 2. No file
        ' name was proposed in either.
        Assert.Equal({$"1, {chosen}-Dateien (*.txt;*.csv), ", "2, Alle Dateien (*.*), "}, shown)
        Assert.Equal(file, fileField)
    End Sub

End Class
