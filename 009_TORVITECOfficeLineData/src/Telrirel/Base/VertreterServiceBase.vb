' Public entry point for Vertreter data; it delegates storage to the Repository a derived class
' provides and entity creation to GetNewDerivedEntity. Single-item Save and Delete wrap the list
' versions and throw when that item fails, while the list versions report each item as successful,
' failed or ignored in a ResultInfo. Saving runs Validate before Repository.Save, then ResetDirty
' with the timestamp read back from the repository, and deletion runs IsDeleteAllowed before
' Repository.Delete.
Imports TORVITEC.OfficeLine.Data.Telrirel.Base
Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Imports TORVITEC.Shared.Data

Namespace Telrirel.Base
Public MustInherit Class VertreterServiceBase
    Implements IVertreterService

    Protected MustOverride ReadOnly Property Repository As VertreterRepositoryBase
    Protected MustOverride Function GetNewDerivedEntity(vertreterInitial As String) As VertreterBase

    Protected Sub New()

    End Sub

    Public Function GetNewVertreter(vertreterInitial As String) As IVertreter Implements IVertreterService.GetNewVertreter
        Dim vertreter As VertreterBase = GetNewDerivedEntity(vertreterInitial)
        ' A new entity is rejected when the derived class left its number empty or whitespace, or
        ' when that number is already stored.
        If String.IsNullOrWhiteSpace(vertreter.VertreternummerId) OrElse Repository.ExistsVertreter(vertreter.VertreternummerId) Then
            Throw New Exception(String.Format(My.Resources.Resources.VertreterValidateErrorNummerNotDetermined, vertreterInitial))
        End If
        Return vertreter
    End Function

    Public Function GetVertreter(vertreterNummer As String) As IVertreter Implements IVertreterService.GetVertreter
        Dim filter As New IVertreterService.VertreterFilter

        ' The number goes in as a like pattern, so it can match several records, and more than one
        ' match throws.
        filter.VertreternummerLikeList.Add(vertreterNummer)

        Dim result As IEnumerable(Of IVertreter) = GetVertreterList(filter)
        ' Zero matches return Nothing; Count and ElementAtOrDefault each enumerate the sequence.
        Select Case result.Count
            Case 0
                Return Nothing
            Case 1
                Return result.ElementAtOrDefault(0)
            Case Else
                Throw New Exception(My.Resources.TooManyResults)
        End Select
    End Function

    Public Function GetVertreterList(filter As IVertreterService.VertreterFilter) As IEnumerable(Of IVertreter) Implements IVertreterService.GetVertreterList
        Return Repository.GetVertreterList(filter)
    End Function

    Public Function GetVertreter() As IEnumerable(Of IVertreter) Implements IVertreterService.GetVertreter
        Dim filter As New IVertreterService.VertreterFilter(True)
        Return GetVertreterList(filter)
    End Function

    Public Sub Save(vertreter As IVertreter) Implements IVertreterService.Save
        Dim result As ResultInfo(Of IVertreter) = Save({vertreter})
        If result.CountFailed > 0 Then
            ' The error text recorded for this item becomes the exception message.
            Throw New Exception(result.FailedItems(vertreter))
        End If
    End Sub

    Public Function Save(vertreterList As IEnumerable(Of IVertreter)) As ResultInfo(Of IVertreter) Implements IVertreterService.Save
        Dim result As New ResultInfo(Of IVertreter)
        For Each vertreter As IVertreter In vertreterList
            ' Items not derived from VertreterBase fail with their type name, and entities that
            ' are not dirty are reported as ignored and not written.
            If Not TypeOf vertreter Is VertreterBase Then
                result.AddFailedItem(vertreter, String.Format(My.Resources.UnknownType, vertreter.GetType.ToString))
            ElseIf CType(vertreter, IEntity).IsDirty Then
                Dim vertreterEntity As VertreterBase = CType(vertreter, VertreterBase)
                ' AndAlso makes Repository.Save run only after Validate succeeds; if either
                ' returns False, ResetDirty is skipped and the entity's error summary is recorded.
                If vertreterEntity.Validate AndAlso Repository.Save(vertreterEntity) Then
                    If vertreterEntity.IsNew Then
                        ' Once a new entity is stored, its number no longer needs to stay reserved
                        ' in the repository cache.
                        Repository.ReleaseVertreterNummerFromCache(vertreterEntity.VertreternummerId)
                    End If
                    ' The timestamp is read back after saving so the entity carries the value now
                    ' stored.
                    vertreterEntity.ResetDirty(Repository.GetCurrentTimestamp(vertreterEntity))
                    result.AddSuccessfulItem(vertreterEntity)
                Else
                    result.AddFailedItem(vertreterEntity, vertreterEntity.GetErrorSummary)
                End If
            Else
                result.AddIgnoredItem(vertreter)
            End If
        Next
        Return result
    End Function

    Public Sub Delete(vertreter As IVertreter) Implements IVertreterService.Delete
        Dim result As ResultInfo(Of IVertreter) = Delete({vertreter})
        If result.CountFailed > 0 Then
            Throw New Exception(result.FailedItems(vertreter))
        End If
        result = Nothing
    End Sub

    Public Function Delete(vertreterList As IEnumerable(Of IVertreter)) As ResultInfo(Of IVertreter) Implements IVertreterService.Delete
        Dim result As New ResultInfo(Of IVertreter)
        For Each vertreter As IVertreter In vertreterList
            If Not TypeOf vertreter Is VertreterBase Then
                result.AddFailedItem(vertreter, String.Format(My.Resources.UnknownType, vertreter.GetType.ToString))
            Else
                Dim vertreterEntity As VertreterBase = CType(vertreter, VertreterBase)
                ' The entity's error summary is the failure text both when the delete check fails
                ' and when Repository.Delete returns False.
                If vertreterEntity.IsDeleteAllowed Then
                    If Repository.Delete(vertreterEntity) Then
                        result.AddSuccessfulItem(vertreterEntity)
                    Else
                        result.AddFailedItem(vertreterEntity, vertreterEntity.GetErrorSummary)
                    End If
                Else
                    result.AddFailedItem(vertreterEntity, vertreterEntity.GetErrorSummary)
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Gives callers the same lengths the setters use, for example 10 for VertreternummerId with
    ''' the default map.
    ''' </summary>
    Public Function GetMaxPropertyLength(propertyName As String) As Integer? Implements IVertreterService.GetMaxPropertyLength
        Return Repository.GetMaxPropertyLength(propertyName)
    End Function

    Public Function GetMask() As IMask Implements IVertreterService.GetMask
        Return Repository.GetMask
    End Function

    Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition) Implements IVertreterService.GetUserfieldDefinition
        Return Repository.GetUserFieldDefinition
    End Function

End Class
End Namespace
