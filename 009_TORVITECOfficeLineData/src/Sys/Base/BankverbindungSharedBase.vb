' Holds the shared fields of one Bankverbindung entity with dirty tracking, IBAN and BIC checks,
' and a child collection of SEPA mandates. The repository passed to the constructor is kept as
' _sqlHelper. It supplies SQL column lengths and names, creates mandates and counts sibling
' entries during validation. Setters pass values through SetValue so changes mark the entity
' dirty. A dirty mandate collection also makes the entity dirty. Validate gathers errors from
' derived checks and from each mandate into one Errors list, which the service's Save then reads.
Imports System.ComponentModel
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
Public MustInherit Class BankverbindungSharedBase
    Inherits EntityWithErrorCollectionBase
    Implements IBankverbindungShared

    ''' <summary>
    ''' The order matters here. _sqlHelper must be set before GetNewSepaMandatList, which casts it
    ''' to BankverbindungRepositoryBase. SetDefaultValues runs last, so its defaults are applied and
    ''' then cleared from the dirty state.
    ''' </summary>
    Protected Sub New(ByVal id As Int32, ByVal adresseId As Int32, ByVal mandantId As Int16, ByVal attribut As BankverbindungAttribut,
            ByVal timestamp As Int64, ByVal repository As BankverbindungRepositoryBase)
        Me._id = id
        Me._mandantId = mandantId
        Me._adresseId = adresseId
        Me._attribut = attribut
        Me.Timestamp = timestamp
        Me._sqlHelper = repository

        Me._sepaMandatList = Me.GetNewSepaMandatList
        AddHandler Me._sepaMandatList.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged

        Me.SetDefaultValues()
    End Sub

    Protected _id As Int32
    Protected _mandantId As Int16

    Private _adresseId As Int32

    Private _attribut As BankverbindungAttribut

    Private _matchcode As String
    Private _matchcodeIBAN As String
    Private _iban As String
    Private _bicSwift As String

    Private _isZahlung As Boolean
    Private _isLastschrift As Boolean
    Private _isZahlungStandard As Boolean
    Private _isLastschriftStandard As Boolean

    Private _bemerkung As String

    Private _kontoinhaberName As String
    Private _kontoinhaberStrasse As String
    Private _kontoinhaberPLZ As String
    Private _kontoinhaberOrt As String
    Private _kontoinhaberLand As String

    ''' <summary>
    ''' Owned by this entity. The IsDirtyChanged handler passes mandate changes up to the entity's
    ''' own dirty state.
    ''' </summary>
    Protected WithEvents _sepaMandatList As SepaMandatCollection

    ''' <summary>
    ''' Upper-cases the value, then needs two letters followed by two digits in the first four
    ''' characters, plus at least 15 characters in total, spaces included. For example,
    ''' "de001234567890123" passes, while "1A00..." fails. Only the prefix and length are checked.
    ''' </summary>
    Public Shared Function IsValidIban(kontonummer As String) As Boolean
        If kontonummer.ToUpper.Truncate(4) Like "[A-Z][A-Z][0-9][0-9]" AndAlso kontonummer.Length >= 15 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function IsValidBic(bic As String, landerCode As String) As Boolean
        Return IsValidSwift(bic, landerCode)
    End Function

    ''' <summary>
    ''' landerCode is placed straight into the Like pattern between four letters and two
    ''' letter-or-digit characters. An 8-character code such as "ABCDFRPP" matches when landerCode
    ''' is "FR", and an 11-character code may add three more such characters. The input is not
    ''' upper-cased first.
    ''' </summary>
    Public Shared Function IsValidSwift(swift As String, landerCode As String) As Boolean
        Dim rule8chars = "[A-Z][A-Z][A-Z][A-Z]" & landerCode & "[A-Z,0-9][A-Z,0-9]"
        Dim rule11chars = rule8chars & "[A-Z,0-9][A-Z,0-9][A-Z,0-9]"
        If swift Like rule8chars OrElse swift Like rule11chars Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "Properties"

    Public ReadOnly Property Id As Int32 Implements IBankverbindungShared.Id
        Get
            Return Me._id
        End Get
    End Property

    Public ReadOnly Property MandantId As Int16 Implements IBankverbindungShared.MandantId
        Get
            Return Me._mandantId
        End Get
    End Property

    Public ReadOnly Property AdresseId As Int32 Implements IBankverbindungShared.AdresseId
        Get
            Return Me._adresseId
        End Get
    End Property

    Public ReadOnly Property Attribut As BankverbindungAttribut  Implements IBankverbindungShared.Attribut
        Get
            Return Me._attribut
        End Get
    End Property

#End Region

#Region "AllProperties"

#Region "Matchcode"

    Public Property Matchcode As String Implements IBankverbindungShared.Matchcode
        Get
            Return Me._matchcode
        End Get
        Set(value As String)
            ' Each string setter cuts the value to the SQL column length reported by _sqlHelper
            ' for that property before storing it.
            Me.SetValue("Matchcode", Me._matchcode, value.Truncate(Me._sqlHelper.GetSqlMaxLength("Matchcode")))
        End Set
    End Property

    Public Property MatchcodeIBAN As String Implements IBankverbindungShared.MatchcodeIBAN
        Get
            Return Me._matchcodeIBAN
        End Get
        Set(value As String)
            Me.SetValue("MatchcodeIBAN", Me._matchcodeIBAN, value.Truncate(Me._sqlHelper.GetSqlMaxLength("MatchcodeIBAN")))
        End Set
    End Property

#End Region

#Region "IBAN/Swift"

    Public Property IBAN As String Implements IBankverbindungShared.IBAN
        Get
            Return Me._iban
        End Get
        Set(value As String)
            ' Spaces are removed and the value upper-cased before comparing, so "de00 1234" and
            ' "DE001234" count as the same value. The hook and the matchcode update run only on a
            ' real change.
            Dim newVal As String = value.ToUpper.Replace(" ", String.Empty)
            If Me.IsNotEqual(Me._iban, newVal) Then
                Me.SetValue("IBAN", Me._iban, newVal.Truncate(Me._sqlHelper.GetSqlMaxLength("IBAN")))
                Me.AfterSetIBAN()
                Me.UpdateIbanMatchcode()
            End If
        End Set
    End Property

    Public Property BicSwift As String Implements IBankverbindungShared.BicSwift
        Get
            Return Me._bicSwift
        End Get
        Set(value As String)
            ' Unlike IBAN, the BIC is stored as given apart from truncation, and it also rebuilds
            ' MatchcodeIBAN when it changes.
            If Me.IsNotEqual(Me._bicSwift, value) Then
                Me.SetValue("BicSwift", Me._bicSwift, value.Truncate(Me._sqlHelper.GetSqlMaxLength("BicSwift")))
                Me.UpdateIbanMatchcode()
            End If
        End Set
    End Property

#End Region

#Region "ZahlungsverkehrStatus"

    Public Property IsZahlung As Boolean Implements IBankverbindungShared.IsZahlung
        Get
            Return Me._isZahlung
        End Get
        Set(value As Boolean)
            Me.SetValue("IsZahlung", Me._isZahlung, value)
        End Set
    End Property

    Public Property IsLastschrift As Boolean Implements IBankverbindungShared.IsLastschrift
        Get
            Return Me._isLastschrift
        End Get
        Set(value As Boolean)
            Me.SetValue("IsLastschrift", Me._isLastschrift, value)
        End Set
    End Property

    Public Property IsZahlungStandard As Boolean Implements IBankverbindungShared.IsZahlungStandard
        Get
            Return Me._isZahlungStandard
        End Get
        Set(value As Boolean)
            Me.SetValue("IsZahlungStandard", Me._isZahlungStandard, value)
        End Set
    End Property

    Public Property IsLastschriftStandard As Boolean Implements IBankverbindungShared.IsLastschriftStandard
        Get
            Return Me._isLastschriftStandard
        End Get
        Set(value As Boolean)
            Me.SetValue("IsLastschriftStandard", Me._isLastschriftStandard, value)
        End Set
    End Property

#End Region

    Public Property Bemerkung As String Implements IBankverbindungShared.Bemerkung
        Get
            Return Me._bemerkung
        End Get
        Set(value As String)
            Me.SetValue("Bemerkung", Me._bemerkung, value.Truncate(Me._sqlHelper.GetSqlMaxLength("Bemerkung")))
        End Set
    End Property

    Public Property KontoinhaberName As String Implements IBankverbindungShared.KontoinhaberName
        Get
            Return Me._kontoinhaberName
        End Get
        Set(value As String)
            Me.SetValue("KontoinhaberName", Me._kontoinhaberName, value.Truncate(Me._sqlHelper.GetSqlMaxLength("KontoinhaberName")))
        End Set
    End Property

    Public Property KontoinhaberStrasse As String Implements IBankverbindungShared.KontoinhaberStrasse
        Get
            Return Me._kontoinhaberStrasse
        End Get
        Set(value As String)
            Me.SetValue("KontoinhaberStrasse", Me._kontoinhaberStrasse, value.Truncate(Me._sqlHelper.GetSqlMaxLength("KontoinhaberStrasse")))
        End Set
    End Property

    Public Property KontoinhaberPLZ As String Implements IBankverbindungShared.KontoinhaberPLZ
        Get
            Return Me._kontoinhaberPLZ
        End Get
        Set(value As String)
            Me.SetValue("KontoinhaberPLZ", Me._kontoinhaberPLZ, value.Truncate(Me._sqlHelper.GetSqlMaxLength("KontoinhaberPLZ")))
        End Set
    End Property

    Public Property KontoinhaberOrt As String Implements IBankverbindungShared.KontoinhaberOrt
        Get
            Return Me._kontoinhaberOrt
        End Get
        Set(value As String)
            Me.SetValue("KontoinhaberOrt", Me._kontoinhaberOrt, value.Truncate(Me._sqlHelper.GetSqlMaxLength("KontoinhaberOrt")))
        End Set
    End Property

    Public Property KontoinhaberLand As String Implements IBankverbindungShared.KontoinhaberLand
        Get
            Return Me._kontoinhaberLand
        End Get
        Set(value As String)
            Me.SetValue("KontoinhaberLand", Me._kontoinhaberLand, value.Truncate(Me._sqlHelper.GetSqlMaxLength("KontoinhaberLand")))
        End Set
    End Property

    Public ReadOnly Property SepaMandatList As IEnumerable(Of ISepaMandat) Implements IBankverbindungShared.SepaMandatList
        Get
            Return Me._sepaMandatList
        End Get
    End Property

#End Region

#Region "Dirtyness Handled"
    ''' <summary>
    ''' Makes the base class's own dirty flag public. It is added to the ignored field list below so
    ''' the base class does not treat it as a data property.
    ''' </summary>
    Public Overloads ReadOnly Property IsBaseDirty As Boolean
        Get
            Return MyBase.IsBaseDirty
        End Get
    End Property

    Protected Overrides Function GetIgnoredFieldList() As List(Of String)
        Dim ret = MyBase.GetIgnoredFieldList
        ret.Add(NameOf(IsBaseDirty))
        Return ret
    End Function

    ''' <summary>
    ''' The entity also counts as dirty when any change is pending in its mandate collection.
    ''' </summary>
    Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean
        If Me._sepaMandatList.IsDirty Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Used after a save so the stored timestamp and the cleared dirty state change together.
    ''' </summary>
    Friend Sub ResetDirty(ByVal newTimestamp As Long)
        Me.Timestamp = newTimestamp
        Me.ResetDirtyFlag()
    End Sub

    Protected Overrides Sub ResetDirtyFlagOfSubEntities()
        Me._sepaMandatList.ResetDirty()
    End Sub

#End Region

    Protected _sqlHelper As ISqlMatchingHelper

    Protected Overridable Function GetNewSepaMandatList() As SepaMandatCollection
        Return New SepaMandatCollection(DirectCast(Me._sqlHelper, BankverbindungRepositoryBase).SepaMandatRepository)
    End Function

    ''' <summary>
    ''' Sets IsZahlung to True, then resets dirtiness with the current timestamp so this default is
    ''' not seen as a user change, and marks the entity as new.
    ''' </summary>
    Protected Overridable Sub SetDefaultValues()
        Me.IsZahlung = True
        Me.ResetDirty(Me.Timestamp)
        Me.IsNew = True
    End Sub

    ''' <summary>
    ''' Builds the text from whichever parts are present. IBAN "DE001234" and BIC "ABCDDEFF" give
    ''' "IBAN DE001234 BIC ABCDDEFF". A BIC alone gives "BIC ABCDDEFF" because Trim removes the
    ''' leading space. Neither gives an empty string. It is written through the setter, so it is
    ''' truncated and tracked as dirty.
    ''' </summary>
    Private Sub UpdateIbanMatchcode()
        Dim matchcode As String = String.Empty
        If Not String.IsNullOrWhiteSpace(Me.IBAN) Then
            matchcode = "IBAN " & Me.IBAN
        End If
        If Not String.IsNullOrWhiteSpace(Me.BicSwift) Then
            matchcode = Trim(matchcode & " BIC " & Me.BicSwift)
        End If
        Me.MatchcodeIBAN = matchcode
    End Sub

    Protected Overridable Sub AfterSetIBAN()

    End Sub

    Public Delegate Sub AddErrorMessage(msg As String)

    ''' <summary>
    ''' Clears old errors, then runs the subclass checks. For a new entity, it makes IsZahlung or
    ''' IsLastschrift the standard when the repository counts zero other entries for this AdresseId
    ''' and Id. Each mandate reports its errors into this entity through the AddError delegate.
    ''' Returns True only when no errors were collected.
    ''' </summary>
    Public Overridable Function Validate() As Boolean Implements IBankverbindungShared.Validate
        Me.ClearErrors()
        Me.ValidateBankverbindung()

        Dim countBankverbinungen As Int32 = DirectCast(Me._sqlHelper, BankverbindungRepositoryBase).GetCountBankverbinungen(Me.AdresseId, Me.Id)

        If Me.IsNew AndAlso Me.IsZahlung AndAlso Not Me.IsZahlungStandard AndAlso countBankverbinungen = 0 Then Me.IsZahlungStandard = True
        If Me.IsNew AndAlso Me.IsLastschrift AndAlso Not Me.IsLastschriftStandard AndAlso countBankverbinungen = 0 Then Me.IsLastschriftStandard = True

        Dim addErrSub As New AddErrorMessage(AddressOf MyBase.AddError)
        For Each mandat As SepaMandatBase In Me.SepaMandatList
            mandat.Validate(addErrSub)
        Next

        If Me.Errors.Count > 0 Then Return False
        Return True
    End Function

    Protected MustOverride Sub ValidateBankverbindung()

    Private Function AddOrGetSepaMandat(mandatsreferenz As String) As ISepaMandat Implements IBankverbindungShared.AddOrGetSepaMandat
        Return Me.AddOrGetSepaMandant(mandatsreferenz)
    End Function

    ''' <summary>
    ''' A non-blank reference returns the first mandate whose MandatsNummer equals it. Otherwise the
    ''' repository creates a new mandate for this entity, which gets the reference if one was given
    ''' and is added to the collection. A blank reference always creates a new mandate, which is how
    ''' AddNewSepaMandat works.
    ''' </summary>
    Public Function AddOrGetSepaMandant(mandatsreferenz As String) As SepaMandatBase
        Dim mandat As SepaMandatBase = Nothing
        If Not String.IsNullOrWhiteSpace(mandatsreferenz) Then mandat = Me._sepaMandatList.FirstOrDefault(Function(item As SepaMandatBase) item.MandatVersion.MandatsNummer = mandatsreferenz)
        If mandat Is Nothing Then
            mandat = DirectCast(Me._sqlHelper, BankverbindungRepositoryBase).GetNewSepaMandat(Me)
            If Not String.IsNullOrWhiteSpace(mandatsreferenz) Then mandat.MandatVersion.MandatsNummer = mandatsreferenz
            Me.AddSepaMandat(mandat)
        End If
        Return mandat
    End Function

    Private Function IBankverbindungShared_AddNewSepaMandat() As ISepaMandat Implements IBankverbindungShared.AddNewSepaMandat
        Return Me.AddNewSepaMandat()
    End Function

    Public Function AddNewSepaMandat() As SepaMandatBase
        Return Me.AddOrGetSepaMandant(String.Empty)
    End Function

    Friend Sub AddSepaMandat(mandat As SepaMandatBase)
        Me._sepaMandatList.Add(mandat)
    End Sub

    ''' <summary>
    ''' The key has two parts, ID and Mandant, so two entities with the same Id under different
    ''' MandantId values are different rows.
    ''' </summary>
    Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object) Implements IBankverbindungShared.GetPrimaryKeyValues
        Return New Dictionary(Of String, Object) From {{"ID", Me.Id}, {"Mandant", Me.MandantId}}
    End Function

    ''' <summary>
    ''' Uses the SQL field name the helper maps the property to, and otherwise the property's own
    ''' name.
    ''' </summary>
    Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String
        Dim sqlName As String = Me._sqlHelper.GetSqlFieldName(prop.Name)
        If Not sqlName.Equals(prop.Name) Then Return sqlName
        Return prop.Name
    End Function

    ''' <summary>
    ''' Copies the base class's field values into a new list, so callers get their own list rather
    ''' than a base collection.
    ''' </summary>
    Public Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IBankverbindungShared.GetAllSqlFieldValues
        Dim ret As New List(Of PropertyValue)
        ret.AddRange(MyBase.GetAllSQlFields)
        Return ret
    End Function

    Public Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IBankverbindungShared.GetChangedSqlFieldValues
        Dim ret As New List(Of PropertyValue)
        ret.AddRange(Me.GetChangedSqlFields)
        Return ret
    End Function

End Class
End Namespace
