' Address operations are routed through the Repository that a subclass supplies: reads, saves,
' deletes, maximum lengths and userfield definitions are all delegated to it, and new addresses
' come from GetNewDerivedAdresse. The single-item methods wrap the list methods: GetAdresse builds
' a filter and accepts zero or one hit, while single Save and Delete call the batch versions and
' turn a recorded failure into an exception. The batch methods check each item for AdresseBase and
' record other types as failed with their type name instead of stopping. A save runs IsDirty,
' Validate and Repository.Save in that order, then resets the dirty state with a timestamp read
' back from the repository.
Imports TORVITEC.Shared.Data
Imports TORVITEC.OfficeLine.Data.Sys.Entities

Namespace Sys.Base


  ''' <summary>
  ''' Die Basisklasse mit allen bereitzustellenden Versionsunabhängigen 
  ''' Operationen im Zusammenhang mit <see cref="IAdresse"/>
  ''' </summary>
  Public MustInherit Class AdresseServiceBase
    Implements IAdresseService

    ''' <summary>
    ''' Every database access in this class goes through this repository, so subclasses decide how
    ''' reads, writes and deletes are done.
    ''' </summary>
    Protected MustOverride ReadOnly Property Repository As AdresseRepositoryBase
    ''' <summary>
    ''' GetNewAdresse() passes Nothing here, so implementations must accept a missing kategorie.
    ''' </summary>
    Protected MustOverride Function GetNewDerivedAdresse(kategorie As TORVITEC.OfficeLine.Data.Sys.Entities.Adresskategorie) As AdresseBase


#Region "'New'- und 'Get'- Methoden"

    ''' <inheritdoc cref="IAdresseService.GetNewAdresse(Adresskategorie)"/>
    Public Function GetNewAdresse() As IAdresse Implements IAdresseService.GetNewAdresse
      Return GetNewAdresse(Nothing)
    End Function

    ''' <inheritdoc cref="IAdresseService.GetNewAdresse(Adresskategorie)"/>
    Public Function GetNewAdresse(kategorie As Adresskategorie) As IAdresse Implements IAdresseService.GetNewAdresse
      Return GetNewDerivedAdresse(kategorie)
    End Function

    ''' <inheritdoc cref="IAdresseService.GetAdresse(Integer)"/>
    Public Function GetAdresse(adresseId As Integer) As IAdresse Implements IAdresseService.GetAdresse
      Dim filter = New IAdresseService.AdresseFilter
      filter.IdList.Add(adresseId)
      Dim col = GetAdresseList(filter)
      ' Zero matches give Nothing and one match gives that address; more than one throws
      ' TooManyResults instead of picking one.
      Select Case col.Count
        Case 0
          Return Nothing
        Case 1
          Return col(0)
        Case Else
          Throw New Exception(My.Resources.TooManyResults)
      End Select
    End Function

    ''' <inheritdoc cref="IAdresseService.GetAdresse(IKontokorrentShared)"/>
    Public Function GetAdresse(kto As IKontokorrentShared) As IAdresse Implements IAdresseService.GetAdresse
      Return GetAdresse(kto.KtoId)
    End Function

    ''' <inheritdoc cref="IAdresseService.GetAdresse(String)"/>
    Public Function GetAdresse(kto As String) As IAdresse Implements IAdresseService.GetAdresse
      Dim filter = New IAdresseService.AdresseFilter
      ' The repository turns KtoIdList into a subquery on KHKKontokorrent limited to the current
      ' Mandant, so an account number maps to at most the addresses referenced there.
      filter.KtoIdList.Add(kto)
      Dim col = GetAdresseList(filter)
      Select Case col.Count
        Case 0
          Return Nothing
        Case 1
          Return col(0)
        Case Else
          Throw New Exception(My.Resources.TooManyResults)
      End Select
    End Function

#End Region

#Region "'Get'- Methoden für Collections"

    ''' <inheritdoc cref="IAdresseService.GetAdresseList()"/>
    Public Function GetAdresseList() As IEnumerable(Of IAdresse) Implements IAdresseService.GetAdresseList
      ' The parameterless overload starts from the aktiv-only filter, whereas the id overload
      ' starts from GetFilterAll.
      Dim filter = IAdresseService.AdresseFilter.GetFilterAktivOnly
      Return GetAdresseList(filter)
    End Function

    ''' <inheritdoc cref="IAdresseService.GetAdresseList(IEnumerable(Of Integer))"/>
    Public Function GetAdresseList(adressenIDs As IEnumerable(Of Integer)) As IEnumerable(Of IAdresse) Implements IAdresseService.GetAdresseList
      Dim filter = IAdresseService.AdresseFilter.GetFilterAll
      filter.IdList.AddRange(adressenIDs)
      Return GetAdresseList(filter)
    End Function

    ''' <inheritdoc cref="IAdresseService.GetAdresseList(IAdresseService.AdresseFilter)"/>
    Public Function GetAdresseList(filter As IAdresseService.AdresseFilter) As IEnumerable(Of IAdresse) Implements IAdresseService.GetAdresseList
      ' The repository calls ResetDirty on each loaded address with its own timestamp, so the
      ' returned addresses start clean.
      Return Repository.GetAdresseList(filter)
    End Function

#End Region

#Region "Save + Delete"

    ''' <inheritdoc cref="IAdresseService.Save(IAdresse)"/>
    Public Sub Save(adresse As Sys.Entities.IAdresse) Implements IAdresseService.Save
      ' The single item is wrapped in an array so the batch logic and its ResultInfo are reused.
      Dim resultInfo = Save({adresse})
      If resultInfo.CountFailed > 0 Then
        ' FailedItems is indexed by the item to get the message recorded for it.
        Throw New Exception(resultInfo.FailedItems(adresse))
      End If
    End Sub

    ''' <inheritdoc cref="IAdresseService.Save(IEnumerable(Of IAdresse))"/>
    Public Function Save(adresseList As IEnumerable(Of IAdresse)) As ResultInfo(Of IAdresse) Implements IAdresseService.Save
      Dim result = New ResultInfo(Of IAdresse)
      For Each adresse In adresseList
        If TypeOf adresse IsNot AdresseBase Then
          result.AddFailedItem(adresse, String.Format(My.Resources.UnknownType, adresse.GetType.ToString))
          Continue For
        End If
        ' Items that are not dirty are recorded as ignored, not as failed, and no database write
        ' happens for them.
        If adresse.IsDirty Then
          Dim derivedAddresse = DirectCast(adresse, AdresseBase)
          ' AndAlso means Repository.Save is never called for an address that fails Validate; both
          ' kinds of failure report GetErrorSummary.
          If derivedAddresse.Validate AndAlso Repository.Save(derivedAddresse) Then
            ' The timestamp is read back after saving rather than kept, so the entity carries the
            ' value now stored for the next timestamp comparison.
            derivedAddresse.ResetDirty(Repository.GetCurrentTimestamp(derivedAddresse))
            result.AddSuccessfulItem(derivedAddresse)
          Else
            result.AddFailedItem(derivedAddresse, derivedAddresse.GetErrorSummary)
          End If
        Else
          result.AddIgnoredItem(adresse)
        End If
      Next
      Return result
    End Function

    ''' <inheritdoc cref="IAdresseService.Delete(IAdresse)"/>
    Public Sub Delete(adresse As Sys.Entities.IAdresse) Implements IAdresseService.Delete
      Dim resultInfo = Delete({adresse})
      If resultInfo.CountFailed > 0 Then
        Throw New Exception(resultInfo.FailedItems(adresse))
      End If
      resultInfo = Nothing
    End Sub

    ''' <inheritdoc cref="IAdresseService.Delete(IEnumerable(Of IAdresse))"/>
    Public Function Delete(adresseList As IEnumerable(Of IAdresse)) As ResultInfo(Of IAdresse) Implements IAdresseService.Delete
      Dim result = New ResultInfo(Of IAdresse)
      For Each adresse In adresseList
        If TypeOf adresse IsNot AdresseBase Then
          result.AddFailedItem(adresse, String.Format(My.Resources.UnknownType, adresse.GetType.ToString))
          Continue For
        End If
        Dim derivedAddresse = DirectCast(adresse, AdresseBase)
        ' IsDeleteAllowed fills outMsg through ByRef with the reason for a refusal, which then
        ' becomes the failure message.
        Dim outMsg = String.Empty
        If Repository.IsDeleteAllowed(derivedAddresse, outMsg) Then
          Dim deleted = Repository.Delete(derivedAddresse)
          If deleted Then
            result.AddSuccessfulItem(derivedAddresse)
          Else
            ' A failed Delete uses the entity's error summary, whereas a refused delete uses
            ' outMsg.
            result.AddFailedItem(derivedAddresse, derivedAddresse.GetErrorSummary)
          End If
        Else
          result.AddFailedItem(derivedAddresse, outMsg)
        End If
      Next
      Return result
    End Function

#End Region

    ''' <inheritdoc cref="IAdresseService.GetMaxPropertyLength(String)"/>
    Public Function GetMaxPropertyLength(propertyName As String) As Integer? Implements IAdresseService.GetMaxPropertyLength
      ' The service has no length data of its own; it only forwards to the repository's lookup.
      Return Repository.GetMaxPropertyLength(propertyName)
    End Function

    ''' <inheritdoc cref="IAdresseService.GetUserfieldDefinition"/>
    Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition) Implements IAdresseService.GetUserfieldDefinition
      Return Repository.GetUserFieldDefinition
    End Function
  End Class
End Namespace
