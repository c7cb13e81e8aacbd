' Service over a derived GruppeRepositoryBase: typed getters forward fixed GruppenTyp values to
' the repository's list query, and factory methods ask the derived class for a new entity of a
' type. Save and Delete handle lists item by item, recording each outcome in a ResultInfo rather
' than stopping at the first failure. The single-item overloads wrap the item in a one-element
' array and raise its failure as an exception.
Imports System.Collections.Generic
Imports TORVITEC.OfficeLine.Data.Sys.Entities

Namespace Sys.Base
Public MustInherit Class GruppeServiceBase
   Implements IGruppeService

   ''' <summary>
   ''' Derived services supply the concrete repository; every query, save and delete goes through
   ''' it.
   ''' </summary>
   Protected MustOverride ReadOnly Property Repository As GruppeRepositoryBase
   Protected MustOverride Function GetNewDerivedEntity(ByVal typ As GruppenTyp) As GruppeBase

   Public Function GetNewAdressgruppe() As IGruppe Implements IGruppeService.GetNewAdressgruppe
      Return GetNewDerivedEntity(GruppenTyp.Adressen)
   End Function

   Public Function GetNewKundengruppe() As IGruppe Implements IGruppeService.GetNewKundengruppe
      Return GetNewDerivedEntity(GruppenTyp.Kunden)
   End Function

   Public Function GetNewLieferantengruppe() As IGruppe Implements IGruppeService.GetNewLieferantengruppe
      Return GetNewDerivedEntity(GruppenTyp.Lieferanten)
   End Function

   Public Function GetSprachen() As IEnumerable(Of IGruppe) Implements IGruppeService.GetSprachen
      Return Repository.GetGruppeList(GruppenTyp.Sprachen)
   End Function
   Public Function GetAdressen() As IEnumerable(Of IGruppe) Implements IGruppeService.GetAdressen
      Return Repository.GetGruppeList(GruppenTyp.Adressen)
   End Function
   Public Function GetLaenderkennzeichen() As IEnumerable(Of IGruppe) Implements IGruppeService.GetLaenderkennzeichen
      Return Repository.GetGruppeList(GruppenTyp.Laenderkennzeichen)
   End Function
   Public Function GetAnreden() As IEnumerable(Of IGruppe) Implements IGruppeService.GetAnreden
      Return Repository.GetGruppeList(GruppenTyp.Anreden)
   End Function

   Public Function GetKunden() As IEnumerable(Of IGruppe) Implements IGruppeService.GetKunden
      Return Repository.GetGruppeList(GruppenTyp.Kunden)
   End Function
   Public Function GetLieferanten() As IEnumerable(Of IGruppe) Implements IGruppeService.GetLieferanten
      Return Repository.GetGruppeList(GruppenTyp.Lieferanten)
   End Function

   Public Function GetKostenstellen() As IEnumerable(Of IGruppe) Implements IGruppeService.GetKostenstellen
      Return Repository.GetGruppeList(GruppenTyp.Kostenstellen)
   End Function
   Public Function GetKostentraeger() As IEnumerable(Of IGruppe) Implements IGruppeService.GetKostentraeger
      Return Repository.GetGruppeList(GruppenTyp.Kostentraeger)
   End Function
   Public Function GetBuchungskreise() As IEnumerable(Of IGruppe) Implements IGruppeService.GetBuchungskreise
      Return Repository.GetGruppeList(GruppenTyp.Buchungskreise)
   End Function

   Public Function GetFormularvarianten() As IEnumerable(Of IGruppe) Implements IGruppeService.GetFormularvarianten
      Return Repository.GetGruppeList(GruppenTyp.Formularvarianten)
   End Function
   Public Function GetTouren() As IEnumerable(Of IGruppe) Implements IGruppeService.GetTouren
      Return Repository.GetGruppeList(GruppenTyp.Touren)
   End Function
   Public Function GetRabattgruppen() As IEnumerable(Of IGruppe) Implements IGruppeService.GetRabattgruppen
      Return Repository.GetGruppeList(GruppenTyp.Rabattgruppen)
   End Function

   ''' <summary>
   ''' Accepts any type number, including ones without a typed getter here.
   ''' </summary>
   Public Function GetGruppeValues(ByVal typ As Integer) As IEnumerable(Of IGruppe) Implements IGruppeService.GetGruppeValues
      Return Repository.GetGruppeList(typ)
   End Function


   ''' <summary>
   ''' An unchanged item is recorded as ignored, not failed, so this returns without error and
   ''' without a database write.
   ''' </summary>
   Public Sub Save(ByVal gruppe As IGruppe) Implements IGruppeService.Save
      Dim result = Save(New IGruppe() {gruppe})

      If result.CountFailed > 0 Then
         ' The failure message recorded for this item becomes the exception text.
         Throw New Exception(result.FailedItems(gruppe))
      End If
   End Sub

   Public Function Save(ByVal gruppeList As IEnumerable(Of IGruppe)) As ResultInfo(Of IGruppe) Implements IGruppeService.Save
      Dim retVal As New ResultInfo(Of IGruppe)

      For Each item In gruppeList
         'nur Items speichern, die von dieser Repository abgeleitet sind
         If Not (TypeOf item Is GruppeBase) Then
            retVal.AddFailedItem(item, String.Format(My.Resources.UnknownType, item.GetType.ToString))
            Continue For
         End If

         If item.IsDirty Then
            Dim actItem = CType(item, GruppeBase)

            ' AndAlso skips the repository save when validation fails, so the summary then holds
            ' the validation errors.
            If actItem.Validate AndAlso Repository.Save(actItem) Then
               ' Takes the timestamp the database now holds so the next concurrency check compares
               ' against the saved state; also makes a rename part of the key.
               actItem.ResetDirty(Repository.GetCurrentTimestamp(actItem))
               retVal.AddSuccessfulItem(actItem)
            Else
               ' Failure text comes from the entity's collected errors, so Validate or the
               ' repository must have added them.
               retVal.AddFailedItem(actItem, actItem.GetErrorSummary)
            End If
         Else
            retVal.AddIgnoredItem(item)
         End If
      Next
      Return retVal
   End Function

   Public Sub Delete(ByVal gruppe As IGruppe) Implements IGruppeService.Delete
      Dim result = Delete(New IGruppe() {gruppe})

      If result.CountFailed > 0 Then
         Throw New Exception(result.FailedItems(gruppe))
      End If
   End Sub

   Public Function Delete(ByVal gruppeList As IEnumerable(Of IGruppe)) As ResultInfo(Of IGruppe) Implements IGruppeService.Delete
      Dim retVal As New ResultInfo(Of IGruppe)
      Dim deleteAllowed As Boolean
      Dim reasonDeleteNotAllowed As String

      For Each item In gruppeList
         'nur Items löschen, die von dieser Repository abgeleitet sind
         If Not (TypeOf item Is GruppeBase) Then
            retVal.AddFailedItem(item, String.Format(My.Resources.UnknownType, item.GetType.ToString))
            Continue For
         End If

         ' Deletion does not check IsDirty, so unsaved edits do not block it.
         Dim actItem = CType(item, GruppeBase)
         ' Cleared each pass so a reason left by an earlier item is not reported for this one.
         reasonDeleteNotAllowed = String.Empty
         deleteAllowed = Repository.IsDeleteAllowed(actItem, reasonDeleteNotAllowed)

         If deleteAllowed Then
            If Repository.Delete(actItem) Then
               retVal.AddSuccessfulItem(actItem)
            Else
               ' A failed repository delete reports the entity's errors, unlike a refusal, which
               ' reports the reason from IsDeleteAllowed.
               retVal.AddFailedItem(actItem, actItem.GetErrorSummary)
            End If
         Else
            retVal.AddFailedItem(actItem, reasonDeleteNotAllowed)
         End If
      Next
      Return retVal
   End Function

   ''' <summary>
   ''' Nothing when the property has no entry in the repository's length table.
   ''' </summary>
   Public Function GetMaxPropertyLength(ByVal propertyName As String) As System.Int32? Implements IGruppeService.GetMaxPropertyLength
      Return Repository.GetMaxPropertyLength(propertyName)
   End Function

End Class
End Namespace
