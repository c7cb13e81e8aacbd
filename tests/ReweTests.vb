''' <summary>
''' Tests the accounting services on a company database of its own per test. A mask such as "T2*"
''' numbers the next cost centre, and cost units share no keys with cost centres. A booked cost
''' centre cannot become a compression account, but a new one can. A ledger account is numbered from
''' a prefix, saved, read back as tax-free and deleted, while a booked one is refused. Saving three
''' postings into a new session stores two: the one with an unknown account is counted as an error.
''' The saved postings get Tans 3 and 4, and deleting the session removes exactly them.
''' </summary>
Public Class ReweTests
    Implements IDisposable

    Private ReadOnly _company As New TestCompany

    Public Sub Dispose() Implements IDisposable.Dispose
        _company.Dispose()
    End Sub

    <Fact>
    Public Sub CostCentresAndUnitsAreNumberedByTheirMasksAndABookedOneIsNoCompressionAccount()
        Dim service = _company.Importer.KstKtrService
        Dim kst = service.GetNewKostenstelle("T2*")
        Dim ktr = service.GetNewKostentraeger("R1*")
        Assert.Equal({"T2101", "R1101"}, {kst.KstStelleId, ktr.KstStelleId})
        kst.Bezeichnung = "Lackiererei"
        ktr.Bezeichnung = "Projekt Süd"
        ktr.VerdichtungAuf = "R1000"
        service.Save(kst)
        service.Save(ktr)

        Assert.Equal("Lackiererei", service.GetKostenstelle("T2101").Bezeichnung)
        Assert.Equal("R1000", service.GetKostentraeger("R1101").VerdichtungAuf)
        Assert.Null(service.GetKostenstelle("R1101"))

        Dim gebucht = service.GetKostenstelle("T2000")
        gebucht.IsVerdichtung = True
        Assert.Contains("bebuchte Kostenstelle", Assert.Throws(Of Exception)(Sub() service.Save(gebucht)).Message)
        Dim neu = service.GetKostenstelle("T2101")
        neu.IsVerdichtung = True
        service.Save(neu)
        Assert.True(service.GetKostenstelle("T2101").IsVerdichtung)
    End Sub

    <Fact>
    Public Sub ALedgerAccountIsSavedAndABookedOneIsNotDeleted()
        Dim service = _company.Importer.SachkontoService
        Dim konto = service.GetNewSachkonto("84")
        Assert.Equal("8401", konto.SaKtoId)
        konto.Bezeichnung = "Erlöse 7 % USt"
        konto.Kontenart = OfficeLine.Data.Rewe.Entities.Kontenarten.EN_NeutraleErloese
        service.Save(konto)

        Dim gelesen = service.GetSachkonto("8401")
        Assert.Equal(OfficeLine.Data.Rewe.Entities.Kontenarten.EN_NeutraleErloese, gelesen.Kontenart)
        Assert.Equal(OfficeLine.Data.Rewe.Entities.Steuerklasse.Steuerfrei, gelesen.Steuerklasse)

        Assert.Contains("bebucht", Assert.Throws(Of Exception)(Sub() service.Delete(service.GetSachkonto("8400"))).Message)
        Assert.NotNull(service.GetSachkonto("8400"))
        service.Delete(gelesen)
        Assert.Null(service.GetSachkonto("8401"))
    End Sub

    <Fact>
    Public Sub PostingsSavedIntoANewSessionComeBackByTheirTansUntilTheSessionIsDeleted()
        Dim service = _company.Importer.BuchungenService
        Dim rechnung = service.GetNewBuchung(2026, 3, #2026-03-15#, 1)
        rechnung.SetKonten("D100002", OfficeLine.Data.Rewe.Entities.KontoTyp.Debitor, "8400", OfficeLine.Data.Rewe.Entities.KontoTyp.Sachkonto)
        rechnung.Buchungsbetrag = 119
        rechnung.AddKostenbuchung("T2100", Nothing, 100)
        rechnung.AddOpAnlage("RE-2001", #2026-03-15#, 119, "14S30N")
        Dim zahlung = service.GetNewBuchung(2026, 3, #2026-03-16#, 1)
        zahlung.SetKonten("1200", OfficeLine.Data.Rewe.Entities.KontoTyp.Sachkonto, "D100001", OfficeLine.Data.Rewe.Entities.KontoTyp.Debitor)
        zahlung.Buchungsbetrag = 1190
        zahlung.AddOpAusgleich("RE-1001", 1190, 0)
        Dim falsch = service.GetNewBuchung(2026, 3, #2026-03-16#, 1)
        falsch.SetKonten("9999", OfficeLine.Data.Rewe.Entities.KontoTyp.Sachkonto, "D100001", OfficeLine.Data.Rewe.Entities.KontoTyp.Debitor)
        falsch.Buchungsbetrag = 10

        Dim status = service.SaveIntoNewSitzung("Import März", 2026003, #2026-03-31#, 1, True, {rechnung, zahlung, falsch})

        Assert.Equal({3, 2, 1}, {status.CountBuchungenTotal, status.CountBuchungenSuccessfullySaved, status.CountBuchungenErrorSaved})
        Assert.Contains("9999", status.Errors.Single)
        Assert.Equal({3, 4}, {rechnung.TanID, zahlung.TanID})
        Dim gelesen = service.GetBuchungList({3, 4}).ToList
        Assert.Equal({"AR", "ZE"}, gelesen.Select(Function(b) b.CurrentBuchungsart.Code))
        Assert.Equal({status.SitzungID, 2026003, 119D}, {CObj(gelesen(0).SitzungID), gelesen(0).Periode, gelesen(0).Buchungsbetrag})
        Assert.Equal(OfficeLine.Data.Rewe.Entities.Steuerart.UstHaben, gelesen(0).Steuerart)
        Assert.Equal("T2100", gelesen(0).Kostenbuchungen.Single.Kostenstelle)
        Assert.Equal({"RE-2001", "UEB"}, {gelesen(0).OpAnlagen.Single.OpNummer, gelesen(0).OpAnlagen.Single.Inkassoart.InkassoartId})
        Assert.Equal(#2026-03-29#, gelesen(0).OpAnlagen.Single.Skontofaelligkeit1)
        Assert.Equal({"RE-1001", "30N"}, {gelesen(1).OpAusgleiche.Single.OpNummer, gelesen(1).OpAusgleiche.Single.ZKD})

        Assert.True(service.DeleteSitzung(status.SitzungID))
        Assert.Empty(service.GetBuchungList({3, 4}))
        Assert.NotNull(service.GetBuchung(1))
    End Sub

End Class
