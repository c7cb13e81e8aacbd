''' <summary>
''' Tests the open-item accounts service on a company database of its own per test. Numbering from
''' an initial takes the next free number on each call, even before a save, so two calls give
''' consecutive numbers. A saved debtor reads back with its payment condition and user field, and
''' its address takes its matchcode. Saving from a copy read before someone else's save fails with a
''' "changed" message. Deactivation shows in the filters. An account that has postings or references
''' cannot be deleted, its address cannot be deleted while the account exists, and a booked account
''' keeps its account type.
''' </summary>
Public Class KontokorrentTests
    Implements IDisposable

    Private ReadOnly _company As New TestCompany

    Public Sub Dispose() Implements IDisposable.Dispose
        _company.Dispose()
    End Sub

    <Fact>
    Public Sub ADebtorNumberedFromAnInitialIsSavedReadBackAndDeleted()
        Dim adressen = _company.Importer.AdresseService
        Dim konten = _company.Importer.KontokorrentService
        Dim adresse = adressen.GetNewAdresse()
        adresse.Name1 = "Neumann KG"
        adresse.LieferOrt = "Köln"
        adressen.Save(adresse)

        Dim debitor = konten.GetNewDebitor("D1", adresse.AdresseId)
        Assert.Equal("D100003", debitor.KtoId)
        Assert.Equal("D100004", konten.GetNewDebitor("D1", 0).KtoId)
        debitor.Matchcode = "Neumann KG, Köln"
        debitor.ZKD.SetZKD("14S30N")
        debitor.UserFields("USER_Bonitaet").Value = "B"
        konten.Save(debitor)

        Dim gelesen = konten.GetDebitor("D100003")
        Assert.Equal({"Neumann KG, Köln", "14S30N", "B"}, {gelesen.Matchcode, gelesen.ZKD.ZahlungskondId, CStr(gelesen.UserFields("USER_Bonitaet").Value)})
        Assert.Equal(14S, gelesen.ZKD.Skontobedingung1)
        Assert.Equal("Neumann KG, Köln", adressen.GetAdresse("D100003").Matchcode)

        Dim andererBenutzer = konten.GetDebitor("D100003")
        andererBenutzer.Matchcode = "Neumann"
        andererBenutzer.UserFields("USER_Bonitaet").Value = Nothing
        andererBenutzer.IsAktiv = False
        konten.Save(andererBenutzer)
        Assert.Equal({"D100003"}, konten.GetDebitorList(OfficeLine.Data.Sys.IKontokorrentService.KontokorrentFilter.GetFilterInaktivOnly).Select(Function(d) d.KtoId))
        Assert.DoesNotContain("D100003", konten.GetDebitorList(OfficeLine.Data.Sys.IKontokorrentService.KontokorrentFilter.GetFilterAktivOnly).Select(Function(d) d.KtoId))
        gelesen.Matchcode = "Neumann KG"
        Assert.Contains("geändert", Assert.Throws(Of Exception)(Sub() konten.Save(gelesen)).Message)

        konten.Delete(andererBenutzer)
        Assert.Null(konten.GetDebitor("D100003"))
        adressen.Delete(adresse)
        Assert.Null(adressen.GetAdresse(adresse.AdresseId))
    End Sub

    <Fact>
    Public Sub ABookedAccountInUseIsNotDeleted()
        Dim konten = _company.Importer.KontokorrentService

        Dim ex = Assert.Throws(Of Exception)(Sub() konten.Delete(konten.GetKreditor("K100001")))

        Assert.Contains("bebucht", ex.Message)
        Assert.Contains("Einkaufsbelegen", ex.Message)
        Assert.Contains("Hauptlieferant", ex.Message)
        Assert.Contains("Disposition", ex.Message)
        Assert.NotNull(konten.GetKreditor("K100001"))
        Assert.Contains("Konto", Assert.Throws(Of Exception)(Sub() _company.Importer.AdresseService.Delete(_company.Importer.AdresseService.GetAdresse("K100001"))).Message)
    End Sub

    <Fact>
    Public Sub ABookedAccountKeepsItsSpecialFunction()
        Dim konten = _company.Importer.KontokorrentService
        Dim debitor = konten.GetDebitor("D100001")
        debitor.KtoTyp = OfficeLine.Data.Sys.Entities.KtoTyp.Einmalkto

        Assert.Contains("Sonderfunktion", Assert.Throws(Of Exception)(Sub() konten.Save(debitor)).Message)
        Assert.Equal(OfficeLine.Data.Sys.Entities.KtoTyp.Standard, konten.GetDebitor("D100001").KtoTyp)
    End Sub

End Class
