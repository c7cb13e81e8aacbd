' Service layer for customer and supplier accounts. It delegates storage to the Repository that
' derived classes supply, and entity creation to GetNewDerivedEntity. New accounts come from the
' factory and are rejected when their number is blank or already exists. Reads build a
' KontokorrentFilter and cast repository results to the debtor or creditor interface. Save and
' Delete process lists and report each item as successful, failed or ignored in a ResultInfo; the
' single-item overloads wrap them and turn a failure into an exception.
Imports TORVITEC.OfficeLine.Data.Sys.Base
Imports TORVITEC.OfficeLine.Data.Sys.Entities

Namespace Sys.Base
    Public MustInherit Class KontokorrentServiceBase
        Implements IKontokorrentService

#Region "Must Override"
        ''' <summary>
        ''' Factory-Methode für die Ableitungen von KontokorrentSharedBase (Kreditor und Debitor)
        ''' </summary>
        Protected MustOverride Function GetNewDerivedEntity(art As KtoArt, prefix As String, adresseId As Integer) As KontokorrentSharedBase
        ''' <summary>
        ''' Every repository call in this class goes through this property.
        ''' </summary>
        Protected MustOverride ReadOnly Property Repository As KontokorrentRepositoryBase
#End Region

#Region "Methoden"
        ''' <summary>
        ''' Liefert new Debitor mit kto='prefix + nummernkreis'
        ''' </summary>
        Public Function GetNewDebitor(ByVal debitorPrefix As String, ByVal adresseId As Integer) As IKontokorrentDebitor Implements IKontokorrentService.GetNewDebitor
            ' The factory must return a KontokorrentDebitorBase for KtoArt.Kunde, or DirectCast
            ' throws. A blank number, or one that already exists in the repository, throws an
            ' exception naming the prefix, so an existing number is never handed out as new.
            Dim debitor As KontokorrentDebitorBase = DirectCast(GetNewDerivedEntity(KtoArt.Kunde, debitorPrefix, adresseId), KontokorrentDebitorBase)
            If String.IsNullOrWhiteSpace(debitor.KtoId) OrElse Repository.ExistsKto(debitor.KtoId) Then
                Throw New Exception(String.Format(My.Resources.Resources.KontokorrentDebitornummerNotDeterminedError, debitorPrefix))
            End If
            Return debitor
        End Function

        ''' <summary>
        ''' Liefert new Kreditor mit kto='prefix + nummernkreis'
        ''' </summary>
        Public Function GetNewKreditor(ByVal kreditorPrefix As String, ByVal adresseId As Integer) As IKontokorrentKreditor Implements IKontokorrentService.GetNewKreditor
            ' Same checks as GetNewDebitor, using the creditor error text.
            Dim kreditor As KontokorrentKreditorBase = DirectCast(GetNewDerivedEntity(KtoArt.Lieferant, kreditorPrefix, adresseId), KontokorrentKreditorBase)
            If String.IsNullOrWhiteSpace(kreditor.KtoId) OrElse Repository.ExistsKto(kreditor.KtoId) Then
                Throw New Exception(String.Format(My.Resources.Resources.KontokorrentKreditornummerNotDeterminedError, kreditorPrefix))
            End If
            Return kreditor
        End Function

        ''' <summary>
        ''' Lädt einen Kto samt Sachkonten und AdresseDaten, liefert Nothing, wenn nicht gefunden bzw keine ktoId
        ''' </summary>
        Private Function IKontokorrentService_GetKto(kto As String) As IKontokorrentShared Implements IKontokorrentService.GetKto
            ' Explicit interface implementation that calls GetKto without a kind, so debtors and
            ' creditors are both searched.
            Return GetKto(kto)
        End Function

        ''' <summary>
        ''' Lädt einen Kto samt Sachkonten und AdresseDaten, liefert Nothing, wenn nicht gefunden bzw keine ktoId
        ''' </summary>
        Public Function GetDebitor(ByVal kto As String) As IKontokorrentDebitor Implements IKontokorrentService.GetDebitor
            ' Limits the search to KtoArt.Kunde; a Nothing result passes through DirectCast
            ' unchanged.
            Return DirectCast(GetKto(kto, KtoArt.Kunde), IKontokorrentDebitor)
        End Function

        ''' <summary>
        ''' Lädt einen Kto samt Sachkonten und AdresseDaten, liefert Nothing, wenn nicht gefunden bzw keine ktoId
        ''' </summary>
        Public Function GetKreditor(ByVal kto As String) As IKontokorrentKreditor Implements IKontokorrentService.GetKreditor
            Return DirectCast(GetKto(kto, KtoArt.Lieferant), IKontokorrentKreditor)
        End Function

        ''' <summary>
        ''' Lädt einen Kto samt Sachkonten und AdresseDaten, liefert Nothing, wenn nicht gefunden bzw keine ktoId
        ''' </summary>
        Public Function GetKto(ByVal kto As String, Optional ByVal ktoArt As KtoArt? = Nothing) As IKontokorrentShared
            ' Starts from the all-inclusive filter and adds the given number as the only id entry.
            ' A ktoArt of Nothing applies no restriction on kind.
            Dim filter As IKontokorrentService.KontokorrentFilter = IKontokorrentService.KontokorrentFilter.GetFilterAll()
            filter.KtoIdLikeList.Add(kto)
            Dim ktoList As IEnumerable(Of IKontokorrentShared) = Repository.GetKtoList(filter, ktoArt)
            'hier muss ich nicht erst Enumerable.ToList(ktoList), da so oder so immer alle gelesen werden
            Select Case ktoList.Count
                Case 0
                    Return Nothing
                Case 1
                    Return ktoList(0)
                Case Else
                    Throw New Exception(My.Resources.Resources.TooManyResults)
            End Select
        End Function

#Region "GetList"
        ''' <summary>
        ''' liefert alle Kontokorrente nach Filter
        ''' </summary>
        Public Function GetKtoList(ByVal filter As IKontokorrentService.KontokorrentFilter) As IEnumerable(Of IKontokorrentShared) Implements IKontokorrentService.GetKtoList
            ' Passing Nothing as the kind returns debtors and creditors alike.
            Return Repository.GetKtoList(filter, Nothing)
        End Function

        ''' <summary>
        ''' liefert alle Debitoren nach Filter
        ''' </summary>
        Public Function GetDebitorList(ByVal filter As IKontokorrentService.KontokorrentFilter) As IEnumerable(Of IKontokorrentDebitor) Implements IKontokorrentService.GetDebitorList
            ' Results are copied into a new list, and each item is cast to IKontokorrentDebitor;
            ' an item that does not implement it raises InvalidCastException.
            Dim result As New List(Of IKontokorrentDebitor)
            For Each item As IKontokorrentShared In Repository.GetKtoList(filter, KtoArt.Kunde)
                result.Add(DirectCast(item, IKontokorrentDebitor))
            Next
            Return result
        End Function

        ''' <summary>
        ''' liefert alle Kreditoren nach Filter
        ''' </summary>
        Public Function GetKreditorList(ByVal filter As IKontokorrentService.KontokorrentFilter) As IEnumerable(Of IKontokorrentKreditor) Implements IKontokorrentService.GetKreditorList
            Dim result As New List(Of IKontokorrentKreditor)
            For Each item As IKontokorrentShared In Repository.GetKtoList(filter, KtoArt.Lieferant)
                result.Add(DirectCast(item, IKontokorrentKreditor))
            Next
            Return result
        End Function
#End Region

#Region "Save/Delete"
        ''' <summary>
        ''' speichert ein Kontokorrent
        ''' </summary>
        Public Sub Save(ByVal kto As IKontokorrentShared) Implements IKontokorrentService.Save
            ' Wraps the list overload. Only a failed item throws, with its message taken from
            ' FailedItems; an unchanged account is ignored and the call returns normally.
            Dim saveResult As ResultInfo(Of IKontokorrentShared) = Save({kto})
            If saveResult.CountFailed > 0 Then
                Throw New Exception(saveResult.FailedItems(kto))
            End If
        End Sub

        ''' <summary>
        ''' speichert eine Liste von KT
        ''' </summary>
        Public Function Save(ByVal ktoList As IEnumerable(Of IKontokorrentShared)) As ResultInfo(Of IKontokorrentShared) Implements IKontokorrentService.Save
            Dim result As ResultInfo(Of IKontokorrentShared) = New ResultInfo(Of IKontokorrentShared)
            For Each kto As IKontokorrentShared In ktoList
                ' Items of any other type are marked failed with their type name instead of being
                ' cast.
                If Not (TypeOf (kto) Is KontokorrentDebitorBase OrElse TypeOf (kto) Is KontokorrentKreditorBase) Then
                    result.AddFailedItem(kto, String.Format(My.Resources.Resources.UnknownType, kto.GetType.ToString))
                ElseIf kto.IsDirty Then
                    Dim ktoBase As KontokorrentSharedBase = DirectCast(kto, KontokorrentSharedBase)
                    ' AndAlso keeps Repository.Save from running when Validate returns False. Both
                    ' kinds of failure report the entity's GetErrorSummary.
                    If ktoBase.Validate AndAlso Repository.Save(ktoBase) Then
                        ' IsNew is read before ResetDirty is called. For a new account, its number
                        ' is released from the repository's number cache once the save has
                        ' succeeded.
                        If ktoBase.IsNew Then Repository.ReleaseKtoNummerFromCache(ktoBase.KtoArt, ktoBase.KtoId)
                        ' The timestamp passed in is the one the repository reads back for this
                        ' account after the save.
                        ktoBase.ResetDirty(Repository.GetCurrentTimestamp(ktoBase))
                        result.AddSuccessfulItem(ktoBase)
                    Else
                        result.AddFailedItem(ktoBase, ktoBase.GetErrorSummary)
                    End If
                Else
                    result.AddIgnoredItem(kto)
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' löscht ein Kontokorrent
        ''' </summary>
        Public Sub Delete(ByVal kto As IKontokorrentShared) Implements IKontokorrentService.Delete
            Dim result As ResultInfo(Of IKontokorrentShared) = Delete({kto})
            If result.CountFailed > 0 Then
                Throw New Exception(result.FailedItems(kto))
            End If
            result = Nothing
        End Sub

        ''' <summary>
        ''' Löschen funktioniert IMMER nur mit expliziten Primary-Keys!
        ''' </summary>
        Public Function Delete(ByVal ktoList As IEnumerable(Of IKontokorrentShared)) As ResultInfo(Of IKontokorrentShared) Implements IKontokorrentService.Delete
            ' Delete does not look at IsDirty. Each accepted item must pass IsDeleteAllowed before
            ' Repository.Delete is called. A refusal and a failed delete both report
            ' GetErrorSummary.
            Dim result As ResultInfo(Of IKontokorrentShared) = New ResultInfo(Of IKontokorrentShared)
            For Each kto As IKontokorrentShared In ktoList
                If Not (TypeOf (kto) Is KontokorrentDebitorBase OrElse TypeOf (kto) Is KontokorrentKreditorBase) Then
                    result.AddFailedItem(kto, String.Format(My.Resources.Resources.UnknownType, kto.GetType.ToString))
                Else
                    Dim ktoBase As KontokorrentSharedBase = DirectCast(kto, KontokorrentSharedBase)
                    If ktoBase.IsDeleteAllowed Then
                        If Repository.Delete(ktoBase) Then
                            result.AddSuccessfulItem(ktoBase)
                        Else
                            result.AddFailedItem(ktoBase, ktoBase.GetErrorSummary)
                        End If
                    Else
                        result.AddFailedItem(ktoBase, ktoBase.GetErrorSummary)
                    End If
                End If
            Next
            Return result
        End Function
#End Region

        ''' <summary>
        ''' Passes straight through to the repository.
        ''' </summary>
        Public Function GetMaxPropertyLength(propertyName As String) As Integer? Implements IKontokorrentService.GetMaxPropertyLength
            Return Repository.GetMaxPropertyLength(propertyName)
        End Function

        ''' <summary>
        ''' liefert die Maskenbeschreibung für die Debitor-Nummern
        ''' </summary>
        Public Function GetDebitorMask() As IMask Implements IKontokorrentService.GetDebitorMask
            Return Repository.GetMask(KtoArt.Kunde)
        End Function

        ''' <summary>
        ''' liefert die Maskenbeschreibung für die Kreditor-Nummern
        ''' </summary>
        Public Function GetKreditorMask() As IMask Implements IKontokorrentService.GetKreditorMask
            Return Repository.GetMask(KtoArt.Lieferant)
        End Function

        ''' <summary>
        ''' liefert true, wenn schon irgendwo gebucht wurde (Bilanz!=0 oder es gibt Sachkonten)
        ''' </summary>
        Public Function IsKtoBebucht(ByVal kto As IKontokorrentShared) As Boolean Implements IKontokorrentService.IsKtoBebucht
            ' Anything not derived from KontokorrentSharedBase throws with its type name. Nothing
            ' fails the TypeOf test and then raises a NullReferenceException at GetType.
            If Not TypeOf kto Is KontokorrentSharedBase Then Throw New Exception(String.Format(My.Resources.Resources.UnknownType, kto.GetType.ToString))
            Return Repository.IsKtoBebucht(DirectCast(kto, KontokorrentSharedBase))
        End Function

        ''' <summary>
        ''' liefert die Userfeld-Definitionen 
        ''' </summary>
        Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, TORVITEC.Shared.Data.IUserFieldDefinition) Implements IKontokorrentService.GetUserfieldDefinition
            Return Repository.GetUserFieldDefinition
        End Function
#End Region

    End Class
End Namespace
