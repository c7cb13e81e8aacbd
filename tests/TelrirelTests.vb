Public Class TelrirelTests
    Implements IDisposable

    Private ReadOnly _company As New TestCompany

    Public Sub Dispose() Implements IDisposable.Dispose
        _company.Dispose()
    End Sub

    <Fact>
    Public Sub AVertreterNumberedByTheMaskIsSavedReadBackAndDeleted()
        Dim service = _company.Importer.VertreterService
        Dim vertreter = service.GetNewVertreter("")
        Assert.Equal("V0004", vertreter.VertreternummerId)
        Assert.Equal("V0005", service.GetNewVertreter("").VertreternummerId)

        vertreter.Matchcode = "Neumann"
        vertreter.IsHandelsvertreter = True
        service.Save(vertreter)
        Dim saved = service.GetVertreter("V0004")
        Assert.Equal({"Neumann", "True"}, {saved.Matchcode, saved.IsHandelsvertreter.ToString})

        service.Delete(saved)
        Assert.Null(service.GetVertreter("V0004"))
    End Sub

End Class
