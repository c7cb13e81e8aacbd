' Handles general-ledger accounts by passing storage to the Repository that a derived class
' supplies, along with the way a new account is created. Every lookup goes through
' GetSachkontoList, using a filter that starts from GetFilterAlle and is narrowed by the account
' numbers given. The batch forms of Save and Delete never throw for a single item: each item is
' recorded in a ResultInfo as successful, failed with a message, or ignored. The single-item forms
' call the batch forms and throw the message recorded for the failed item.
Imports TORVITEC.OfficeLine.Data.Rewe.Entities
Imports TORVITEC.Shared.Data

Namespace Rewe.Base
Public MustInherit Class SachkontoServiceBase
   Implements ISachkontoService

#Region "Properties"

   Protected MustOverride ReadOnly Property Repository As SachkontoRepositoryBase

#End Region ' Properties

#Region "Methods"

   Public Function GetNewSachkonto(saKtoPraefix As String) As ISachkonto Implements ISachkontoService.GetNewSachkonto
      Dim newSaKto As SachkontoBase = GetDerivedNewSachkonto(saKtoPraefix)

      ' A new account is rejected when the derived class gave it no number, or when the repository
      ' already has that number; the message includes the prefix.
      If String.IsNullOrWhiteSpace(newSaKto.SaKtoId) OrElse Repository.ExistsSaKto(newSaKto.SaKtoId) Then
         Throw New Exception(String.Format(My.Resources.SachkontoNummerNotDeterminedError, saKtoPraefix))
      End If
      Return newSaKto
   End Function

   Protected MustOverride Function GetDerivedNewSachkonto(saKtoPraefix As String) As SachkontoBase


   Public Function GetSachkonto(saKto As String) As ISachkonto Implements ISachkontoService.GetSachkonto

      Dim saKtos As IEnumerable(Of ISachkonto)
      Dim filter As ISachkontoService.SachkontoFilter = ISachkontoService.SachkontoFilter.GetFilterAlle
      ' Adding the number to SaKtoIdLikeList narrows the "all" filter to accounts matching it, so
      ' the count below can exceed one.
      filter.SaKtoIdLikeList.Add(saKto)
      saKtos = GetSachkontoList(filter)

      ' No match gives Nothing and exactly one gives that account; two or more throw
      ' TooManyResults rather than picking one.
      Select Case saKtos.Count
         Case 0
            Return Nothing
         Case 1
            Return saKtos.ElementAtOrDefault(0)
         Case Else
            Throw New Exception(My.Resources.TooManyResults)
      End Select

   End Function

   Public Function GetSachkontoList(filter As ISachkontoService.SachkontoFilter) As IEnumerable(Of ISachkonto) Implements ISachkontoService.GetSachkontoList
      Return Repository.GetSachkontoList(filter)
   End Function


   Public Function GetSachkonten() As IEnumerable(Of ISachkonto) Implements ISachkontoService.GetSachkonten
      Dim filter As ISachkontoService.SachkontoFilter = ISachkontoService.SachkontoFilter.GetFilterAlle
      Return GetSachkontoList(filter)

   End Function


   Public Function GetSachkonten(saKto As IEnumerable(Of String)) As IEnumerable(Of ISachkonto) Implements ISachkontoService.GetSachkonten
      Dim filter As ISachkontoService.SachkontoFilter = ISachkontoService.SachkontoFilter.GetFilterAlle
      filter.SaKtoIdLikeList.AddRange(saKto)
      Return GetSachkontoList(filter)
   End Function


   Public Sub Save(sachkonto As ISachkonto) Implements ISachkontoService.Save
      ' The item itself is the key for its message in FailedItems, so only a failure of this one
      ' item is rethrown.
      Dim result As ResultInfo(Of ISachkonto) = Save({sachkonto})
      If result.CountFailed > 0 Then
         Throw New Exception(result.FailedItems.Item(sachkonto))
      End If
   End Sub
   Public Function Save(sachkontoList As IEnumerable(Of ISachkonto)) As ResultInfo(Of ISachkonto) Implements ISachkontoService.Save
      Dim result As New ResultInfo(Of ISachkonto)
      Dim saKto As SachkontoBase

      ' Items that are not SachkontoBase fail with UnknownType, unchanged items are ignored, and
      ' changed items are saved only after Validate succeeds.
      For Each item As ISachkonto In sachkontoList
         If Not TypeOf item Is SachkontoBase Then
            result.AddFailedItem(item, String.Format(My.Resources.UnknownType, item.GetType.ToString))
         ElseIf item.IsDirty Then
            saKto = CType(item, SachkontoBase)
            If saKto.Validate Then
               If Repository.Save(saKto) Then
                  ' IsNew is checked before ResetDirty, so the number of a newly inserted account
                  ' is released from the repository's cache only after it has been saved.
                  If saKto.IsNew Then Repository.ReleaseSaKtoNummerFromCache(saKto.SaKtoId)
                  ' The saved item is reset with the timestamp the repository now reports for its
                  ' row.
                  saKto.ResetDirty(Repository.GetCurrentTimestamp(saKto))
                  result.AddSuccessfulItem(saKto)

               Else
                  result.AddFailedItem(saKto, saKto.GetErrorSummary)
               End If
            Else
               result.AddFailedItem(saKto, saKto.GetErrorSummary)
            End If
         Else
            result.AddIgnoredItem(item)
         End If
      Next

      Return result

   End Function


   Public Sub Delete(sachkonto As ISachkonto) Implements ISachkontoService.Delete
      Dim result As ResultInfo(Of ISachkonto) = Delete({sachkonto})
      If result.CountFailed > 0 Then
         Throw New Exception(result.FailedItems.Item(sachkonto))
      End If
      result = Nothing

   End Sub


   Public Function Delete(sachkontoList As IEnumerable(Of ISachkonto)) As ResultInfo(Of ISachkonto) Implements ISachkontoService.Delete
      Dim result As New ResultInfo(Of ISachkonto)
      Dim saKto As SachkontoBase

      For Each item As ISachkonto In sachkontoList
         If Not TypeOf item Is SachkontoBase Then
            result.AddFailedItem(item, String.Format(My.Resources.UnknownType, item.GetType.ToString))
            Continue For
         End If
         saKto = CType(item, SachkontoBase)
         ' Accounts the entity says may not be deleted fail with their error summary, without
         ' touching the repository.
         If saKto.IsDeleteAllowed Then
            ' When Repository.Delete returns False, the failure message also comes from the
            ' entity's error summary.
            If Repository.Delete(saKto) Then
               result.AddSuccessfulItem(saKto)
            Else
               result.AddFailedItem(saKto, saKto.GetErrorSummary)
            End If
         Else
            result.AddFailedItem(saKto, saKto.GetErrorSummary)
         End If
      Next

      Return result

   End Function


   ''' <summary>
   ''' Lengths, the number mask and user-field definitions come straight from the repository.
   ''' </summary>
   Public Function GetMaxPropertyLength(propertyName As String) As Integer? Implements ISachkontoService.GetMaxPropertyLength
      Return Repository.GetMaxPropertyLength(propertyName)
   End Function

   Public Function GetSachkontoMask() As IMask Implements ISachkontoService.GetSachkontoMask
      Return Repository.GetMask
   End Function


   Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition) Implements ISachkontoService.GetUserfieldDefinition
      Return Repository.GetUserFieldDefinition
   End Function


#End Region ' Methods

End Class
End Namespace
