' Provides the sales side of document handling and mirrors the purchase service. Every call fixes
' the Erfassungsart to Verkauf, forwards to the subclass's Repository, and casts the shared result
' to IBelegVK. A new document can be started either with a kto string or with an Integer
' interessentAdresseId. The IBelegart overloads reduce to the Kennzeichen variants, and
' transformations from a document object reduce to the id-based call, which is the only one that
' reaches the repository.
#Region "Imports"

Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Imports TORVITEC.Shared.Data

#End Region

Namespace Telrirel.Base

    Public MustInherit Class BelegVkServiceBase
        Implements IBelegVkService

#Region "Properties"

        Protected MustOverride ReadOnly Property Repository As BelegRepositoryBase

#End Region

        Public Function GetBelegarten(ByVal filter As BelegartenVkFilter) As IEnumerable(Of IBelegart) Implements IBelegVkService.GetBelegarten

            Return Repository.GetBelegarten(Erfassungsart.Verkauf, filter)

        End Function

        Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition) Implements IBelegVkService.GetUserfieldDefinition
            Return Repository.GetUserfieldDefinition(Erfassungsart.Verkauf)
        End Function

        Public Function GetNewBeleg(ByVal belegart As IBelegart, belegdatum As Date, kto As String) As IBelegVK Implements IBelegVkService.GetNewBeleg

            ' The type must belong to Verkauf because only its Kennzeichen is passed on, and the
            ' repository is then called with Verkauf regardless of the type.
            If belegart.Erfassunngsart <> Erfassungsart.Verkauf Then
                Throw New Exception(My.Resources.Resources.BelegVkNotVerkaufsbelegError)
            End If
            Return GetNewBeleg(belegart.Kennzeichen, belegdatum, kto)

        End Function
        Public Function GetNewBeleg(ByVal belegkennzeichen As String, belegdatum As Date, kto As String) As IBelegVK Implements IBelegVkService.GetNewBeleg

            Return DirectCast(Repository.GetNewBeleg(Erfassungsart.Verkauf, belegkennzeichen, belegdatum, kto), IBelegVK)

        End Function

        Public Function GetNewBeleg(ByVal belegart As IBelegart, belegdatum As Date, interessentAdresseId As Integer) As IBelegVK Implements IBelegVkService.GetNewBeleg

            ' interessentAdresseId is an Integer, so this call binds to the Integer overload below
            ' rather than the kto String overload; the type of the third argument decides which
            ' path is taken.
            Return GetNewBeleg(belegart.Kennzeichen, belegdatum, interessentAdresseId)

        End Function

        Public Function GetNewBeleg(belegkennzeichen As String, belegdatum As Date, interessentAdresseId As Integer) As IBelegVK Implements IBelegVkService.GetNewBeleg

            ' kto is sent as String.Empty, and the address id fills the optional parameter that
            ' the kto overload leaves at 0. For example, GetNewBeleg("X", d, 42) reaches the
            ' repository as (Verkauf, "X", d, "", 42).
            Return CType(Repository.GetNewBeleg(Erfassungsart.Verkauf, belegkennzeichen, belegdatum, String.Empty, interessentAdresseId), IBelegVK)

        End Function


        Public Function GetNewTransformedBeleg(quellbeleg As IBelegVK, zielbelegart As IBelegart, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegVK Implements IBelegVkService.GetNewTransformedBeleg

            Return GetNewTransformedBeleg(quellbeleg, zielbelegart.Kennzeichen, belegdatum, mitPositionen)

        End Function

        Public Function GetNewTransformedBeleg(quellbeleg As IBelegVK, zielbelegkennzeichen As String, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegVK Implements IBelegVkService.GetNewTransformedBeleg

            ' An unsaved source is refused because the repository receives only its BelegId, not
            ' the object with its pending changes.
            If quellbeleg.IsNew Then
                Throw New Exception(My.Resources.Resources.BelegEkQuellbelegUnsavedError)
            End If

            Return GetNewTransformedBeleg(quellbeleg.BelegId, zielbelegkennzeichen, belegdatum, mitPositionen)

        End Function

        Public Function GetNewTransformedBeleg(quellbelegId As Integer, zielbelegart As IBelegart, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegVK Implements IBelegVkService.GetNewTransformedBeleg

            Return GetNewTransformedBeleg(quellbelegId, zielbelegart.Kennzeichen, belegdatum, mitPositionen)

        End Function

        Public Function GetNewTransformedBeleg(quellbelegId As Integer, zielbelegkennzeichen As String, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegVK Implements IBelegVkService.GetNewTransformedBeleg

            Return CType(Repository.GetNewTransformedBeleg(Erfassungsart.Verkauf, quellbelegId, zielbelegkennzeichen, belegdatum, mitPositionen), IBelegVK)

        End Function

        Public Function GetBeleg(belID As Integer) As IBelegVK Implements IBelegVkService.GetBeleg

            Return CType(Repository.GetBeleg(Erfassungsart.Verkauf, belID), IBelegVK)

        End Function

        Public Sub Save(beleg As IBelegVK) Implements IBelegVkService.Save

            Repository.Save(beleg)

        End Sub

        Public Sub Delete(beleg As IBelegVK) Implements IBelegVkService.Delete

            Repository.Delete(beleg)

        End Sub

    End Class

End Namespace
