''' <summary>
''' The ClassicLine format: master data of accounting and postings from ClassicLine files (see the
''' README for the file formats). Its controls come from the GUI assembly beside this one.
''' </summary>
Public Class ClassicLineWizard
    Inherits WizardBase

    ''' <summary>
    ''' The file name under which FindGuiFactory looks for the controls' assembly.
    ''' </summary>
    Private Const GUI_ASSEMBLY As String = "TORVITECImporterClassicLineGUI.dll"

    ''' <summary>
    ''' Cached by GuiFactory. While no factory is found, it stays Nothing and the search repeats on
    ''' every access.
    ''' </summary>
    Private _guiFactory As IClassicLineGuiFactory
    ''' <summary>
    ''' Log of the last master data import. Each import replaces it, and the returned control shows
    ''' it.
    ''' </summary>
    Private _stammdatenProtokoll As New List(Of StammdatenimportProtokoll)
    ''' <summary>
    ''' Log of the last posting import, replaced at the start of every posting import.
    ''' </summary>
    Private _buchungsProtokoll As New List(Of BuchungsimportProtokoll)

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ClassicLine"
        End Get
    End Property

    Public Overrides ReadOnly Property HasSettings As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' A new settings control on each call, on the settings of the company.
    ''' </summary>
    Public Overrides ReadOnly Property SettingsControl As ISettingsControl
        Get
            If GuiFactory Is Nothing Then Throw New Exception($"Die Oberfläche des Formats {Name} ({GUI_ASSEMBLY}) wurde nicht gefunden.")
            ' Builds a new SettingsService on _sageImporter for every control. _type is passed on
            ' as WizardBase holds it.
            Return GuiFactory.GetNewSettingsControl(New SettingsService(_sageImporter), _type)
        End Get
    End Property

    Public Overrides ReadOnly Property OpenFileDialogFilter As String
        Get
            Return "ClassicLine-Dateien (*.txt;*.csv)|*.txt;*.csv|Alle Dateien (*.*)|*.*"
        End Get
    End Property

    Protected Overrides ReadOnly Property HasDemoMode As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function GetDerivedUpdateModule() As Core.Updater.Interfaces.IUpdate
        ' The update module is tied to this format's name and this assembly.
        Return New FormatUpdate(Name, GetType(ClassicLineWizard).Assembly)
    End Function

    Public Overrides Function SupportsDataType(ByVal type As IWizard.DataType) As Boolean
        ' Only master data of accounting and postings are offered; every other data type returns
        ' False.
        Return type = IWizard.DataType.StammdatenRewe OrElse type = IWizard.DataType.Buchungsdaten
    End Function

    ''' <summary>
    ''' The factory of the GUI assembly beside this one whose DevExpress version is the importer's;
    ''' Nothing when there is none.
    ''' </summary>
    Private ReadOnly Property GuiFactory As IClassicLineGuiFactory
        Get
            ' FindGuiFactory runs again on every access until it returns a factory.
            If _guiFactory Is Nothing Then _guiFactory = FindGuiFactory(Of IClassicLineGuiFactory)(GUI_ASSEMBLY)
            Return _guiFactory
        End Get
    End Property

    ''' <summary>
    ''' Imports each record of the file in a transaction of its own and logs its outcome; under the
    ''' demo licence at most LicenseInfo.MaxDatensaetze records are imported or updated.
    ''' </summary>
    Public Overrides Function ImportStammdatenIntoSage(ByVal fileName As String) As IProtokollControl
        ' Settings are read once per import, so every record of the file uses the same mappings.
        Dim settings As ISettings = New SettingsService(_sageImporter).GetSettings()
        ' ImportRecords calls the first function for each line to build its log entry and the
        ' second to import it. Short.TryParse leaves satzart at 0 for an unreadable record type,
        ' and ImportDatensatz then rejects it as unknown.
        _stammdatenProtokoll = ImportRecords(fileName, Function(zeile, fields)
                                                           Dim satzart As Short
                                                           Short.TryParse(fields(0), satzart)
                                                           ' Account number and description are logged before
                                                           ' the import, so a failing record still shows them.
                                                           Return New StammdatenimportProtokoll With {.Index = zeile, .Satzart = satzart, .Kontonummer = Feld(fields, 1), .Bezeichnung = Feld(fields, 2)}
                                                       End Function, Sub(fields, eintrag) ImportDatensatz(fields, settings, eintrag))

        ' HandleFile runs once, after all records.
        HandleFile(fileName, settings.DiverseSettings)
        ' Returns Nothing when the GUI assembly was not found.
        Return GuiFactory?.GetNewStammdatenimportProtokollControl(_stammdatenProtokoll)
    End Function

    ''' <summary>
    ''' Builds a posting of each line by the posting settings and saves the valid ones into the new
    ''' session, all in one transaction; each line is logged, a saved posting with its Tan. Under the
    ''' demo licence at most LicenseInfo.MaxDatensaetze postings are saved.
    ''' </summary>
    Public Overrides Function ImportBuchungenIntoSage(ByVal fileName As String, ByVal sitzung As String, ByVal periode As Integer, ByVal datum As Date, ByVal journal As Short, ByVal sofortVerarbeiten As Boolean) As IProtokollControl
        Dim settings As ISettings = New SettingsService(_sageImporter).GetSettings()
        ' Links each log entry to its posting so Tans can be written back after the save. Only
        ' lines that pass GetBuchung are added.
        Dim buchungen As New Dictionary(Of BuchungsimportProtokoll, IBuchung)
        _buchungsProtokoll = New List(Of BuchungsimportProtokoll)

        ReadRecords(fileName, Sub(zeile, fields)
                                  Dim buchungsart As Short
                                  ' An unreadable posting type becomes 0, which GetBuchung's range
                                  ' check rejects.
                                  Short.TryParse(fields(0), buchungsart)
                                  Dim eintrag As New BuchungsimportProtokoll With {.Index = zeile, .Buchungsart = buchungsart, .Belegnummer = Feld(fields, 1), .Kontonummer = Feld(fields, 3),
                                      .Gegenkonto = Feld(fields, 4), .Buchungstext = Feld(fields, 5), .Wkz = Feld(fields, 7)}
                                  Try
                                      ' The limit counts valid postings only. With MaxDatensaetze
                                      ' 10, once ten lines are accepted, every later line gets
                                      ' DemoMessage, valid or not.
                                      If buchungen.Count >= LicenseInfo.MaxDatensaetze Then Throw New Exception(DemoMessage)
                                      ' Every entry is a new object, so Add never meets a
                                      ' duplicate key.
                                      buchungen.Add(eintrag, GetBuchung(fields, settings.BuchungSettings, eintrag, periode, datum, journal))
                                  Catch ex As Exception
                                      ' The line is logged with its error and left out of the
                                      ' save.
                                      eintrag.Message = ex.Message
                                  End Try
                                  _buchungsProtokoll.Add(eintrag)
                              End Sub)

        ' When no line was valid, nothing is saved and no Tan is written.
        If buchungen.Count > 0 Then
            Try
                ' All valid postings go into one session inside one transaction, so a failure
                ' saves none of them.
                InTransaction(Sub() _sageImporter.BuchungenService.SaveIntoNewSitzung(sitzung, periode, datum, journal, sofortVerarbeiten, buchungen.Values.ToList))
                For Each buchung In buchungen
                    ' A TanID above 0 marks a saved posting: status 1 with the session message.
                    ' Any other value gives status 0.
                    buchung.Key.Tan = buchung.Value.TanID
                    buchung.Key.Status = If(buchung.Key.Tan > 0, 1S, 0S)
                    buchung.Key.Message = If(buchung.Key.Tan > 0, $"Gebucht in die Sitzung '{sitzung}'.", "Die Buchung wurde nicht gespeichert.")
                Next
            Catch ex As Exception
                ' Every valid line gets the same error. Lines rejected earlier keep their own
                ' message.
                For Each eintrag In buchungen.Keys
                    eintrag.Message = ex.Message
                Next
            End Try
        End If

        ' HandleFile runs even when nothing was saved.
        HandleFile(fileName, settings.DiverseSettings)
        Return GuiFactory?.GetNewBuchungsimportProtokollControl(_buchungsProtokoll)
    End Function

    Private Sub ImportDatensatz(ByVal fields As String(), ByVal settings As ISettings, ByVal eintrag As StammdatenimportProtokoll)
        ' Record types 1 and 2 are accounts, 4 and 5 cost objects. Type 3 and any other value
        ' throw with the raw field.
        Select Case eintrag.Satzart
            Case 1, 2
                ImportKontokorrent(fields, settings, eintrag)
            Case 4, 5
                ' Type 4 uses KstSettings, type 5 KtrSettings.
                ImportKstKtr(fields, If(eintrag.Satzart = 4, settings.KstSettings, settings.KtrSettings), eintrag)
            Case Else
                Throw New Exception($"Unbekannte Satzart '{fields(0)}'.")
        End Select
    End Sub

    ''' <summary>
    ''' A debtor (record type 1) or creditor (2) with its address; a debtor's bank account too.
    ''' </summary>
    Private Sub ImportKontokorrent(ByVal fields As String(), ByVal settings As ISettings, ByVal eintrag As StammdatenimportProtokoll)
        Dim isDebitor As Boolean = eintrag.Satzart = 1
        Dim deb = settings.DebitorSettings, kred = settings.KreditorSettings, adr = settings.AdresseSettings
        Dim useClKonto As Boolean = If(isDebitor, deb.UseClKontoForSage, kred.UseClKontoForSage)
        Dim service = _sageImporter.KontokorrentService

        Dim konto As IKontokorrentShared = Nothing
        ' An existing account is looked up only when the file's number is used. Otherwise every
        ' record creates a new account.
        If useClKonto Then konto = If(isDebitor, service.GetDebitor(eintrag.Kontonummer), service.GetKreditor(eintrag.Kontonummer))
        eintrag.Command = If(isDebitor, ExecuteCommand.OpenDebitor, ExecuteCommand.OpenKreditor)
        ' For an existing account without UpdateIfExists, the outcome is 1 with its ID, and
        ' neither address nor account is touched.
        If konto IsNot Nothing AndAlso Not If(isDebitor, deb.UpdateIfExists, kred.UpdateIfExists) Then
            SetOutcome(eintrag, 1, konto.KtoId)
            Return
        End If

        Dim isNew As Boolean = konto Is Nothing
        Dim filter = Sys.IAdresseService.AdresseFilter.GetFilterAll()
        If Not isNew Then filter.IdList.Add(konto.AdresseId)
        ' An existing account's address is loaded by its ID. Single throws unless exactly one
        ' address matches.
        Dim adresse As IAdresse = If(isNew, _sageImporter.AdresseService.GetNewAdresse(), _sageImporter.AdresseService.GetAdresseList(filter).Single())
        ' A new address is always filled; an existing one only when adr.UpdateIfExists is set.
        If isNew OrElse adr.UpdateIfExists Then
            adresse.Name1 = Feld(fields, 2)
            adresse.Name2 = Feld(fields, 3)
            adresse.LieferStrasse = Feld(fields, 4)
            adresse.LieferPLZ = Feld(fields, 5)
            adresse.LieferOrt = Feld(fields, 6)
            adresse.LieferLand = Map(adr.Laender, Feld(fields, 7), adr.DefaultLand)
            adresse.Sprache = Map(adr.Sprachen, Feld(fields, 8), adr.DefaultSprache)
            adresse.GruppeId = Map(adr.Gruppen, Feld(fields, 9), adr.DefaultGruppe)
            ' MatchcodeMode 1 takes Name1 as the matchcode; any other value lets the address
            ' compute its own.
            If adr.MatchcodeMode = 1 Then adresse.Matchcode = adresse.Name1 Else adresse.UpdateMatchcode()
            ' The address is saved before the account, so a new account can take its AdresseId.
            _sageImporter.AdresseService.Save(adresse)
        End If

        If isNew Then
            ' A new account gets the file's number, or the configured initial prefix when
            ' UseClKontoForSage is off.
            Dim nummer As String = If(useClKonto, eintrag.Kontonummer, If(isDebitor, deb.InitialPraefix, kred.InitialPraefix))
            konto = If(isDebitor, service.GetNewDebitor(nummer, adresse.AdresseId), service.GetNewKreditor(nummer, adresse.AdresseId))
        End If
        ' The account's matchcode follows the same mode rule, using the debtor or creditor
        ' setting.
        konto.Matchcode = If(If(isDebitor, deb.MatchcodeMode, kred.MatchcodeMode) = 1, adresse.Name1, adresse.Matchcode)
        ' Field 9 sets both the address group and the account group, each through its own list.
        konto.GruppeId = Map(If(isDebitor, deb.Gruppen, kred.Gruppen), Feld(fields, 9), If(isDebitor, deb.DefaultGruppe, kred.DefaultGruppe))
        Dim zkd As String = Map(adr.Zahlungskonditionen, Feld(fields, 10), If(isDebitor, deb.DefaultZKD, kred.DefaultZKD))
        ' An empty mapped term leaves the account's payment terms as they are.
        If Not String.IsNullOrEmpty(zkd) Then konto.ZKD.SetZKD(zkd)
        konto.Formularvariante = Map(adr.Formularvarianten, Feld(fields, 11), If(isDebitor, deb.DefaultFormularvariante, kred.DefaultFormularvariante))
        ' Val reads the leading digits and gives 0 for text without any; for example, "1600" gives
        ' 1600. CShort throws when the number exceeds Short's range.
        konto.Sammelkonto = CShort(Val(Map(If(isDebitor, deb.Sammelkonten, kred.Sammelkonten), Feld(fields, 12), CStr(If(isDebitor, deb.DefaultSammelkonto, kred.DefaultSammelkonto)))))
        ' Only debtors get a representative, tour, price list and discount group.
        If isDebitor Then
            Dim debitor = CType(konto, IKontokorrentDebitor)
            debitor.VertreterId = Map(deb.Vertreter, Feld(fields, 13), deb.DefaultVertreter)
            debitor.Tour = Map(deb.Touren, Feld(fields, 14), deb.DefaultTour)
            ' The mapped price list goes through Val as well, so text without leading digits
            ' becomes list 0.
            debitor.PreislisteId = CInt(Val(Map(deb.Preislisten, Feld(fields, 15), deb.DefaultPreisliste)))
            debitor.RabattgruppeId = Map(deb.Rabattgruppen, Feld(fields, 16), deb.DefaultRabattgruppe)
        End If
        service.Save(konto)

        ' Spaces are removed, so an IBAN written in groups is compared and stored without them.
        Dim iban As String = Feld(fields, 17).Replace(" ", String.Empty)
        ' Only debtors with an IBAN get a bank account; field 17 of a creditor is ignored.
        If isDebitor AndAlso iban.Length > 0 Then SaveBankverbindung(konto, iban, Feld(fields, 18), deb.SepaMandatMode)
        ' Outcome 3 means new and 2 means updated; a skipped existing record got 1 above.
        SetOutcome(eintrag, If(isNew, 3S, 2S), konto.KtoId)
    End Sub

    ''' <summary>
    ''' The debtor's bank account, unless the address has one with the IBAN already; with it a SEPA
    ''' mandate (reference: the account number) by SepaMandatMode.
    ''' </summary>
    Private Sub SaveBankverbindung(ByVal konto As IKontokorrentShared, ByVal iban As String, ByVal bic As String, ByVal sepaMandatMode As Short)
        Dim service = _sageImporter.BankverbindungService
        ' The IBAN comparison ignores case. When the address already has it, nothing is added, not
        ' even a mandate.
        If service.GetBankverbindungList(konto.AdresseId).Any(Function(b) String.Equals(b.IBAN, iban, StringComparison.OrdinalIgnoreCase)) Then Return

        Dim bank = service.GetNewBankverbindung(konto, iban)
        bank.BicSwift = bic
        ' Mode 0 creates no mandate. Mode n above 0 gives LastschriftTyp value n − 1, so mode 1
        ' gives value 0.
        If sepaMandatMode > 0 Then
            bank.IsLastschrift = True
            Dim mandat = bank.AddOrGetSepaMandat(konto.KtoId)
            mandat.MandatsTyp = MandatsTyp.Dauermandat
            mandat.LastschriftTyp = CType(sepaMandatMode - 1, LastschriftTyp)
        End If
        service.Save(bank)
    End Sub

    ''' <summary>
    ''' A cost centre (record type 4) or cost unit (5).
    ''' </summary>
    Private Sub ImportKstKtr(ByVal fields As String(), ByVal settings As KstKtrSettings, ByVal eintrag As StammdatenimportProtokoll)
        Dim isKst As Boolean = eintrag.Satzart = 4
        Dim service = _sageImporter.KstKtrService
        eintrag.Command = If(isKst, ExecuteCommand.OpenKostenstelle, ExecuteCommand.OpenKostentraeger)

        Dim kstKtr As IKstKtr = Nothing
        ' Same lookup rule as for accounts: only with UseClKontoForSage is an existing cost object
        ' found.
        If settings.UseClKontoForSage Then kstKtr = If(isKst, service.GetKostenstelle(eintrag.Kontonummer), service.GetKostentraeger(eintrag.Kontonummer))
        If kstKtr IsNot Nothing AndAlso Not settings.UpdateIfExists Then
            SetOutcome(eintrag, 1, kstKtr.KstStelleId)
            Return
        End If

        Dim isNew As Boolean = kstKtr Is Nothing
        If isNew Then
            ' A new cost object gets the file's number, or the initial prefix when
            ' UseClKontoForSage is off.
            Dim nummer As String = If(settings.UseClKontoForSage, eintrag.Kontonummer, settings.InitialPraefix)
            kstKtr = If(isKst, service.GetNewKostenstelle(nummer), service.GetNewKostentraeger(nummer))
        End If
        ' The description from field 2 is written for both new and updated records.
        kstKtr.Bezeichnung = Feld(fields, 2)
        kstKtr.GruppeId = Map(settings.Gruppen, Feld(fields, 3), settings.DefaultGruppe)
        service.Save(kstKtr)
        SetOutcome(eintrag, If(isNew, 3S, 2S), kstKtr.KstStelleId)
    End Sub

    ''' <summary>
    ''' The valid posting of a line (fields as the README describes them). A debtor (RA, ZE) or
    ''' creditor (RE, ZA) of the file is the mapped one-time account of its Einmal... list, else the
    ''' file's account with UseClKontoForSage, else the ledger clearing account of the settings. The log
    ''' entry gets the values as they are posted.
    ''' </summary>
    Private Function GetBuchung(ByVal fields As String(), ByVal settings As BuchungSettings, ByVal eintrag As BuchungsimportProtokoll, ByVal periode As Integer, ByVal datum As Date, ByVal journal As Short) As IBuchung
        Dim art As Short = eintrag.Buchungsart
        ' Types 1 and 5 are debtor lines, 2 and 6 creditor lines, and 3 and 4 ledger lines; type 3
        ' is the cost posting line.
        If art < 1 OrElse art > 6 Then Throw New Exception($"Unbekannte Buchungsart '{fields(0)}'.")
        ' The format is exact, so a day or month without a leading zero is rejected.
        If Not Date.TryParseExact(Feld(fields, 2), "dd.MM.yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, eintrag.Belegdatum) Then Throw New Exception($"Das Belegdatum '{Feld(fields, 2)}' ist kein Datum (TT.MM.JJJJ).")
        ' Parsed with German rules: "1.234,56" gives 1234.56, because the dot is read as a group
        ' separator.
        If Not Decimal.TryParse(Feld(fields, 6), NumberStyles.Number, CultureInfo.GetCultureInfo("de-DE"), eintrag.Betrag) Then Throw New Exception($"Der Betrag '{Feld(fields, 6)}' ist keine Zahl.")

        Dim isDebitor As Boolean = art = 1 OrElse art = 5
        Dim typ As KontoTyp = If(isDebitor, KontoTyp.Debitor, If(art = 2 OrElse art = 6, KontoTyp.Kreditor, KontoTyp.Sachkonto))
        If typ <> KontoTyp.Sachkonto Then
            Dim einmalkonten As IMappingValueList = If(isDebitor, settings.Einmaldebitoren, settings.Einmalkreditoren)
            ' A listed one-time account wins over UseClKontoForSage.
            If einmalkonten.Contains(eintrag.Kontonummer) Then
                eintrag.Kontonummer = einmalkonten.GetMappedValue(eintrag.Kontonummer)
            ElseIf Not settings.UseClKontoForSage Then
                ' Without the file's account, the line posts to a ledger clearing account, and the
                ' account type becomes Sachkonto.
                eintrag.Kontonummer = If(isDebitor, settings.DebitorVerrechnungskonto, settings.KreditorVerrechnungskonto)
                typ = KontoTyp.Sachkonto
                If String.IsNullOrEmpty(eintrag.Kontonummer) Then Throw New Exception($"Es ist kein Verrechnungskonto für {If(isDebitor, "Debitoren", "Kreditoren")} eingestellt.")
            End If
        End If

        ' Integer division by 1000 drops the last three digits of periode; for example, 12345
        ' gives 12.
        Dim buchung As IBuchung = _sageImporter.BuchungenService.GetNewBuchung(CShort(periode \ 1000), periode, datum, journal)
        ' For types 2 and 5, the counter account comes first and the file's account second. Every
        ' other type puts the file's account first.
        If art = 2 OrElse art = 5 Then
            buchung.SetKonten(eintrag.Gegenkonto, KontoTyp.Sachkonto, eintrag.Kontonummer, typ)
        Else
            buchung.SetKonten(eintrag.Kontonummer, typ, eintrag.Gegenkonto, KontoTyp.Sachkonto)
        End If
        buchung.Belegdatum = eintrag.Belegdatum
        ' An empty document number falls back to StandardBelegnummer.
        buchung.Belegnummer = If(eintrag.Belegnummer = String.Empty, settings.StandardBelegnummer, eintrag.Belegnummer)
        ' With Verwendungszweck 1, the document number is put in front of the text: "R100" and
        ' "Miete" give "R100 Miete". An empty text leaves "R100" after Trim.
        Dim text As String = If(settings.Verwendungszweck = 1, $"{buchung.Belegnummer} {eintrag.Buchungstext}".Trim, eintrag.Buchungstext)
        ' An empty text leaves the posting's own text untouched.
        If text <> String.Empty Then buchung.Buchungstext = text
        buchung.Buchungsbetrag = eintrag.Betrag
        buchung.BuchungsbetragEW = eintrag.Betrag
        buchung.Buchungswaehrung = If(eintrag.Wkz = String.Empty, _sageImporter.MandantProperties.WKz, eintrag.Wkz.ToUpperInvariant)
        ' A lowercase currency code was already upper-cased above, so "eur" passes if the
        ' company's code is "EUR".
        If buchung.Buchungswaehrung <> _sageImporter.MandantProperties.WKz Then Throw New Exception($"Buchungen in {buchung.Buchungswaehrung} werden nicht importiert, nur in {_sageImporter.MandantProperties.WKz}.")

        ' Tax applies only to types 1 and 2. Field 8 goes through Steuercodes, with the field
        ' itself as the fallback.
        If art <= 2 Then SetSteuer(buchung, Map(settings.Steuercodes, Feld(fields, 8), Feld(fields, 8)), If(art = 1, Steuerart.UstHaben, Steuerart.VstSoll))
        ' With the collective setting on, any given cost centre or unit is replaced by the
        ' collective account; an empty field stays empty.
        AddKostenbuchung(buchung, If(settings.UseSammelkostenstelle AndAlso Feld(fields, 9) <> String.Empty, settings.SammelKstKonto, Feld(fields, 9)),
                         If(settings.UseSammelkostentraeger AndAlso Feld(fields, 10) <> String.Empty, settings.SammelKtrKonto, Feld(fields, 10)), art = 3)
        If buchung.IsOpAnlage Then
            Dim op = buchung.AddOpAnlage(buchung.Belegnummer, buchung.Belegdatum, buchung.Buchungsbetrag)
            op.SetInkassoart(GetInkassoart(settings, Feld(fields, 11), isDebitor))
            ' The mapped dunning level goes through Val, so text without digits gives level 0.
            op.Mahnstufe = CShort(Val(Map(settings.Mahnstufen, Feld(fields, 12), Feld(fields, 12))))
        ElseIf buchung.IsOpAusgleich Then
            buchung.AddOpAusgleich(buchung.Belegnummer, buchung.Buchungsbetrag, 0)
        End If

        ' The log receives the values after all fallbacks were applied.
        eintrag.Belegnummer = buchung.Belegnummer
        eintrag.Buchungstext = buchung.Buchungstext
        eintrag.Wkz = buchung.Buchungswaehrung
        ' Validation errors become the line's message, and the posting is not returned.
        If Not buchung.Validate() Then Throw New Exception(buchung.Errors.GetErrorSummary())
        Return buchung
    End Function

    ''' <summary>
    ''' An invoice with a tax code gets the tax type of its side and the tax its amount (gross)
    ''' contains at the code's rate; without a code it is posted without tax.
    ''' </summary>
    Private Sub SetSteuer(ByVal buchung As IBuchung, ByVal steuercode As String, ByVal art As Steuerart)
        buchung.Steuerart = If(steuercode = String.Empty, Steuerart.KeineSteuer, art)
        If steuercode = String.Empty Then Return
        ' The code is compared as text: CStr of each ID against the mapped string.
        Dim code = _sageImporter.SteuercodeService.GetSteuercodes().FirstOrDefault(Function(s) CStr(s.SteuercodeId) = steuercode)
        If code Is Nothing Then Throw New Exception($"Den Steuercode '{steuercode}' gibt es nicht.")
        ' A code without a rate counts as 0 %, which gives tax 0.
        Dim satz As Decimal = code.Steuersatz.GetValueOrDefault
        buchung.Steuercode = code.SteuercodeId
        ' Extracts the tax from the gross amount: 119.00 at 19 gives 119 × 19 / 119 = 19.00.
        ' Math.Round rounds a midpoint to the even digit.
        buchung.Steuerbetrag = Math.Round(buchung.Buchungsbetrag * satz / (100 + satz), 2)
    End Sub

    ''' <summary>
    ''' The cost posting of the net amount on the cost centre and cost unit, where one is given; a
    ''' cost posting line (KST) must give one.
    ''' </summary>
    Private Sub AddKostenbuchung(ByVal buchung As IBuchung, ByVal kostenstelle As String, ByVal kostentraeger As String, ByVal isKst As Boolean)
        ' When both are empty, only a type 3 line fails; every other line gets no cost posting.
        If kostenstelle = String.Empty AndAlso kostentraeger = String.Empty Then
            If isKst Then Throw New Exception("Die Kostenbuchung hat weder Kostenstelle noch Kostenträger.")
            Return
        End If
        ' Every given cost centre or unit must exist before anything is added to the posting.
        If kostenstelle <> String.Empty AndAlso _sageImporter.KstKtrService.GetKostenstelle(kostenstelle) Is Nothing Then Throw New Exception($"Die Kostenstelle '{kostenstelle}' gibt es nicht.")
        If kostentraeger <> String.Empty AndAlso _sageImporter.KstKtrService.GetKostentraeger(kostentraeger) Is Nothing Then Throw New Exception($"Den Kostenträger '{kostentraeger}' gibt es nicht.")
        ' Empty values go in as Nothing. The amount is net: 119.00 gross minus 19.00 tax gives
        ' 100.00.
        Dim kostenbuchung = buchung.AddKostenbuchung(If(kostenstelle = String.Empty, Nothing, kostenstelle), If(kostentraeger = String.Empty, Nothing, kostentraeger), buchung.Buchungsbetrag - buchung.Steuerbetrag)
        kostenbuchung.BuchungsbetragEW = kostenbuchung.Buchungsbetrag
    End Sub

    ''' <summary>
    ''' The collection type the settings give the payment type of an invoice (S self-payer, B direct
    ''' debit, N cash on delivery); none without one.
    ''' </summary>
    Private Shared Function GetInkassoart(ByVal settings As BuchungSettings, ByVal zahlungsart As String, ByVal isDebitor As Boolean) As String
        ' Upper-casing makes "s", "b" and "n" match too; an empty field returns Nothing.
        Select Case zahlungsart.ToUpperInvariant
            Case String.Empty
                Return Nothing
            Case "S"
                Return If(isDebitor, settings.InkassoSelbstzahlerDeb, settings.InkassoSelbstzahlerKred)
            Case "B"
                Return If(isDebitor, settings.InkassoBankeinzugDeb, settings.InkassoBankeinzugKred)
            Case "N"
                Return If(isDebitor, settings.InkassoNachnahmeDeb, settings.InkassoNachnahmeKred)
        End Select
        ' Any other letter reaches this point and fails the line.
        Throw New Exception($"Unbekannte Zahlungsart '{zahlungsart}'.")
    End Function

End Class
