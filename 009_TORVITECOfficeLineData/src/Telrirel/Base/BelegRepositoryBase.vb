' Declares the abstract storage contract behind the purchase and sales document services. Each
' document operation takes an Erfassungsart, so one implementation can serve both sides, and
' returns the shared document type that the services then cast.
#Region "Imports"

Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Imports TORVITEC.Shared.Data

#End Region

Namespace Telrirel.Base

    Public MustInherit Class BelegRepositoryBase

        Public MustOverride Function GetBelegarten(erfassungsart As Erfassungsart, filter As BelegartenFilter) As IEnumerable(Of IBelegart)

        Public MustOverride Function GetUserfieldDefinition(erfassungsart As Erfassungsart) As IReadOnlyDictionary(Of String, IUserFieldDefinition)

        Public MustOverride Function GetBeleg(erfassungsart As Erfassungsart, belID As Integer) As IBelegShared

        ''' <summary>
        ''' interessentAdresseId defaults to 0; the sales service supplies it together with an empty
        ''' kto, and other callers leave it at 0.
        ''' </summary>
        Public MustOverride Function GetNewBeleg(erfassungsart As Erfassungsart, belegkennzeichen As String, belegdatum As Date, kto As String, Optional interessentAdresseId As Integer = 0) As IBelegShared

        Public MustOverride Function GetNewTransformedBeleg(erfassungsart As Erfassungsart, quellbelegId As Integer, zielbelegkennzeichen As String, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegShared

        Public MustOverride Sub Save(beleg As IBelegShared)

        Public MustOverride Sub Delete(beleg As IBelegShared)

        Protected MustOverride Function GetGeschaeftsjahrFromDatum(datum As Date) As Short

    End Class

End Namespace
