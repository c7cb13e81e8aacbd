''' <summary>
''' Checks the importer's bank-account service on a test company database. The first test saves a
''' domestic and a foreign account for a new address, with a SEPA mandate on the domestic one. It
''' reads both back and checks the fields the service fills in itself, such as BLZ, account number,
''' bank name, BIC and country key. It then checks that a second mandate may not take a reference
''' another mandate already holds. The second test saves an account with an invalid IBAN and checks
''' both the refusal message and that nothing was stored.
''' </summary>
Public Class BankverbindungTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so every test gets its own company
    ''' database, which Dispose releases afterwards.
    ''' </summary>
    Private ReadOnly _company As New TestCompany

    Public Sub Dispose() Implements IDisposable.Dispose
        _company.Dispose()
    End Sub

    <Fact>
    Public Sub AnAddressWithADomesticAndAForeignAccountAndASepaMandateIsSavedAndReadBack()
        Dim adressen = _company.Importer.AdresseService
        Dim service = _company.Importer.BankverbindungService
        Dim adresse = adressen.GetNewAdresse()
        adresse.Name1 = "Neumann KG"
        ' The address is saved before any account is attached, and the read-back below finds the
        ' accounts by its AdresseId.
        adressen.Save(adresse)

        ' The IBAN is passed with spaces, but the read-back expects it stored without them. It
        ' also expects BLZ, account number, bank name and BIC derived from it, none of which the
        ' test sets.
        Dim inland = service.GetNewBankverbindung(adresse, "DE89 3704 0044 0532 0130 00")
        inland.KontoinhaberName = "Neumann KG"
        Dim mandat = inland.AddOrGetSepaMandat("M-NEUMANN-1")
        mandat.MandatsTyp = OfficeLine.Data.Sys.Entities.MandatsTyp.Dauermandat
        mandat.SignierungsDatum = #2026-03-01#
        mandat.AktivierungsStatus = OfficeLine.Data.Sys.Entities.MandatsStatus.aktivStandard
        service.Save(inland)
        Dim ausland = service.GetNewBankverbindung(adresse, "AT61 1904 3002 3457 3201")
        ausland.BicSwift = "BSPBATWWXXX"
        service.Save(ausland)

        ' Sorting by Attribut puts the domestic account at index 0 and the foreign one at index 1,
        ' which is what the casts below rely on.
        Dim gelesen = service.GetBankverbindungList(adresse.AdresseId).OrderBy(Function(b) b.Attribut).ToList
        Assert.Equal(2, gelesen.Count)
        Dim gelesenInland = DirectCast(gelesen(0), OfficeLine.Data.Sys.Entities.IBankverbindungInland)
        Assert.Equal({"DE89370400440532013000", "37040044", "0532013000", "Musterbank Köln", "MSTBDEKKXXX"},
                     {gelesenInland.IBAN, gelesenInland.BLZ, gelesenInland.Konto, gelesenInland.Institut, gelesenInland.BicSwift})
        ' Default payment and direct debit are expected to be set, although the test only added a
        ' mandate.
        Assert.True(gelesenInland.IsZahlungStandard AndAlso gelesenInland.IsLastschrift)
        Assert.Equal(OfficeLine.Data.Sys.Entities.BankverbindungLastschriftKZ.SEPALastschrift, gelesenInland.Lastschriftkennzeichen)
        Dim gelesenesMandat = gelesenInland.SepaMandatList.Single
        Assert.Equal({"M-NEUMANN-1", "DE89370400440532013000", "Neumann KG"},
                     {gelesenesMandat.MandatVersion.MandatsNummer, gelesenesMandat.MandatVersion.DebitorIBAN, gelesenesMandat.MandatVersion.DebitorName})
        Assert.Equal(OfficeLine.Data.Sys.Entities.MandatsStatus.aktivStandard, gelesenesMandat.AktivierungsStatus)
        Assert.Equal(OfficeLine.Data.Sys.Entities.MandatsTyp.Dauermandat, gelesenesMandat.MandatsTyp)
        Assert.Equal(#2026-03-01#, gelesenesMandat.SignierungsDatum.Value)

        ' An inactive mandate's reference may change with the mandate, but not to one another mandate holds.
        gelesenInland.AddOrGetSepaMandat("M-NEUMANN-2")
        ' Saving with a new reference adds a second mandate next to the first; the Single lookup
        ' below depends on both being stored.
        service.Save(gelesenInland)
        ' The list is loaded again, and the domestic account is again the first by Attribut, so
        ' the second mandate is edited as stored.
        gelesenInland = DirectCast(service.GetBankverbindungList(adresse.AdresseId).OrderBy(Function(b) b.Attribut).First, OfficeLine.Data.Sys.Entities.IBankverbindungInland)
        Dim inaktiv = gelesenInland.SepaMandatList.Single(Function(m) m.MandatVersion.MandatsNummer = "M-NEUMANN-2")
        inaktiv.SignierungsDatum = #2026-04-01#
        ' The reference is set through SepaMandatVersionBase to the first mandate's number, so the
        ' save below has to be refused.
        DirectCast(inaktiv.MandatVersion, OfficeLine.Data.Sys.Base.SepaMandatVersionBase).MandatsNummer = "M-NEUMANN-1"
        ' Assert.Throws(Of Exception) passes only for that exact type, so the service must throw a
        ' plain Exception and not a subclass.
        Assert.Contains("Die Mandatsreferenz 'M-NEUMANN-1' ist bereits vergeben.", Assert.Throws(Of Exception)(Sub() service.Save(gelesenInland)).Message)

        ' gelesen comes from the first read, before the mandate change, so the foreign account is
        ' checked exactly as it was saved.
        Dim gelesenAusland = DirectCast(gelesen(1), OfficeLine.Data.Sys.Entities.IBankverbindungAusland)
        ' The country key AT and, below, the EU transfer kind are expected even though the test
        ' sets neither.
        Assert.Equal({"AT611904300234573201", "AT", "BSPBATWWXXX"}, {gelesenAusland.IBAN, gelesenAusland.Laenderschluessel, gelesenAusland.BicSwift})
        Assert.Equal(OfficeLine.Data.Sys.Entities.BankverbindungTransaktionsart.EUStandardUeberweisung, gelesenAusland.Transaktionsart)
        Assert.Empty(gelesenAusland.SepaMandatList)
    End Sub

    <Fact>
    Public Sub AnInvalidIbanIsRefusedWithItsMessage()
        Dim service = _company.Importer.BankverbindungService
        ' Under ISO 13616 the check digits 00 can never be valid, so this IBAN fails its check.
        Dim bank = service.GetNewBankverbindung(1, "DE00 3704 0044 0532 0130 00")

        Dim ex = Assert.Throws(Of Exception)(Sub() service.Save(bank))

        Assert.Contains("Die IBAN 'DE00370400440532013000' ist ungültig.", ex.Message)
        ' Address 1 is expected to hold exactly one account from the company data, which shows the
        ' refused account was not added.
        Assert.Equal({"DE17100500000123456789"}, service.GetBankverbindungList(1).Select(Function(b) b.IBAN))
    End Sub

End Class
