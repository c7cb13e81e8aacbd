''' <summary>
''' The ClassicLine format through its wizard's import on a fresh company database whose format tables
''' the format's update module has created; the settings are saved through the settings service first.
''' </summary>
<Collection("Controls")>
Public Class ClassicLineTests
    Implements IDisposable

    ''' <summary>
    ''' Because xUnit builds a fresh instance for each test, each test gets its own company, wizard
    ''' and temp file, and Dispose removes the database and the file.
    ''' </summary>
    Private ReadOnly _company As New TestCompany
    Private ReadOnly _wizard As New Importer.ClassicLine.Logic.ClassicLineWizard
    ''' <summary>
    ''' GetTempFileName already creates an empty file. The tests overwrite it with their own lines,
    ''' and one test expects the import to move it away.
    ''' </summary>
    Private ReadOnly _file As String = IO.Path.GetTempFileName()
    ''' <summary>
    ''' The sample file is copied next to the test assembly; Buchungen.txt is read from the same
    ''' folder.
    ''' </summary>
    Private ReadOnly _sample As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ClassicLine", "Stammdaten.txt")
    ''' <summary>
    ''' Import keeps the last log here, so tests can read a message such as the one on the last
    ''' entry.
    ''' </summary>
    Private _log As List(Of Importer.ClassicLine.Logic.IStammdatenimportProtokoll)
    Private _buchungsLog As List(Of Importer.ClassicLine.Logic.IBuchungsimportProtokoll)

    Public Sub New()
        ' The wizard is bound to the company first. The Updater then runs the wizard's update
        ' module on the company connection, so the format tables exist before any test starts.
        _wizard.Init(_company.Importer, IWizard.DataType.StammdatenRewe)
        ' VB needs Call to use a method of a New expression as a statement.
        Call New Updater(CType(_company.Importer.DBConnection, MsSqlConnection), _wizard.UpdateModule).UpdateDB()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _company.Dispose()
        IO.File.Delete(_file)
    End Sub

    ''' <summary>
    ''' Each change starts from the stored settings and alters only what the test names, so
    ''' everything else stays at its stored values.
    ''' </summary>
    Private Sub SaveSettings(change As Action(Of Importer.ClassicLine.Logic.Settings.ISettings))
        Dim service As New Importer.ClassicLine.Logic.Settings.SettingsService(_company.Importer)
        Dim settings = service.GetSettings()
        change(settings)
        service.Save(settings)
    End Sub

    ''' <summary>The log of the import of the lines as "record type, status, imported id".</summary>
    Private Function Import(ParamArray lines As String()) As String()
        ' WriteAllLines overwrites the file, so each call imports only its own lines.
        IO.File.WriteAllLines(_file, lines)
        _log = Rows(Of Importer.ClassicLine.Logic.IStammdatenimportProtokoll)(_wizard.ImportStammdaten(_file))
        ' A refused line has an empty ImportedID, which leaves a trailing space in its entry, as
        ' in "9 0 ".
        Return _log.Select(Function(e) $"{e.Satzart} {e.Status} {e.ImportedID}").ToArray()
    End Function

    <Fact>
    Public Sub SampleFileIsImportedByTheDefaultSettings()
        ' This confirms that the constructor's UpdateDB left nothing further to update.
        Assert.Equal(Updater.UpdateRequiredEnum.NoUpdateRequired, New Updater(CType(_company.Importer.DBConnection, MsSqlConnection), _wizard.UpdateModule).IsUpdateRequired)

        Dim log = Import(IO.File.ReadAllLines(_sample))

        ' The five known records get status 3, while the unknown record type 9 is logged with
        ' status 0 instead of stopping the import.
        Assert.Equal({"1 3 D900002", "1 3 D900003", "2 3 K900002", "4 3 T9001", "5 3 R2001", "9 0 "}, log)
        Assert.Equal("Unbekannte Satzart '9'.", _log.Last.Message)
        Dim debitor = _company.Importer.KontokorrentService.GetDebitor("D900002")
        Assert.Equal({"Bäckerei Korn, Bremen", "Mühlenweg 3"}, {debitor.Matchcode, _company.Importer.AdresseService.GetAdresse(debitor.AdresseId).LieferStrasse})
        Assert.Equal("Messeprojekt", _company.Importer.KstKtrService.GetKostentraeger("R2001").Bezeichnung)
        ' Under the default settings the imported file stays where it was.
        Assert.True(IO.File.Exists(_file))
    End Sub

    <Fact>
    Public Sub ValuesAreMappedOrDefaultedAndNumbersAreTheFilesOrDrawnFromTheInitial()
        ' This is a folder of the test's own, deleted at the end, for FileHandler 1 to move the
        ' file into.
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        SaveSettings(Sub(s)
                         AddMapping(s.AdresseSettings.Laender, "DE", "D")
                         s.AdresseSettings.DefaultLand = "A"
                         AddMapping(s.DebitorSettings.Gruppen, "10", "HANDEL")
                         s.DebitorSettings.DefaultGruppe = "ENDK"
                         ' With UseClKontoForSage the debtors are expected to keep D200001 and
                         ' D200002, whereas the default run drew D900002 and D900003.
                         s.DebitorSettings.UseClKontoForSage = True
                         ' With SepaMandatMode 2 a mandate is expected whose reference is the
                         ' debtor number and whose type is Firmenlastschrift, as the bank check
                         ' below asserts.
                         s.DebitorSettings.SepaMandatMode = 2
                         ' With InitialPraefix K5* the creditor number is expected to be drawn
                         ' from K5 onwards, giving K500001, where the defaults gave K900002.
                         s.KreditorSettings.InitialPraefix = "K5*"
                         s.DiverseSettings.FileHandler = 1
                         s.DiverseSettings.TargetFolder = folder
                     End Sub)
        ' Overwrite has to be True, because File.Copy throws when the target exists and
        ' GetTempFileName has already created it.
        IO.File.Copy(_sample, _file, True)

        Dim log = Rows(Of Importer.ClassicLine.Logic.IStammdatenimportProtokoll)(_wizard.ImportStammdaten(_file))

        Assert.Equal({"D200001", "D200002", "K500001"}, log.Take(3).Select(Function(e) e.ImportedID))
        Dim konten = _company.Importer.KontokorrentService
        Dim adressen = _company.Importer.AdresseService
        ' The first debtor gets the mapped country D and group HANDEL; the second falls back to
        ' the defaults A and ENDK.
        Assert.Equal({"D HANDEL", "A ENDK"}, {"D200001", "D200002"}.Select(Function(k) $"{adressen.GetAdresse(konten.GetDebitor(k).AdresseId).LieferLand} {konten.GetDebitor(k).GruppeId}"))
        Dim bank = _company.Importer.BankverbindungService.GetBankverbindungList(konten.GetDebitor("D200001").AdresseId).Single()
        Assert.Equal("DE89370400440532013000 D200001 Firmenlastschrift", $"{bank.IBAN} {bank.SepaMandatList.Single().MandatVersion.MandatsNummer} {bank.SepaMandatList.Single().LastschriftTyp}")
        ' FileHandler 1 moves the file into TargetFolder and keeps its name.
        Assert.False(IO.File.Exists(_file))
        Assert.True(IO.File.Exists(IO.Path.Combine(folder, IO.Path.GetFileName(_file))))
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub AnExistingRecordIsUpdatedOnlyWithUpdateIfExists()
        SaveSettings(Sub(s)
                         s.DebitorSettings.UseClKontoForSage = True
                         s.DebitorSettings.UpdateIfExists = True
                         s.AdresseSettings.UpdateIfExists = True
                         s.KstSettings.UseClKontoForSage = True
                     End Sub)
        ' The first run creates both records. Only the debtor and the address have UpdateIfExists
        ' set; the cost centre does not.
        Import("1;D200001;Alt GmbH", "4;T3000;Alt")
        ' An inactive address is updated too.
        Dim adresse = _company.Importer.AdresseService.GetAdresse("D200001")
        adresse.IsAktiv = False
        _company.Importer.AdresseService.Save(adresse)

        Dim log = Import("1;D200001;Neu GmbH", "4;T3000;Neu")

        ' The second run logs status 2 for the debtor and 1 for the cost centre, and only the
        ' debtor takes the new name.
        Assert.Equal({"1 2 D200001", "4 1 T3000"}, log)
        Assert.Equal("Neu GmbH", _company.Importer.KontokorrentService.GetDebitor("D200001").Matchcode)
        Assert.Equal("Alt", _company.Importer.KstKtrService.GetKostenstelle("T3000").Bezeichnung)
    End Sub

    <Fact>
    Public Sub TheDemoLicenceImportsAtMostMaxDatensaetzeRecords()
        ' There are two more lines than the demo limit allows, each with an empty number field so
        ' that the number is drawn.
        Dim lines = Enumerable.Range(1, LicenseInfo.DEMO_MAX_DATENSAETZE + 2).Select(Function(i) $"4;;Kostenstelle {i}").ToArray()

        Dim log = Import(lines)

        Assert.Equal(LicenseInfo.DEMO_MAX_DATENSAETZE, log.Count(Function(e) e.StartsWith("4 3 ")))
        ' The two lines past the limit get status 1 and no id.
        Assert.Equal({"4 1 ", "4 1 "}, log.Skip(LicenseInfo.DEMO_MAX_DATENSAETZE))
        Assert.Null(_company.Importer.KstKtrService.GetKostenstelle("T9011"))
    End Sub

    <Fact>
    Public Sub SavedSettingsComeBackAndChangesMakeThemDirty()
        SaveSettings(Sub(s)
                         s.DebitorSettings.InitialPraefix = "D2*"
                         s.DebitorSettings.SepaMandatMode = 2
                         s.KtrSettings.UseClKontoForSage = True
                         AddMapping(s.AdresseSettings.Sprachen, "DEU", "D")
                     End Sub)
        Dim service As New Importer.ClassicLine.Logic.Settings.SettingsService(_company.Importer)

        Dim settings = service.GetSettings()

        ' CStr turns the number and the Booleans into text so all five values fit one string
        ' array. The language map is queried with lower-case "deu", so the lookup is expected to
        ' ignore case.
        Assert.Equal({"D2*", "2", "True", "False", "D"}, {settings.DebitorSettings.InitialPraefix, CStr(settings.DebitorSettings.SepaMandatMode),
                     CStr(settings.KtrSettings.UseClKontoForSage), CStr(settings.KstSettings.UseClKontoForSage), settings.AdresseSettings.Sprachen.GetMappedValue("deu")})
        Assert.False(service.IsDirty(settings))
        ' Adding one mapping to a section the test never touched is enough to make the settings
        ' differ from the stored ones.
        AddMapping(settings.BuchungSettings.Mahnstufen, "1", "1")
        Assert.True(service.IsDirty(settings))
    End Sub

    ''' <summary>The postings of the lines in the session "Import März" as "kind, status, Tan" of the log.</summary>
    Private Function ImportBuchungen(ParamArray lines As String()) As String()
        IO.File.WriteAllLines(_file, lines)
        Dim demoAsked As Boolean
        ' The flag is local to this call, so each call checks only its own import, even though
        ' handlers pile up on the shared wizard.
        AddHandler _wizard.ShowDemoInfoForm, Sub(sender, e) demoAsked = True
        ' The session gets the name "Import März", and the test below finds it by that name in
        ' KHKBuchungssitzungen.
        _buchungsLog = Rows(Of Importer.ClassicLine.Logic.IBuchungsimportProtokoll)(_wizard.ImportBuchungen(_file, "Import März", 2026003, #2026-03-31#, 1, False))
        ' The demo dialog event must have fired during the import.
        Assert.True(demoAsked)
        Return _buchungsLog.Select(Function(e) $"{e.Buchungsart} {e.Status} {e.Tan}").ToArray()
    End Function

    <Fact>
    Public Sub SamplePostingsLandInANewSessionWithTheirTans()
        SaveSettings(Sub(s)
                         s.BuchungSettings.UseClKontoForSage = True
                         s.BuchungSettings.InkassoBankeinzugDeb = "LS"
                     End Sub)

        Dim log = ImportBuchungen(IO.File.ReadAllLines(IO.Path.Combine(IO.Path.GetDirectoryName(_sample), "Buchungen.txt")))

        ' The six postings get Tans 3 to 8 in file order. The last line, with the unknown debtor
        ' D999999, gets status 0 and Tan 0.
        Assert.Equal({"1 1 3", "2 1 4", "5 1 5", "6 1 6", "3 1 7", "4 1 8", "1 0 0"}, log)
        Assert.Contains("D999999", _buchungsLog.Last.Message)
        Dim buchungen = _company.Importer.BuchungenService.GetBuchungList({3, 4, 5, 6, 7, 8}).ToList
        Assert.Equal({"AR", "ER", "ZE", "ZA", "SB", "SB"}, buchungen.Select(Function(b) b.CurrentBuchungsart.Code))
        ' All six postings land in one session, the one with id 2.
        Assert.Equal({2}, buchungen.Select(Function(b) b.SitzungID).Distinct)
        Using command = _company.Connection.CreateCommand()
            command.CommandText = "SELECT Bezeichnung FROM KHKBuchungssitzungen WHERE Mandant = 1 AND SitzungID = 2"
            Assert.Equal("Import März", command.ExecuteScalar())
        End Using
        Assert.Equal({19D, 38D}, {buchungen(0).Steuerbetrag, buchungen(1).Steuerbetrag})
        ' The first posting's open item carries LS as its collection kind, taken from
        ' InkassoBankeinzugDeb.
        Assert.Equal("T2100 100 LS 1", $"{buchungen(0).Kostenbuchungen.Single.Kostenstelle} {buchungen(0).Kostenbuchungen.Single.Buchungsbetrag:0} {buchungen(0).OpAnlagen.Single.Inkassoart.InkassoartId} {buchungen(0).OpAnlagen.Single.Mahnstufe}")
        Assert.Equal("RE-1001", buchungen(2).OpAusgleiche.Single.OpNummer)
        Assert.Equal("T1100 R1100 50", $"{buchungen(4).Kostenbuchungen.Single.Kostenstelle} {buchungen(4).Kostenbuchungen.Single.Kostentraeger} {buchungen(4).Kostenbuchungen.Single.BuchungsbetragEW:0}")
    End Sub

    <Fact>
    Public Sub DebtorsAreTheOneTimeAccountOrTheClearingAccountWithoutUseClKontoForSage()
        SaveSettings(Sub(s)
                         ' Without UseClKontoForSage, debtor D100001 is booked as an SB posting on
                         ' the clearing account 1400. D555, mapped as a one-time debtor, stays an
                         ' AR posting on D900001.
                         s.BuchungSettings.DebitorVerrechnungskonto = "1400"
                         AddMapping(s.BuchungSettings.Einmaldebitoren, "D555", "D900001")
                         ' The expected posting texts start with the voucher number, A-1 from the
                         ' line and CL for the empty one, followed by the line's text.
                         s.BuchungSettings.StandardBelegnummer = "CL"
                         s.BuchungSettings.Verwendungszweck = 1
                         ' The first line's cost centre T2100 is expected to be replaced by the
                         ' collective T1000; the second line has none and gets none.
                         s.BuchungSettings.UseSammelkostenstelle = True
                         s.BuchungSettings.SammelKstKonto = "T1000"
                     End Sub)

        Dim log = ImportBuchungen("1;A-1;10.03.2026;D100001;8400;Beratung;119,00;EUR;1;T2100", "1;;11.03.2026;D555;8400;Barverkauf;59,50")

        Assert.Equal({"1 1 3", "1 1 4"}, log)
        Dim buchungen = _company.Importer.BuchungenService.GetBuchungList({3, 4}).ToList
        Assert.Equal({"SB 1400 A-1 Beratung T1000", "AR D900001 CL Barverkauf "},
                     buchungen.Select(Function(b) $"{b.CurrentBuchungsart.Code} {b.KtoSoll} {b.Buchungstext} {b.Kostenbuchungen.SingleOrDefault?.Kostenstelle}"))
    End Sub

End Class
