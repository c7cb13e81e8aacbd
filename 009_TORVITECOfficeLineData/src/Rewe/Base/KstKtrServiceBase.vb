' Service layer for cost centres and cost units: it creates, reads, saves and deletes KstKtrBase
' entities through a Repository and an entity factory, both supplied by derived classes. Each
' single-item Save or Delete wraps its entity in a one-element array, calls the list version, and
' throws the stored error message if that item failed. The list versions return a ResultInfo that
' sorts each item into successful, failed or ignored. Saving runs Validate, then the repository
' save, releases the reserved number of new entities, and resets the dirty state with a fresh
' timestamp.
Imports TORVITEC.Shared.Data
Imports TORVITEC.OfficeLine.Data.Rewe.Entities

Namespace Rewe.Base
  Public MustInherit Class KstKtrServiceBase
    Implements IKstKtrService

    Protected MustOverride ReadOnly Property Repository As KstKtrRepositoryBase
    ''' <summary>
    ''' istKst True requests a cost centre, False a cost unit; the returned entity is expected to
    ''' carry a proposed id already.
    ''' </summary>
    Protected MustOverride Function GetNewDerivedEntity(ByVal prefix As String, ByVal istKst As Boolean) As KstKtrBase

#Region "Create, Read, Save, Delete"

    Public Function GetNewKostenstelle(kstPraefix As String) As IKstKtr Implements IKstKtrService.GetNewKostenstelle
      Dim kst As KstKtrBase = GetNewDerivedEntity(kstPraefix, True)
      ' Fails when the factory produced no id or an id that already exists; the exception message
      ' includes the prefix.
      If String.IsNullOrWhiteSpace(kst.KstStelleId) OrElse (Repository.ExistsKstKtr(kst.KstStelleId)) Then
        Throw New Exception( _
          String.Format(My.Resources.KstStelleValidateErrorIdNotDetermined, kstPraefix))
      Else
        Return kst
      End If
    End Function

    Public Function GetNewKostentraeger(ktrPraefix As String) As IKstKtr Implements IKstKtrService.GetNewKostentraeger
      Dim ktr As KstKtrBase = GetNewDerivedEntity(ktrPraefix, False)
      If String.IsNullOrWhiteSpace(ktr.KstStelleId) OrElse (Repository.ExistsKstKtr(ktr.KstStelleId)) Then
        Throw New Exception( _
          String.Format(My.Resources.KstTraegerValidateErrorIdNotDetermined, ktrPraefix))
      Else
        Return ktr
      End If
    End Function

    ''' <summary>
    ''' Searches all records with the given id in IdLikeList: no match returns Nothing, one match
    ''' returns it, more than one match throws TooManyResults.
    ''' </summary>
    Public Function GetKostenstelle(kstStelle As String) As IKstKtr Implements IKstKtrService.GetKostenstelle
      Dim filter As IKstKtrService.KstKtrFilter = IKstKtrService.KstKtrFilter.GetFilterAlle
      filter.IdLikeList.Add(kstStelle)
      Dim result As IEnumerable(Of IKstKtr) = GetKostenstelleList(filter)
      Select Case result.Count
        Case 0
          Return Nothing
        Case 1
          Return result(0)
        Case Else
          Throw New Exception(My.Resources.TooManyResults)
      End Select
    End Function

    Public Function GetKostentraeger(kstTraeger As String) As IKstKtr Implements IKstKtrService.GetKostentraeger
      Dim filter As IKstKtrService.KstKtrFilter = IKstKtrService.KstKtrFilter.GetFilterAlle
      filter.IdLikeList.Add(kstTraeger)
      Dim result As IEnumerable(Of IKstKtr) = GetKostentraegerList(filter)
      Select Case result.Count
        Case 0
          Return Nothing
        Case 1
          Return result(0)
        Case Else
          Throw New Exception(My.Resources.TooManyResults)
      End Select
    End Function

    Public Function GetKostenstelleList(ByVal filter As IKstKtrService.KstKtrFilter) As System.Collections.Generic.IEnumerable(Of IKstKtr) Implements IKstKtrService.GetKostenstelleList
      Return Repository.GetKostenstelleList(filter)
    End Function

    Public Function GetKostentraegerList(ByVal filter As IKstKtrService.KstKtrFilter) As IEnumerable(Of IKstKtr) Implements IKstKtrService.GetKostentraegerList
      Return Repository.GetKostentraegerList(filter)
    End Function

    Public Function GetKostenstelleList() As System.Collections.Generic.IEnumerable(Of IKstKtr) Implements IKstKtrService.GetKostenstelleList
      ' The parameterless list uses the active-only filter, while the overloads taking ids use the
      ' filter for all records.
      Dim filter As IKstKtrService.KstKtrFilter = IKstKtrService.KstKtrFilter.GetFilterNurAktive
      Return Repository.GetKostenstelleList(filter)
    End Function

    Public Function GetKostenstelleList(ByVal kstStellen As System.Collections.Generic.IEnumerable(Of String)) As System.Collections.Generic.IEnumerable(Of IKstKtr) Implements IKstKtrService.GetKostenstelleList
      Dim filter As IKstKtrService.KstKtrFilter = IKstKtrService.KstKtrFilter.GetFilterAlle
      filter.IdLikeList.AddRange(kstStellen)
      Return Repository.GetKostenstelleList(filter)
    End Function

    Public Function GetKostentraegerList() As IEnumerable(Of IKstKtr) Implements IKstKtrService.GetKostentraegerList
      Dim filter As IKstKtrService.KstKtrFilter = IKstKtrService.KstKtrFilter.GetFilterNurAktive
      Return Repository.GetKostentraegerList(filter)
    End Function

    Public Function GetKostentraegerList(ByVal kstTraeger As IEnumerable(Of String)) As IEnumerable(Of IKstKtr) Implements IKstKtrService.GetKostentraegerList
      Dim filter As IKstKtrService.KstKtrFilter = IKstKtrService.KstKtrFilter.GetFilterAlle
      filter.IdLikeList.AddRange(kstTraeger)
      Return Repository.GetKostentraegerList(filter)
    End Function

    ''' <summary>
    ''' Throws only for a failed item; an item skipped because it was not dirty returns without
    ''' error.
    ''' </summary>
    Public Sub Save(ByVal kstKtr As IKstKtr) Implements IKstKtrService.Save
      Dim result As ResultInfo(Of IKstKtr) = Save(New IKstKtr() {kstKtr})
      If result.CountFailed > 0 Then
        Throw New Exception(result.FailedItems(kstKtr))
      Else
        Return
      End If
    End Sub

    Public Function Save(ByVal kstKtrList As System.Collections.Generic.IEnumerable(Of IKstKtr)) As ResultInfo(Of IKstKtr) Implements IKstKtrService.Save
      Dim result As New ResultInfo(Of IKstKtr)

      For Each kstKtr As IKstKtr In kstKtrList
        ' Anything not derived from KstKtrBase fails with UnknownType, since only that base type
        ' can be validated and saved.
        If Not TypeOf kstKtr Is KstKtrBase Then
          result.AddFailedItem(kstKtr, String.Format(My.Resources.UnknownType, kstKtr.GetType().ToString))
        ElseIf kstKtr.IsDirty Then
          Dim derived As KstKtrBase = kstKtr

          ' AndAlso ensures the repository is not called when validation fails; either failure is
          ' reported with the entity's error summary.
          If derived.Validate AndAlso Repository.Save(derived) Then
            ' A new entity's number is released from the cache once it has been stored, before its
            ' dirty state is reset.
            If derived.IsNew Then Repository.ReleaseNummerFromCache(derived.KstPreset, derived.KstStelleId)
            derived.ResetDirty((Repository.GetCurrentTimestamp(derived)))
            result.AddSuccessfulItem(derived)
          Else
            result.AddFailedItem(derived, derived.GetErrorSummary)
          End If
        Else
          ' Entities without changes are recorded as ignored and never validated or sent to the
          ' repository.
          result.AddIgnoredItem(kstKtr)
        End If
      Next

      Return result
    End Function

    Public Sub Delete(ByVal kstKtr As IKstKtr) Implements IKstKtrService.Delete
      With Delete(New IKstKtr() {kstKtr})
        If .CountFailed > 0 Then
          Throw New Exception( _
            .FailedItems(kstKtr))
        End If
      End With
    End Sub

    Public Function Delete(ByVal kstKtrList As System.Collections.Generic.IEnumerable(Of IKstKtr)) As ResultInfo(Of IKstKtr) Implements IKstKtrService.Delete
      Dim result As New ResultInfo(Of IKstKtr)

      For Each kstKtr As IKstKtr In kstKtrList
        If Not TypeOf kstKtr Is KstKtrBase Then
          result.AddFailedItem(kstKtr, String.Format(My.Resources.UnknownType, kstKtr.GetType().ToString))
        Else
          Dim derived As KstKtrBase = kstKtr
          ' Delete rules are checked first; the repository delete only runs when IsDeleteAllowed
          ' passes, and both failure paths report the entity's error summary.
          If derived.IsDeleteAllowed Then
            If Repository.Delete(derived) Then
              result.AddSuccessfulItem(derived)
            Else
              result.AddFailedItem(derived, derived.GetErrorSummary)
            End If
          Else
            result.AddFailedItem(derived, derived.GetErrorSummary)
          End If
        End If
      Next

      Return result
    End Function

#End Region

#Region "Property information"

    Public Function GetMaxPropertyLength(propertyName As String) As Integer? Implements IKstKtrService.GetMaxPropertyLength
      Return Repository.GetMaxPropertyLength(propertyName)
    End Function

    Public Function GetKostenstelleMask() As IMask Implements IKstKtrService.GetKostenstelleMask
      ' True requests the cost-centre mask, False the cost-unit mask.
      Return Repository.GetMask(True)
    End Function

    Public Function GetKostentraegerMask() As IMask Implements IKstKtrService.GetKostentraegerMask
      Return Repository.GetMask(False)
    End Function

    Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition) Implements IKstKtrService.GetUserfieldDefinition
      Return Repository.GetUserFieldDefinition
    End Function

#End Region

  End Class
End Namespace
