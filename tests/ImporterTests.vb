''' <summary>
''' Tests the importer on a company database of its own per test. Every value list except posting
''' periods and posting circles comes back non-empty from the database. A date in the fiscal year
''' maps to its period, and one outside maps to 0. Preferences set through one importer are read
''' back by a new importer for the same user, with the default returned for an unset data type.
''' SaveSageEntities throws with the service's own message when the service rejects an entity. A
''' group saved repeatedly from the same object, including a change of its key, ends up as a single
''' renamed entry.
''' </summary>
Public Class ImporterTests
    Implements IDisposable

    Private ReadOnly _company As New TestCompany

    Public Sub Dispose() Implements IDisposable.Dispose
        _company.Dispose()
    End Sub

    <Fact>
    Public Sub EveryListComesFromTheCompanyDatabase()
        Assert.Equal({"ALLG", "PRIV"}, _company.Importer.GetComboBoxValues(ComboBoxValueType.Adressgruppen, False).Select(Function(v) CStr(v.Value)))
        Assert.Equal({"V0001", "V0002"}, _company.Importer.GetComboBoxValues(ComboBoxValueType.Vertreter, False).Select(Function(v) CStr(v.Value)))

        ' Posting periods and posting circles are offered by no list of the factory.
        For Each type In [Enum].GetValues(GetType(ComboBoxValueType)).Cast(Of ComboBoxValueType).Except({ComboBoxValueType.Buchungsperioden, ComboBoxValueType.Buchungskreise})
            Assert.True(_company.Importer.GetComboBoxValues(type, False).Any, type.ToString)
        Next
    End Sub

    <Fact>
    Public Sub GetPeriodeForDateGivesThePeriodOfTheDate()
        Assert.Equal(2026003, _company.Importer.GetPeriodeForDate(#2026-03-31 18:00#))
        Assert.Equal(0, _company.Importer.GetPeriodeForDate(#2027-01-01#))
    End Sub

    <Fact>
    Public Sub UserPreferencesComeBackFromANewImporter()
        _company.Importer.UserPreferences.SetUserPreferences("ClassicLine", IWizard.DataType.StammdatenRewe, "FilePath", "/daten/import")

        Assert.Equal("/daten/import", _company.NewImporter(_company.User).UserPreferences.GetUserPreferences("ClassicLine", IWizard.DataType.StammdatenRewe, "FilePath", ""))
        Assert.Equal("-", _company.NewImporter(_company.User).UserPreferences.GetUserPreferences("ClassicLine", IWizard.DataType.Buchungsdaten, "FilePath", "-"))
    End Sub

    <Fact>
    Public Sub SaveSageEntitiesPassesOnWhatAServiceRefuses()
        Dim kreditor = _company.Importer.KontokorrentService.GetKreditor("K100001")
        kreditor.Matchcode = String.Empty

        Dim ex = Assert.Throws(Of Exception)(Sub() _company.Importer.SaveSageEntities(New OfficeLine.Data.Sys.Entities.IKontokorrentShared() {kreditor}))

        Assert.Equal("Der Matchcode des Kontos fehlt.", ex.Message)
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

        Assert.Equal({"ALLG Allgemein", "DRUCK Druck", "PRIV Privatkunden"}, _company.Importer.GetComboBoxValues(ComboBoxValueType.Adressgruppen, False).Select(Function(v) $"{v.Value} {v.Description}"))
    End Sub

End Class
