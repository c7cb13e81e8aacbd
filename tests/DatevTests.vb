''' <summary>
''' The Datev format through its wizard's import on a fresh company database whose format table the
''' format's update module has created; the settings are saved through the settings service first.
''' </summary>
<Collection("Controls")>
Public Class DatevTests
    Implements IDisposable

    Private ReadOnly _company As New TestCompany
    Private ReadOnly _wizard As New Importer.Datev.Logic.DatevWizard
    Private ReadOnly _file As String = IO.Path.GetTempFileName()
    Private _log As List(Of Importer.Datev.Logic.IStammdatenimportProtokoll)

    Public Sub New()
        _wizard.Init(_company.Importer, IWizard.DataType.StammdatenRewe)
        Call New Updater(CType(_company.Importer.DBConnection, MsSqlConnection), _wizard.UpdateModule).UpdateDB()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _company.Dispose()
        IO.File.Delete(_file)
    End Sub

    Private Sub SaveSettings(change As Action(Of Importer.Datev.Logic.Settings.ISettings))
        Dim service As New Importer.Datev.Logic.Settings.SettingsService(_company.Importer)
        Dim settings = service.GetSettings()
        change(settings)
        service.Save(settings)
    End Sub

    ''' <summary>The log of the import of the lines as "status account name"; the demo dialog must have been asked.</summary>
    Private Function Import(ParamArray lines As String()) As String()
        IO.File.WriteAllLines(_file, lines)
        Dim demoAsked As Boolean
        ' Each call adds another handler to the same wizard, and demoAsked is local, so only this
        ' call's import sets it.
        AddHandler _wizard.ShowDemoInfoForm, Sub(sender, e) demoAsked = True
        _log = Rows(Of Importer.Datev.Logic.IStammdatenimportProtokoll)(_wizard.ImportStammdaten(_file))
        Assert.True(demoAsked)
        ' A refused line with no name leaves a trailing space, as in "0 20000 ".
        Return _log.Select(Function(e) $"{e.Status} {e.Kontonummer} {e.Bezeichnung}").ToArray()
    End Function

    <Fact>
    Public Sub SampleFileLandsByTheSettings()
        SaveSettings(Sub(s)
                         ' NameNatPersonMode 1 is expected to build a person's name as first name
                         ' then surname, "Anna Weber". The second test, without it, expects "Neu,
                         ' Eva".
                         s.AdresseSettings.NameNatPersonMode = 1
                         AddMapping(s.AdresseSettings.Laender, "DE", "D")
                         s.AdresseSettings.DefaultLand = "A"
                         AddMapping(s.AdresseSettings.Zahlungskonditionen, "14T", "14S30N")
                         AddMapping(s.DebitorSettings.Vertreter, "V1", "V0001")
                         s.DebitorSettings.UseDatevKontoForSage = True
                         s.DebitorSettings.DefaultGruppe = "ENDK"
                         s.KreditorSettings.InitialPraefix = "K5*"
                         ' FileHandler 2 is expected to take the file away from its place, as the
                         ' last assert checks.
                         s.DiverseSettings.FileHandler = 2
                     End Sub)

        Dim log = Import(IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Datev", "Stammdaten.txt")))

        ' Account 4400 is neither a debtor nor a creditor, so it is logged with status 0 instead
        ' of being stored.
        Assert.Equal({"3 D010001 Bäckerei Korn GmbH", "3 D010002 Anna Weber", "3 K500001 Druckerei Blatt KG", "0 4400 Erlöse 19 %"}, log)
        Assert.Equal({1, 2, 4, 5}, _log.Select(Function(e) e.Index))
        Assert.StartsWith("Die Kontonummer '4400' ist weder ein Debitor", _log.Last.Message)
        Dim konten = _company.Importer.KontokorrentService
        Dim adressen = _company.Importer.AdresseService
        Dim debitor = konten.GetDebitor("D010001")
        Assert.Equal("D 14S30N V0001 ENDK", $"{adressen.GetAdresse(debitor.AdresseId).LieferLand} {debitor.ZKD.ZahlungskondId} {debitor.VertreterId} {debitor.GruppeId}")
        Dim weber = adressen.GetAdresse(konten.GetDebitor("D010002").AdresseId)
        ' The matchcode joins name and city, and the unmapped country falls back to DefaultLand A.
        Assert.Equal("Anna Weber, Hamburg A", $"{weber.Matchcode} {weber.LieferLand}")
        Assert.Equal("Papierweg 7", adressen.GetAdresse(konten.GetKreditor("K500001").AdresseId).LieferStrasse)
        Assert.False(IO.File.Exists(_file))
    End Sub

    <Fact>
    Public Sub TheNumberRangeTellsDebtorsFromCreditorsAndAnExistingAccountIsUpdatedOnlyWithUpdateIfExists()
        SaveSettings(Sub(s)
                         s.DebitorSettings.UseDatevKontoForSage = True
                         s.DebitorSettings.UpdateIfExists = True
                         s.AdresseSettings.UpdateIfExists = True
                         s.KreditorSettings.UseDatevKontoForSage = True
                     End Sub)
        ' The number range decides the kind: 69999 is expected to become debtor D069999 and 99999
        ' creditor K099999, with six digits after the letter.
        Import("69999;;Alt;Eva", "99999;Alt KG")
        ' An inactive address is updated too.
        Dim adresse = _company.Importer.AdresseService.GetAdresse("D069999")
        adresse.IsAktiv = False
        _company.Importer.AdresseService.Save(adresse)

        ' 100000 is too long for the range and 20000 has no name, so both are refused with status
        ' 0.
        Dim log = Import("69999;;Neu;Eva", "99999;Neu KG", "100000;Zu lang GmbH", "20000;;;")

        Assert.Equal({"2 D069999 Neu, Eva", "1 K099999 Neu KG", "0 100000 Zu lang GmbH", "0 20000 "}, log)
        ' The creditor keeps "Alt KG", because KreditorSettings has no UpdateIfExists set.
        Assert.Equal({"Neu, Eva", "Alt KG"}, {_company.Importer.KontokorrentService.GetDebitor("D069999").Matchcode, _company.Importer.KontokorrentService.GetKreditor("K099999").Matchcode})
    End Sub

End Class
