''' <summary>
''' The Datev format: debtors and creditors from a Datev master-data file (see the README for the
''' file format). Its controls come from the GUI assembly beside this one.
''' </summary>
Public Class DatevWizard
    Inherits WizardBase

    ''' <summary>
    ''' This file name is used to find the GUI factory and also appears in the error message when
    ''' the factory is not found.
    ''' </summary>
    Private Const GUI_ASSEMBLY As String = "TORVITECImporterDatevGUI.dll"

    ''' <summary>
    ''' The factory is cached by the GuiFactory property. While the lookup returns Nothing, the
    ''' field stays Nothing and every access searches again.
    ''' </summary>
    Private _guiFactory As IGuiFactory
    ''' <summary>
    ''' Each master-data import replaces this list with the result of ImportRecords, so it holds
    ''' only the most recent import's log.
    ''' </summary>
    Private _stammdatenProtokoll As New List(Of StammdatenimportProtokoll)

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Datev"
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
            ' This throws instead of returning Nothing. Each access creates a new SettingsService,
            ' so the control always works on freshly loaded settings.
            If GuiFactory Is Nothing Then Throw New Exception($"Die Oberfläche des Formats {Name} ({GUI_ASSEMBLY}) wurde nicht gefunden.")
            Return GuiFactory.GetNewSettingsControl(New SettingsService(_sageImporter), _type)
        End Get
    End Property

    Public Overrides ReadOnly Property OpenFileDialogFilter As String
        Get
            Return "Datev-Dateien (*.txt;*.csv)|*.txt;*.csv|Alle Dateien (*.*)|*.*"
        End Get
    End Property

    Protected Overrides ReadOnly Property HasDemoMode As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function GetDerivedUpdateModule() As Core.Updater.Interfaces.IUpdate
        Return New FormatUpdate(Name, GetType(DatevWizard).Assembly)
    End Function

    Public Overrides Function SupportsDataType(ByVal type As IWizard.DataType) As Boolean
        ' Only the master-data type is supported, which matches ImportBuchungenIntoSage throwing
        ' NotSupportedException.
        Return type = IWizard.DataType.StammdatenRewe
    End Function

    Private ReadOnly Property GuiFactory As IGuiFactory
        Get
            If _guiFactory Is Nothing Then _guiFactory = FindGuiFactory(Of IGuiFactory)(GUI_ASSEMBLY)
            Return _guiFactory
        End Get
    End Property

    ''' <summary>
    ''' Imports each record of the file in a transaction of its own and logs its outcome; under the
    ''' demo licence at most LicenseInfo.MaxDatensaetze records are imported or updated.
    ''' </summary>
    Public Overrides Function ImportStammdatenIntoSage(ByVal fileName As String) As IProtokollControl
        Dim settings As ISettings = New SettingsService(_sageImporter).GetSettings()
        ' The settings are loaded once, before any record is processed. The first lambda builds
        ' the log entry from the line number, with the account number from field 0 and the name
        ' from GetName. The second lambda imports the record into that entry.
        _stammdatenProtokoll = ImportRecords(fileName, Function(zeile, fields) New StammdatenimportProtokoll With {.Index = zeile, .Kontonummer = fields(0), .Bezeichnung = GetName(fields, settings.AdresseSettings)},
                                             Sub(fields, eintrag) ImportKonto(fields, settings, eintrag))
        ' The file is handled only after all records have been processed, using the
        ' DiverseSettings loaded above.
        HandleFile(fileName, settings.DiverseSettings)
        ' When the GUI assembly is missing, the records have already been imported and the result
        ' is Nothing, not an exception.
        Return GuiFactory?.GetNewStammdatenimportProtokollControl(_stammdatenProtokoll)
    End Function

    Public Overrides Function ImportBuchungenIntoSage(ByVal fileName As String, ByVal sitzung As String, ByVal periode As Integer, ByVal datum As Date, ByVal journal As Short, ByVal sofortVerarbeiten As Boolean) As IProtokollControl
        Throw New NotSupportedException($"Das Format {Name} importiert keine Buchungen.")
    End Function

    ''' <summary>
    ''' Name 1: the company name; without one a natural person's last and first name by
    ''' NameNatPersonMode.
    ''' </summary>
    Private Shared Function GetName(ByVal fields As String(), ByVal settings As AdresseSettings) As String
        ' For example, with field 1 empty, field 2 "Muster" and field 3 "Anna", mode 1 gives "Anna
        ' Muster" and any other mode gives "Muster, Anna". If only one of the two names is
        ' present, it is returned alone. If both are empty, the result is empty, which ImportKonto
        ' rejects.
        Dim nachname As String = Feld(fields, 2), vorname As String = Feld(fields, 3)
        If Feld(fields, 1) <> String.Empty Then Return Feld(fields, 1)
        If nachname = String.Empty OrElse vorname = String.Empty Then Return nachname & vorname
        Return If(settings.NameNatPersonMode = 1, $"{vorname} {nachname}", $"{nachname}, {vorname}")
    End Function

    ''' <summary>
    ''' A debtor (account number 10000 to 69999) or creditor (70000 to 99999) with its address. Its
    ''' number is the Datev number after the mask's preset for new accounts, filled with leading zeros
    ''' to the mask's length (UseDatevKontoForSage), or drawn from InitialPraefix.
    ''' </summary>
    Private Sub ImportKonto(ByVal fields As String(), ByVal settings As ISettings, ByVal eintrag As StammdatenimportProtokoll)
        Dim datevKonto As Integer
        ' Non-numeric text fails TryParse and is rejected along with out-of-range numbers. For
        ' example, "9999" is rejected, while "10000" is accepted.
        If Not Integer.TryParse(eintrag.Kontonummer, datevKonto) OrElse datevKonto < 10000 OrElse datevKonto > 99999 Then
            Throw New Exception($"Die Kontonummer '{eintrag.Kontonummer}' ist weder ein Debitor (10000 bis 69999) noch ein Kreditor (70000 bis 99999).")
        End If
        If eintrag.Bezeichnung = String.Empty Then Throw New Exception("Der Datensatz hat weder Unternehmens- noch Nachnamen.")
        ' The boundary is 70000, so 69999 is a debtor and 70000 is a creditor.
        Dim isDebitor As Boolean = datevKonto < 70000
        Dim deb = settings.DebitorSettings, kred = settings.KreditorSettings, adr = settings.AdresseSettings
        Dim service = _sageImporter.KontokorrentService
        ' The command is set before the early return at the lookup, so the entry carries it even
        ' when the record is ignored.
        eintrag.Command = If(isDebitor, ExecuteCommand.OpenDebitor, ExecuteCommand.OpenKreditor)

        ' nummer stays InitialPraefix and konto stays Nothing unless UseDatevKontoForSage is set.
        ' Without that setting a new account is always created and existing accounts are never
        ' looked up.
        Dim nummer As String = If(isDebitor, deb.InitialPraefix, kred.InitialPraefix)
        Dim konto As IKontokorrentShared = Nothing
        If If(isDebitor, deb.UseDatevKontoForSage, kred.UseDatevKontoForSage) Then
            Dim mask As IMask = If(isDebitor, service.GetDebitorMask(), service.GetKreditorMask())
            ' For example, with preset "1", Lenght 8 and Datev number "10000", the number is
            ' padded to 7 digits as "0010000", giving "10010000". PadLeft never shortens a number
            ' that is already longer.
            nummer = mask.PresetNewEntity & eintrag.Kontonummer.PadLeft(mask.Lenght - mask.PresetNewEntity.Length, "0"c)
            konto = If(isDebitor, service.GetDebitor(nummer), service.GetKreditor(nummer))
            ' When the account exists and updates are off, the entry is marked 1 (ignored) with
            ' the found KtoId, and neither the address nor the account is touched.
            If konto IsNot Nothing AndAlso Not If(isDebitor, deb.UpdateIfExists, kred.UpdateIfExists) Then
                SetOutcome(eintrag, 1, konto.KtoId)
                Return
            End If
        End If

        Dim isNew As Boolean = konto Is Nothing
        Dim filter = Sys.IAdresseService.AdresseFilter.GetFilterAll()
        If Not isNew Then filter.IdList.Add(konto.AdresseId)
        ' An existing account's address is fetched by its AdresseId. Single throws unless exactly
        ' one address matches.
        Dim adresse As IAdresse = If(isNew, _sageImporter.AdresseService.GetNewAdresse(), _sageImporter.AdresseService.GetAdresseList(filter).Single())
        ' An existing address is overwritten only when the address settings allow updates.
        ' Otherwise the account below takes its matchcode from the address unchanged.
        If isNew OrElse adr.UpdateIfExists Then
            adresse.Name1 = eintrag.Bezeichnung
            adresse.LieferStrasse = Feld(fields, 4)
            adresse.LieferPLZ = Feld(fields, 5)
            adresse.LieferOrt = Feld(fields, 6)
            adresse.LieferLand = Map(adr.Laender, Feld(fields, 7), adr.DefaultLand)
            adresse.Sprache = Map(adr.Sprachen, Feld(fields, 8), adr.DefaultSprache)
            adresse.GruppeId = adr.DefaultGruppe
            ' MatchcodeMode 1 copies Name1. Any other value lets the address compute its own
            ' matchcode.
            If adr.MatchcodeMode = 1 Then adresse.Matchcode = adresse.Name1 Else adresse.UpdateMatchcode()
            _sageImporter.AdresseService.Save(adresse)
        End If

        ' A new account is created only after the address has been saved, and it is linked through
        ' adresse.AdresseId.
        If isNew Then konto = If(isDebitor, service.GetNewDebitor(nummer, adresse.AdresseId), service.GetNewKreditor(nummer, adresse.AdresseId))
        konto.Matchcode = If(If(isDebitor, deb.MatchcodeMode, kred.MatchcodeMode) = 1, adresse.Name1, adresse.Matchcode)
        konto.GruppeId = If(isDebitor, deb.DefaultGruppe, kred.DefaultGruppe)
        konto.Formularvariante = If(isDebitor, deb.DefaultFormularvariante, kred.DefaultFormularvariante)
        konto.Sammelkonto = If(isDebitor, deb.DefaultSammelkonto, kred.DefaultSammelkonto)
        ' Field 9 is mapped through the payment-terms list, with the debtor or creditor default as
        ' fallback. An empty result leaves the account's terms unchanged.
        Dim zkd As String = Map(adr.Zahlungskonditionen, Feld(fields, 9), If(isDebitor, deb.DefaultZKD, kred.DefaultZKD))
        If zkd <> String.Empty Then konto.ZKD.SetZKD(zkd)
        If isDebitor Then
            Dim debitor = CType(konto, IKontokorrentDebitor)
            debitor.VertreterId = Map(deb.Vertreter, Feld(fields, 10), deb.DefaultVertreter)
            debitor.Tour = deb.DefaultTour
            ' Val reads the leading number of DefaultPreisliste, so an empty string gives 0.
            debitor.PreislisteId = CInt(Val(deb.DefaultPreisliste))
            debitor.RabattgruppeId = deb.DefaultRabattgruppe
        End If
        service.Save(konto)
        ' The status is 3 (imported) for a new account and 2 (updated) for an existing one.
        SetOutcome(eintrag, If(isNew, 3S, 2S), konto.KtoId)
    End Sub

End Class
