' Builds, loads, saves and deletes Bankverbindung entities, passing storage work to a repository
' that each subclass supplies through the Repository property. New entities come from the two
' abstract factory methods, one for Inland and one for Ausland, and the IBAN-based overload picks
' between them. Every entry point that takes an IAdresse or IKontokorrentShared only reads its
' AdresseId and forwards it to the Integer overload. Single-item Save and Delete wrap the item in
' a one-element array, run the list version, and turn a failed result into an exception. The list
' versions report each item as successful, failed or ignored in a ResultInfo.
Imports System.ComponentModel
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
Public MustInherit Class BankverbindungServiceBase
    Implements IBankverbindungService

    Protected MustOverride ReadOnly Property Repository As BankverbindungRepositoryBase

#Region "NewBankverbindung"

    ''' <summary>
    ''' Subclasses create the concrete entities here. The result must also implement
    ''' IBankverbindungShared, and the Ausland one must implement IBankverbindungAusland, because
    ''' the callers below cast to those interfaces.
    ''' </summary>
    Protected MustOverride Function GetNewDerivedBankverbindungInland(adresseID As Integer) As BankverbindungInlandBase
    Protected MustOverride Function GetNewDerivedBankverbindungAusland(adresseID As Integer) As BankverbindungAuslandBase

    Public Function GetNewBankverbindung(adresse As IAdresse, ibanOrAuslandkontonr As String) As IBankverbindungShared Implements IBankverbindungService.GetNewBankverbindung
        Return Me.GetNewBankverbindung(adresse.AdresseId, ibanOrAuslandkontonr)
    End Function

    Public Function GetNewBankverbindung(kto As IKontokorrentShared, ibanOrAuslandkontonr As String) As IBankverbindungShared Implements IBankverbindungService.GetNewBankverbindung
        Return Me.GetNewBankverbindung(kto.AdresseId, ibanOrAuslandkontonr)
    End Function

    ''' <summary>
    ''' Picks the entity type from the account number. A valid IBAN starting with "DE" after
    ''' upper-casing gives an Inland entity. Any other valid IBAN gives an Ausland entity, with
    ''' Laenderschluessel set to Truncate(2) of the upper-cased value, shared charges and EU
    ''' standard transfer. For example, "fr00123456789012" is valid (FR00, 16 characters), so it
    ''' becomes Ausland with Laenderschluessel "FR". Any value that is not a valid IBAN also becomes
    ''' Ausland, but with Auslandszahlungsverkehr and no Laenderschluessel.
    ''' </summary>
    Public Function GetNewBankverbindung(adresseID As Integer, ibanOrAuslandkontonr As String) As IBankverbindungShared Implements IBankverbindungService.GetNewBankverbindung
        If BankverbindungSharedBase.IsValidIban(ibanOrAuslandkontonr) Then
            If ibanOrAuslandkontonr.ToUpper.StartsWith("DE") Then
                Dim newInlandsBank = Me.GetNewDerivedBankverbindungInland(adresseID)
                DirectCast(newInlandsBank, IBankverbindungShared).IBAN = ibanOrAuslandkontonr.ToUpper
                Return newInlandsBank
            Else
                Dim newAuslandsbank = Me.GetNewDerivedBankverbindungAusland(adresseID)
                DirectCast(newAuslandsbank, IBankverbindungShared).IBAN = ibanOrAuslandkontonr.ToUpper
                With DirectCast(newAuslandsbank, IBankverbindungAusland)
                    .Laenderschluessel = ibanOrAuslandkontonr.ToUpper.Truncate(2)
                    .Entgeltregelung = BankverbindungEntgeltregelung.Entgeltteilung
                    .Transaktionsart = BankverbindungTransaktionsart.EUStandardUeberweisung
                End With
                Return newAuslandsbank
            End If
        Else
            Dim newAuslandsbank = Me.GetNewDerivedBankverbindungAusland(adresseID)
            ' The value is passed as given, but the IBAN setter still upper-cases it and removes
            ' spaces.
            DirectCast(newAuslandsbank, IBankverbindungShared).IBAN = ibanOrAuslandkontonr
            With DirectCast(newAuslandsbank, IBankverbindungAusland)
                .Entgeltregelung = BankverbindungEntgeltregelung.Entgeltteilung
                .Transaktionsart = BankverbindungTransaktionsart.Auslandszahlungsverkehr
            End With
            Return newAuslandsbank
        End If
    End Function

    Public Function GetNewInlandsbankverbindung(adresseID As Integer) As IBankverbindungInland Implements IBankverbindungService.GetNewInlandsbankverbindung
        Return Me.GetNewDerivedBankverbindungInland(adresseID)
    End Function

    Public Function GetNewInlandsbankverbindung(adresse As IAdresse) As IBankverbindungInland Implements IBankverbindungService.GetNewInlandsbankverbindung
        Return Me.GetNewDerivedBankverbindungInland(adresse.AdresseId)
    End Function

    Public Function GetNewInlandsbankverbindung(kto As IKontokorrentShared) As IBankverbindungInland Implements IBankverbindungService.GetNewInlandsbankverbindung
        Return Me.GetNewDerivedBankverbindungInland(kto.AdresseId)
    End Function

    Public Function GetNewAuslandsbankverbindung(adresseID As Integer) As IBankverbindungAusland Implements IBankverbindungService.GetNewAuslandsbankverbindung
        Return Me.GetNewDerivedBankverbindungAusland(adresseID)
    End Function

    Public Function GetNewAuslandsbankverbindung(adresse As IAdresse) As IBankverbindungAusland Implements IBankverbindungService.GetNewAuslandsbankverbindung
        Return Me.GetNewDerivedBankverbindungAusland(adresse.AdresseId)
    End Function

    Public Function GetNewAuslandsbankverbindung(kto As IKontokorrentShared) As IBankverbindungAusland Implements IBankverbindungService.GetNewAuslandsbankverbindung
        Return Me.GetNewDerivedBankverbindungAusland(kto.AdresseId)
    End Function

#End Region

#Region "GetBankverbindung"

    ''' <summary>
    ''' Filters on this one id. No match returns Nothing, and more than one match throws the
    ''' TooManyResults resource text instead of picking one.
    ''' </summary>
    Public Function GetBankverbindung(id As Integer) As IBankverbindungShared Implements IBankverbindungService.GetBankverbindung
        Dim filter As New IBankverbindungService.BankverbindungFilter
        filter.IdList.Add(id)

        Dim bk = Me.Repository.GetBankverbindungList(filter)

        Select Case bk.Count
            Case 1
                Return bk(0)
            Case 0
                Return Nothing
            Case Else
                Throw New Exception(My.Resources.TooManyResults)
        End Select
    End Function

    Public Function GetBankverbindungList(adresseId As Integer) As IEnumerable(Of IBankverbindungShared) Implements IBankverbindungService.GetBankverbindungList
        Dim filter As New IBankverbindungService.BankverbindungFilter()
        filter.AdresseIdList.Add(adresseId)
        Return Me.Repository.GetBankverbindungList(filter)
    End Function

    Public Function GetBankverbindungList(filter As IBankverbindungService.BankverbindungFilter) As IEnumerable(Of IBankverbindungShared) Implements IBankverbindungService.GetBankverbindungList
        Return Me.Repository.GetBankverbindungList(filter)
    End Function

#End Region

#Region "Save"

    ''' <summary>
    ''' Throws only when the item failed. The message is the one stored under this item, so an
    ''' ignored (not dirty) item returns quietly.
    ''' </summary>
    Public Sub Save(bankverbindung As IBankverbindungShared) Implements IBankverbindungService.Save
        Dim res = Me.Save({bankverbindung})

        If res.CountFailed > 0 Then Throw New Exception(res.FailedItems.Item(bankverbindung))
    End Sub

    ''' <summary>
    ''' Checks each item in turn and never stops early, so one failure does not block the rest.
    ''' Items that are not BankverbindungSharedBase fail with their type name. Clean items are
    ''' ignored without validation. Dirty items must pass Validate, which can set the standard
    ''' flags, and are checked for dirtiness again before the repository save.
    ''' </summary>
    Public Function Save(bankverbindungList As IEnumerable(Of IBankverbindungShared)) As ResultInfo(Of IBankverbindungShared) Implements IBankverbindungService.Save
        Dim ret As New ResultInfo(Of IBankverbindungShared)
        For Each item In bankverbindungList
            If TypeOf item IsNot BankverbindungSharedBase Then
                ret.AddFailedItem(item, String.Format(My.Resources.UnknownType, item.GetType.ToString))
            ElseIf Not CType(item, IEntity).IsDirty Then
                ret.AddIgnoredItem(item)
            Else
                Dim kunde = DirectCast(item, BankverbindungSharedBase)

                If kunde.Validate Then
                    If kunde.IsDirty Then
                        If Me.Repository.Save(kunde) Then
                            ' After a successful save, the entity takes the repository's current
                            ' timestamp and clears its own dirty flags and those of its mandates.
                            ' This keeps it in step with the stored row, so the next save compares
                            ' against fresh state.
                            kunde.ResetDirty(Me.Repository.GetCurrentTimestamp(kunde))
                            ret.AddSuccessfulItem(kunde)
                        Else
                            ret.AddFailedItem(kunde, kunde.GetErrorSummary)
                        End If
                    Else
                        ret.AddIgnoredItem(kunde)
                    End If
                Else
                    ret.AddFailedItem(kunde, kunde.GetErrorSummary)
                End If
            End If
        Next
        Return ret
    End Function

#End Region

#Region "Delete"

    Public Sub Delete(bankverbindung As IBankverbindungShared) Implements IBankverbindungService.Delete
        Dim res = Me.Delete({bankverbindung})

        If res.CountFailed > 0 Then Throw New Exception(res.FailedItems.Item(bankverbindung))
        res = Nothing
    End Sub

    ''' <summary>
    ''' A delete is refused when the repository's IsDeleteAllowed returns False. The message given
    ''' to that call then becomes the failure text. A failed repository delete reports the entity's
    ''' error summary instead.
    ''' </summary>
    Public Function Delete(bankverbindungList As IEnumerable(Of IBankverbindungShared)) As ResultInfo(Of IBankverbindungShared) Implements IBankverbindungService.Delete
        Dim ret As New ResultInfo(Of IBankverbindungShared)

        For Each item In bankverbindungList
            If TypeOf item IsNot BankverbindungSharedBase Then
                ret.AddFailedItem(item, String.Format(My.Resources.UnknownType, item.GetType.ToString))
            Else
                Dim bv = DirectCast(item, BankverbindungSharedBase)
                Dim msg As String = String.Empty
                If Me.Repository.IsDeleteAllowed(bv, msg) Then
                    If Me.Repository.Delete(bv) Then
                        ret.AddSuccessfulItem(bv)
                    Else
                        ret.AddFailedItem(bv, bv.GetErrorSummary)
                    End If
                Else
                    ret.AddFailedItem(bv, msg)
                End If
            End If
        Next
        Return ret
    End Function

#End Region

    ''' <summary>
    ''' Passes the repository's answer on unchanged. A Nothing result means the repository gave no
    ''' limit for that name.
    ''' </summary>
    Public Function GetMaxPropertyLength(propertyName As String) As Integer? Implements IBankverbindungService.GetMaxPropertyLength
        Return Me.Repository.GetMaxPropertyLength(propertyName)
    End Function
End Class
End Namespace
