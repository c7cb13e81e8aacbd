' Provides the purchase side of document handling. Every call fixes the Erfassungsart to Einkauf,
' forwards to the Repository that a subclass supplies, and casts the shared document the
' repository returns to IBelegEK. Overloads that take an IBelegart or a saved source document
' reduce to the Kennzeichen-based or id-based variants, and only those variants reach the
' repository. A transformation needs a source that has already been saved, because only its
' BelegId is passed on.
#Region "Imports"

Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Imports TORVITEC.Shared.Data

#End Region

Namespace Telrirel.Base

    Public MustInherit Class BelegEkServiceBase
        Implements IBelegEkService

#Region "Properties"

        ''' <summary>
        ''' Supplied by the subclass; every member below reaches the data store only through this
        ''' property.
        ''' </summary>
        Protected MustOverride ReadOnly Property Repository As BelegRepositoryBase

#End Region


        Public Function GetBelegarten(ByVal filter As BelegartenEkFilter) As IEnumerable(Of IBelegart) Implements IBelegEkService.GetBelegarten

            Return Repository.GetBelegarten(Erfassungsart.Einkauf, filter)

        End Function

        Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition) Implements IBelegEkService.GetUserfieldDefinition
            Return Repository.GetUserfieldDefinition(Erfassungsart.Einkauf)
        End Function

        Public Function GetNewBeleg(ByVal belegart As IBelegart, belegdatum As Date, kto As String) As IBelegEK Implements IBelegEkService.GetNewBeleg

            ' A document type of another capture kind is rejected here, before its Kennzeichen is
            ' used, because the repository call below always passes Einkauf whatever the type was.
            If belegart.Erfassunngsart <> Erfassungsart.Einkauf Then
                Throw New Exception(My.Resources.Resources.BelegEkNotEinkaufsbelegError)
            End If

            Return GetNewBeleg(belegart.Kennzeichen, belegdatum, kto)

        End Function
        Public Function GetNewBeleg(ByVal belegkennzeichen As String, belegdatum As Date, kto As String) As IBelegEK Implements IBelegEkService.GetNewBeleg

            ' DirectCast throws InvalidCastException if the repository returns an object that does
            ' not implement IBelegEK.
            Return DirectCast(Repository.GetNewBeleg(Erfassungsart.Einkauf, belegkennzeichen, belegdatum, kto), IBelegEK)

        End Function


        Public Function GetNewTransformedBeleg(quellbeleg As IBelegEK, zielbelegart As IBelegart, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegEK Implements IBelegEkService.GetNewTransformedBeleg

            Return GetNewTransformedBeleg(quellbeleg, zielbelegart.Kennzeichen, belegdatum, mitPositionen)

        End Function

        Public Function GetNewTransformedBeleg(quellbeleg As IBelegEK, zielbelegkennzeichen As String, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegEK Implements IBelegEkService.GetNewTransformedBeleg

            ' An unsaved source is refused because the repository receives only its BelegId, not
            ' the in-memory object with its pending changes.
            If quellbeleg.IsNew Then
                Throw New Exception(My.Resources.Resources.BelegEkQuellbelegUnsavedError)
            End If

            Return GetNewTransformedBeleg(quellbeleg.BelegId, zielbelegkennzeichen, belegdatum, mitPositionen)

        End Function

        Public Function GetNewTransformedBeleg(quellbelegId As Integer, zielbelegart As IBelegart, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegEK Implements IBelegEkService.GetNewTransformedBeleg

            Return GetNewTransformedBeleg(quellbelegId, zielbelegart.Kennzeichen, belegdatum, mitPositionen)

        End Function

        Public Function GetNewTransformedBeleg(quellbelegId As Integer, zielbelegkennzeichen As String, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegEK Implements IBelegEkService.GetNewTransformedBeleg

            Return CType(Repository.GetNewTransformedBeleg(Erfassungsart.Einkauf, quellbelegId, zielbelegkennzeichen, belegdatum, mitPositionen), IBelegEK)

        End Function

        Public Function GetBeleg(belID As Integer) As IBelegEK Implements IBelegEkService.GetBeleg

            Return CType(Repository.GetBeleg(Erfassungsart.Einkauf, belID), IBelegEK)

        End Function

        ''' <summary>
        ''' Save and Delete pass the purchase document straight to the repository, whose signature
        ''' takes any shared document, so no Erfassungsart is added on these paths.
        ''' </summary>
        Public Sub Save(beleg As IBelegEK) Implements IBelegEkService.Save

            Repository.Save(beleg)

        End Sub

        Public Sub Delete(beleg As IBelegEK) Implements IBelegEkService.Delete

            Repository.Delete(beleg)

        End Sub

    End Class

End Namespace
