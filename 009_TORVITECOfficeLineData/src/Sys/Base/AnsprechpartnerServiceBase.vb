' Provides a contact-person service built on an abstract repository. Every lookup overload turns
' its arguments into an AnsprechpartnerFilter and sends it through GetAnsprechpartnerList(filter),
' the one read that reaches the repository. Derived classes supply the repository and the factory
' for new concrete entities. The list overloads of Save and Delete work item by item and record
' each outcome in a ResultInfo rather than stopping at the first failure. The single-item
' overloads wrap them and turn a recorded failure into an exception.
Namespace Sys.Base
Public MustInherit Class AnsprechpartnerServiceBase
    Implements IAnsprechpartnerService

    ''' <summary>
    ''' Storage layer supplied by the derived class; every read, save, delete and metadata call in
    ''' this class goes through it.
    ''' </summary>
    Protected MustOverride ReadOnly Property Repository As AnsprechpartnerRepositoryBase
    ''' <summary>
    ''' Creates a new, unsaved entity of the concrete derived type for the given address ID;
    ''' GetNewAnsprechpartner only exposes it through the interface.
    ''' </summary>
    Protected MustOverride Function GetNewDerivedAnsprechpartner(adresseID As Integer) As AnsprechpartnerBase

    Public Function GetNewAnsprechpartner(adresseId As Integer) As Entities.IAnsprechpartner Implements IAnsprechpartnerService.GetNewAnsprechpartner
        Return GetNewDerivedAnsprechpartner(adresseId)
    End Function

    ''' <summary>
    ''' Looks up through a filter that holds just this ID. No match returns Nothing and one match
    ''' returns the entity; more than one match throws, because an ID should identify a single
    ''' contact.
    ''' </summary>
    Public Function GetAnsprechpartner(id As Integer) As Entities.IAnsprechpartner Implements IAnsprechpartnerService.GetAnsprechpartner
        Dim filter As New IAnsprechpartnerService.AnsprechpartnerFilter
        filter.IdList.Add(id)

        Dim result = GetAnsprechpartnerList(filter)
        Select Case result.Count
            Case 0
                Return Nothing
            Case 1
                Return result(0)
            Case Else
                Throw New Exception(My.Resources.TooManyResults)
        End Select
    End Function

    Public Function GetAnsprechpartnerList(idList As IEnumerable(Of Integer)) As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerList
        Dim filter As New IAnsprechpartnerService.AnsprechpartnerFilter
        filter.IdList.AddRange(idList)
        Return GetAnsprechpartnerList(filter)
    End Function

    ''' <summary>
    ''' Every address overload reduces to the ID-list overload below; an IAdresse contributes its
    ''' AdresseId.
    ''' </summary>
    Public Function GetAnsprechpartnerListForAdresse(adresseID As Integer) As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerListForAdresse
        Return GetAnsprechpartnerListForAdresse({adresseID})
    End Function
    Public Function GetAnsprechpartnerListForAdresse(adresseIdList As IEnumerable(Of Integer)) As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerListForAdresse
        Dim filter As New IAnsprechpartnerService.AnsprechpartnerFilter
        filter.AdresseIdList.AddRange(adresseIdList)
        Return GetAnsprechpartnerList(filter)
    End Function
    Public Function GetAnsprechpartnerListForAdresse(adresse As Entities.IAdresse) As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerListForAdresse
        Return GetAnsprechpartnerListForAdresse({adresse.AdresseId})
    End Function
    Public Function GetAnsprechpartnerListForAdresse(adresseList As IEnumerable(Of Entities.IAdresse)) As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerListForAdresse
        Return GetAnsprechpartnerListForAdresse(adresseList.Select(Function(item) item.AdresseId))
    End Function

    ''' <summary>
    ''' The account overloads work the same way: each reduces to the string-list overload, and an
    ''' IKontokorrentShared contributes its KtoId.
    ''' </summary>
    Public Function GetAnsprechpartnerListForKto(kto As String) As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerListForKto
        Return GetAnsprechpartnerListForKto({kto})
    End Function
    Public Function GetAnsprechpartnerListForKto(ktoList As IEnumerable(Of String)) As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerListForKto
        Dim filter As New IAnsprechpartnerService.AnsprechpartnerFilter
        filter.KtoList.AddRange(ktoList)
        Return GetAnsprechpartnerList(filter)
    End Function
    Public Function GetAnsprechpartnerListForKto(kto As Entities.IKontokorrentShared) As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerListForKto
        Return GetAnsprechpartnerListForKto({kto.KtoId})
    End Function
    Public Function GetAnsprechpartnerListForKto(ktoList As IEnumerable(Of Entities.IKontokorrentShared)) As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerListForKto
        Return GetAnsprechpartnerListForKto(ktoList.Select(Function(item) item.KtoId))
    End Function

    ''' <summary>
    ''' Passes a new filter with no criteria added; what that selects is decided by the repository.
    ''' </summary>
    Public Function GetAnsprechpartnerList() As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerList
        Return GetAnsprechpartnerList(New IAnsprechpartnerService.AnsprechpartnerFilter)
    End Function
    ''' <summary>
    ''' All lookup overloads end here, so this is the only read that reaches the repository.
    ''' </summary>
    Public Function GetAnsprechpartnerList(filter As IAnsprechpartnerService.AnsprechpartnerFilter) As IEnumerable(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.GetAnsprechpartnerList
        Return Repository.GetAnsprechpartnerList(filter)
    End Function

    ''' <summary>
    ''' Saves one entity through the list overload. A failure throws with the message recorded for
    ''' that entity, while an unchanged entity is only marked ignored and returns without error.
    ''' </summary>
    Public Sub Save(anprechpartner As Entities.IAnsprechpartner) Implements IAnsprechpartnerService.Save
        Dim res = Save({anprechpartner})
        If res.CountFailed > 0 Then
            Throw New Exception(res.FailedItems.Item(anprechpartner))
        End If
    End Sub
    ''' <summary>
    ''' Each item goes into one bucket of the result. Unknown types and failed validation or storage
    ''' count as failed, entities that are not dirty count as ignored, and the rest count as
    ''' successful.
    ''' </summary>
    Public Function Save(ansprechpartnerList As IEnumerable(Of Entities.IAnsprechpartner)) As ResultInfo(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.Save
        Dim result As New ResultInfo(Of Entities.IAnsprechpartner)
        For Each anprechpartner In ansprechpartnerList
            If TypeOf anprechpartner Is AnsprechpartnerBase Then
                ' Entities that are not dirty are skipped without validation and without touching
                ' storage.
                If CType(anprechpartner, [Shared].Data.IEntity).IsDirty Then
                    Dim tmp = CType(anprechpartner, AnsprechpartnerBase)
                    ' Because of AndAlso, Repository.Save runs only after Validate succeeds; if
                    ' either step fails, the entity's error summary becomes the failure reason.
                    If tmp.Validate() AndAlso
                                Repository.Save(tmp) Then
                        ' After a successful write, the dirty state is cleared and the timestamp
                        ' is refreshed from the repository, so the entity matches the stored row.
                        tmp.ResetDirty(Repository.GetCurrentTimestamp(tmp))
                        result.AddSuccessfulItem(tmp)
                    Else
                        result.AddFailedItem(tmp, tmp.GetErrorSummary)
                    End If
                Else
                    result.AddIgnoredItem(anprechpartner)
                End If
            Else
                result.AddFailedItem(anprechpartner, String.Format(My.Resources.UnknownType, anprechpartner.GetType.ToString))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Deletes one entity through the list overload and throws with the recorded reason if it
    ''' failed.
    ''' </summary>
    Public Sub Delete(ansprechpartner As Entities.IAnsprechpartner) Implements IAnsprechpartnerService.Delete
        Dim res = Delete({ansprechpartner})
        If res.CountFailed > 0 Then
            Throw New Exception(res.FailedItems.Item(ansprechpartner))
        End If
        res = Nothing
    End Sub
    ''' <summary>
    ''' Unlike Save, there is no dirty check here: each AnsprechpartnerBase must pass
    ''' IsDeleteAllowed before Repository.Delete is attempted.
    ''' </summary>
    Public Function Delete(ansprechpartnerList As IEnumerable(Of Entities.IAnsprechpartner)) As ResultInfo(Of Entities.IAnsprechpartner) Implements IAnsprechpartnerService.Delete
        Dim result As New ResultInfo(Of Entities.IAnsprechpartner)
        For Each ansprechpartner In ansprechpartnerList
            If TypeOf ansprechpartner Is AnsprechpartnerBase Then
                Dim partner = CType(ansprechpartner, AnsprechpartnerBase)
                ' Passed to IsDeleteAllowed and used as the failure reason when that check refuses
                ' the deletion.
                Dim info As String = String.Empty
                If Repository.IsDeleteAllowed(partner, info) Then
                    If Repository.Delete(partner) Then
                        result.AddSuccessfulItem(partner)
                    Else
                        ' A failed storage delete reports the entity's error summary, not info.
                        result.AddFailedItem(partner, partner.GetErrorSummary)
                    End If
                Else
                    result.AddFailedItem(partner, info)
                End If
            Else
                result.AddFailedItem(ansprechpartner, String.Format(My.Resources.UnknownType, ansprechpartner.GetType.ToString))
            End If
        Next
        Return result
    End Function

    Public Function GetMaxPropertyLength(propertyName As String) As Integer? Implements IAnsprechpartnerService.GetMaxPropertyLength
        Return Repository.GetMaxPropertyLength(propertyName)
    End Function

    Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition) Implements IAnsprechpartnerService.GetUserfieldDefinition
        Return Repository.GetUserFieldDefinition()
    End Function

End Class
End Namespace
