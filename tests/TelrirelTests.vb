''' <summary>
''' Deleting a representative who is assigned to debtors throws with a message saying so, and the
''' representative stays.
''' </summary>
Public Class TelrirelTests
    Implements IDisposable

    Private ReadOnly _company As New TestCompany

    Public Sub Dispose() Implements IDisposable.Dispose
        _company.Dispose()
    End Sub

    <Fact>
    Public Sub ARepresentativeOfADebtorIsNotDeleted()
        Dim service = _company.Importer.VertreterService

        Dim ex = Assert.Throws(Of Exception)(Sub() service.Delete(service.GetVertreter("V0001")))

        Assert.Contains("Debitoren zugeordnet", ex.Message)
        Assert.NotNull(service.GetVertreter("V0001"))
    End Sub

End Class
