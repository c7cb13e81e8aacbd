Public Class ServicesTests
    Implements IDisposable

    Private ReadOnly _company As New TestCompany

    Public Sub Dispose() Implements IDisposable.Dispose
        _company.Dispose()
    End Sub

    Private Function Values(type As ComboBoxValueType) As IEnumerable(Of String)
        Return _company.Importer.GetComboBoxValues(type, False).Select(Function(v) CStr(v.Value) & " " & v.Description).OrderBy(Function(s) s, StringComparer.Ordinal)
    End Function

    <Fact>
    Public Sub PaymentTermsTaxCodesFixedAccountsAndDunningLevelsComeFromTheCompanyDatabase()
        Assert.Equal({"14S30N 14 Tage 2 % Skonto, 30 Tage netto", "30N 30 Tage netto", "LS Lastschrift 8 Tage 3 % Skonto"}, Values(ComboBoxValueType.Zahlungskonditionen))
        Assert.Equal({"KK Kreditkarte", "LS Lastschrift", "UEB Überweisung"}, Values(ComboBoxValueType.Inkassoarten))
        Assert.Equal({"1 Forderungen Inland (1400)", "2 Forderungen Ausland (1410)"}, Values(ComboBoxValueType.SammelkontoDeb))
        Assert.Equal({"1 Verbindlichkeiten Inland (1600)", "2 Verbindlichkeiten Ausland (1610)"}, Values(ComboBoxValueType.SammelkontoKred))
        Assert.Equal({"0", "1", "11", "12", "2"}, Values(ComboBoxValueType.Steuercodes).Select(Function(s) s.Split(" "c)(0)))
        Assert.Equal({"1", "2", "3"}, Values(ComboBoxValueType.Mahnstufen).Select(Function(s) s.Split(" "c)(0)))

        ' A payment term carries its day terms, discount and collection type as a debtor takes them over.
        Dim ls = _company.Importer.ZahlungskonditionService.GetZahlungskonditionen().Single(Function(z) z.ZahlungskondId = "LS")
        Assert.Equal({"8", "8", "3", "Lastschrift"}, {ls.Nettobedingung.ToString, ls.Skontobedingung1.ToString, ls.Skontoprozent1.ToString("0"), ls.Inkassoart.Bezeichnung})
    End Sub

    <Fact>
    Public Sub AGroupIsSavedAgainFromTheSameObjectAlsoAfterARename()
        Dim service = _company.Importer.GruppeService
        Dim gruppe = service.GetNewAdressgruppe()
        gruppe.Gruppe = "DRV"
        service.Save(gruppe)
        gruppe.Bezeichnung = "Druckereien"
        service.Save(gruppe)
        gruppe.Gruppe = "DRUCK"
        service.Save(gruppe)
        gruppe.Bezeichnung = "Druck"
        service.Save(gruppe)

        Assert.Equal({"ALLG Allgemein", "DRUCK Druck", "PRIV Privatkunden"}, Values(ComboBoxValueType.Adressgruppen))
    End Sub

End Class
