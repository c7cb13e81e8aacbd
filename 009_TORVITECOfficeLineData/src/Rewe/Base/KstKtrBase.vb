' Models one cost centre or cost unit record for a mandant: a common base that tracks field
' changes, validates against repository lookups, and supplies primary-key and SQL field values for
' persistence. The constructor takes a repository (KstKtrRepositoryBase, held as
' ISqlMatchingHelper) that is then used everywhere: for column lengths, SQL names and values,
' existence and usage checks, and releasing a reserved number. KstPreset chooses between the
' cost-centre and cost-unit error messages. Dirty state covers the entity's own fields plus two
' sub-entities, the lazily created prefix entity and the user-field collection, through the
' sub-entity overrides. A new entity stays IsNew until saved; disposing it while still new
' releases its number from the repository cache.
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions
Imports TORVITEC.OfficeLine.Data.Rewe.Entities
Imports System.ComponentModel

Namespace Rewe.Base
  Public MustInherit Class KstKtrBase
    Inherits EntityWithErrorCollectionBase
    Implements IKstKtr

    ''' <summary>
    ''' Assigns the repository and user-field collection before SetDefaultValues runs, because the
    ''' sub-entity overrides below dereference _userFields without a null check.
    ''' </summary>
    Protected Sub New(ByVal kstStelle As String, ByVal mandantId As Short, ByVal kstPreset As KstPreset, ByVal timestamp As Long, ByVal repository As KstKtrRepositoryBase)
      _sqlHelper = repository
      _kstStelleId = kstStelle
      _mandantId = mandantId
      _kstPreset = kstPreset
      _userFields = repository.GetNewUserFieldCollection
      MyBase.Timestamp = timestamp

      ' Dirty changes inside the user fields are routed to the same handler as the prefix entity,
      ' so this entity notices them.
      AddHandler _userFields.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged

      ' Called last so the defaults are applied on a fully wired object and then reset to a clean,
      ' new state.
      SetDefaultValues()
    End Sub


    ''' <summary>
    ''' Returns an empty string until a prefix has been set; the backing entity only exists after
    ''' the first set.
    ''' </summary>
    Property InitialPraefix As String
      Get
        Return If(_initialPraefix IsNot Nothing, _initialPraefix.InitialPraefix, String.Empty)
      End Get
      Protected Set(ByVal value As String)
        ' The prefix entity is created on first assignment and its dirty changes are hooked up
        ' then; on later assignments only the value changes.
        If _initialPraefix Is Nothing Then
          _initialPraefix = New InitialPraefixEntity
          AddHandler _initialPraefix.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged
        End If
        _initialPraefix.InitialPraefix = value
      End Set
    End Property


#Region "Felder"

    Public Property KstStelleId As String Implements IKstKtr.KstStelleId
      Get
        Return _kstStelleId
      End Get
      Protected Set(ByVal value As String)
        ' Assignments are ignored once the entity is no longer new, so the id can only be set
        ' before the first save.
        If Me.IsNew Then SetValue(NameOf(KstStelleId), _kstStelleId, value)
      End Set
    End Property

    Public ReadOnly Property MandantId As Short Implements IKstKtr.MandantId
      Get
        Return _mandantId
      End Get
    End Property

    Public ReadOnly Property KstPreset As KstPreset Implements IKstKtr.KstPreset
      Get
        Return _kstPreset
      End Get
    End Property

    Public Property Bezeichnung As String Implements IKstKtr.Bezeichnung
      Get
        Return _bezeichnung
      End Get
      Set(ByVal value As String)
        ' Each string setter here runs the value through Truncate with the length the repository
        ' reports for that property name before SetValue stores it.
        SetValue(NameOf(Bezeichnung), _bezeichnung, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Bezeichnung))))
      End Set
    End Property

    Public Property Memo As String Implements IKstKtr.Memo
      Get
        Return _memo
      End Get
      Set(ByVal value As String)
        SetValue(NameOf(Memo), _memo, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Memo))))
      End Set
    End Property

    Public Property BebuchbarBis As Integer? Implements IKstKtr.BebuchbarBis
      Get
        Return _bebuchbarBis
      End Get
      Set(ByVal value As Integer?)
        SetValue(NameOf(BebuchbarBis), _bebuchbarBis, value)
      End Set
    End Property

    Public Property GruppeId As String Implements IKstKtr.GruppeId
      Get
        Return _gruppe
      End Get
      Set(ByVal value As String)
        SetValue(NameOf(GruppeId), _gruppe, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(GruppeId))))
      End Set
    End Property

    Public Property Leiter As String Implements IKstKtr.Leiter
      Get
        Return _leiter
      End Get
      Set(ByVal value As String)
        SetValue(NameOf(Leiter), _leiter, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Leiter))))
      End Set
    End Property

    Public Property Telefon As String Implements IKstKtr.Telefon
      Get
        Return _telefon
      End Get
      Set(ByVal value As String)
        SetValue(NameOf(Telefon), _telefon, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Telefon))))
      End Set
    End Property

    Public Property Telefax As String Implements IKstKtr.Telefax
      Get
        Return _telefax
      End Get
      Set(ByVal value As String)
        SetValue(NameOf(Telefax), _telefax, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Telefax))))
      End Set
    End Property

    Public Property EMail As String Implements IKstKtr.EMail
      Get
        Return _eMail
      End Get
      Set(ByVal value As String)
        SetValue(NameOf(EMail), _eMail, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(EMail))))
      End Set
    End Property

    Public Property IsVerdichtung As Boolean Implements IKstKtr.IsVerdichtung
      Get
        Return _isVerdichtung
      End Get
      Set(ByVal value As Boolean)
        SetValue(NameOf(IsVerdichtung), _isVerdichtung, value)
      End Set
    End Property

    Public Property VerdichtungAuf As String Implements IKstKtr.VerdichtungAuf
      Get
        Return _verdichtungAuf
      End Get
      Set(ByVal value As String)
        SetValue(NameOf(VerdichtungAuf), _verdichtungAuf, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(VerdichtungAuf))))
      End Set
    End Property

    Public Property IsAktiv As Boolean Implements IKstKtr.IsAktiv
      Get
        Return _isAktiv
      End Get
      Set(ByVal value As Boolean)
        SetValue(NameOf(IsAktiv), _isAktiv, value)
      End Set
    End Property

    ''' <summary>
    ''' Explicit interface implementation exposes the same collection through IKstKtr.UserFields as
    ''' the public UserFields property.
    ''' </summary>
    Private ReadOnly Property IKstKtr_UserFields As IUserFieldCollection Implements IKstKtr.UserFields
      Get
        Return UserFields
      End Get
    End Property

    Private WithEvents _userFields As UserFieldCollectionBase

    Public ReadOnly Property UserFields As UserFieldCollectionBase
      Get
        Return _userFields
      End Get
    End Property

    ''' <summary>
    ''' Re-raises property changes of the user-field collection as this entity's PropertyChanged,
    ''' keeping the original property name.
    ''' </summary>
    Private Sub _userFields_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _userFields.PropertyChanged
      MyBase.RaisePropertyChangedEvent(e.PropertyName)
    End Sub

#End Region

#Region "(Sub)Entity management"

    Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean
      ' When no prefix was ever set, _initialPraefix is Nothing, the ?. yields Nothing and the If
      ' treats it as not dirty, so only the user fields decide.
      If _initialPraefix?.IsDirty Then
        Return True
      ElseIf _userFields.IsDirty Then
        Return True
      Else
        Return False
      End If
    End Function

    ''' <summary>
    ''' Stores the given timestamp, then clears the dirty flag; the service calls this after a
    ''' successful save with the timestamp read back from the repository.
    ''' </summary>
    Friend Sub ResetDirty(ByVal newTimestamp As Long)
      MyBase.Timestamp = newTimestamp
      MyBase.ResetDirtyFlag()
    End Sub

    ''' <summary>
    ''' Skips the prefix entity when it was never created; the user-field collection always exists
    ''' after construction.
    ''' </summary>
    Protected Overrides Sub ResetDirtyFlagOfSubEntities()
      _initialPraefix?.ResetDirty()
      _userFields.ResetDirtyFlag()
    End Sub

#End Region

#Region "Initalization"

    Private _initialPraefix As InitialPraefixEntity
    Private _kstStelleId As String
    Private ReadOnly _mandantId As Short
    Private ReadOnly _kstPreset As KstPreset

    Private _bezeichnung As String
    Private _memo As String
    Private _bebuchbarBis As Integer?
    Private _gruppe As String
    Private _leiter As String
    Private _telefon As String
    Private _telefax As String
    Private _eMail As String

    Private _isVerdichtung As Boolean
    Private _verdichtungAuf As String

    Private _isAktiv As Boolean

    ''' <summary>
    ''' Defaults are IsAktiv True and IsVerdichtung False; overrides can add more before or after
    ''' calling this.
    ''' </summary>
    Protected Overridable Sub SetDefaultValues()
      IsAktiv = True
      IsVerdichtung = False

      ' Clears the dirty state so the defaults do not count as user changes, then flags the entity
      ' as new, which enables the KstStelleId setter, the id existence check in Validate and the
      ' number release in Dispose.
      Me.ResetDirty(Me.Timestamp)
      Me.IsNew = True
    End Sub

#End Region

#Region "Validate"

    Private ReadOnly _sqlHelper As ISqlMatchingHelper

    ''' <summary>
    ''' Starts from an empty error list each time, collects every problem found rather than stopping
    ''' at the first, and returns True only when no error was added, including any errors the user
    ''' fields add.
    ''' </summary>
    Public Overridable Function Validate() As Boolean Implements IKstKtr.Validate
      ClearErrors()

      ' Any preset other than Kostenstelle uses the cost-unit (Kostenträger) message variants.
      Dim isKstStelle As Boolean = (KstPreset = KstPreset.Kostenstelle)

      If String.IsNullOrWhiteSpace(_kstStelleId) Then
        AddError(If(isKstStelle, My.Resources.KstStelleValidateErrorMissingNummer, My.Resources.KstTraegerValidateErrorMissingNummer))
      End If
      If String.IsNullOrWhiteSpace(_bezeichnung) Then
        AddError(My.Resources.KstStelleValidateErrorMissingBezeichnung)
      End If

      UserFields.Validate(Errors)

      ' New entities only get the duplicate id check; existing ones get checks that apply only to
      ' fields changed since loading.
      With CType(_sqlHelper, KstKtrRepositoryBase)
        If Me.IsNew Then
          If .ExistsKstKtr(KstStelleId) Then
            AddError( _
              If(isKstStelle, String.Format(My.Resources.KstStelleValidateErrorPlannedIdAlreadyTaken, KstStelleId), String.Format(My.Resources.KstTraegerValidateErrorPlannedIdAlreadyTaken, KstStelleId)))
          End If
        Else
          ' Renaming an existing record is refused once it has bookings.
          If MyBase.HasChanged(NameOf(KstStelleId)) Then
            If .IsBebucht(Me) Then
              AddError( _
                If(isKstStelle, My.Resources.KstStelleValidateErrorBereitsBebucht, My.Resources.KstTraegerValidateErrorBereitsBebucht))
            End If
          End If
          ' A changed IsVerdichtung flag is checked both ways: switching it on is refused when the
          ' record is booked or is a cost allocation target, switching it off is refused while
          ' another record rolls up to it.
          If MyBase.HasChanged(NameOf(IsVerdichtung)) Then
            If IsVerdichtung AndAlso .IsBebucht(Me) Then
              AddError( _
                If(isKstStelle, My.Resources.KstStelleValidateErrorVerdichtungBereitsBebucht, My.Resources.KstTraegerValidateErrorVerdichtungBereitsBebucht))
            End If
            If Not IsVerdichtung AndAlso .IsUsedAsVerdichtungskonto(Me) Then
              AddError( _
                If(isKstStelle, My.Resources.KstStelleValidateErrorIsVerdichtungskonto, My.Resources.KstTraegerValidateErrorIsVerdichtungskonto))
            End If
            If IsVerdichtung AndAlso .IsZielKostenumlage(Me) Then
              AddError( _
                If(isKstStelle, My.Resources.KstStelleValidateErrorIsZielKostenumlage, My.Resources.KstTraegerValidateErrorIsZielKostenumlage))
            End If
          End If
          ' A blank VerdichtungAuf is accepted; a non-blank changed value must name a record
          ' defined as a rollup account for the same preset.
          If MyBase.HasChanged(NameOf(VerdichtungAuf)) AndAlso Not String.IsNullOrWhiteSpace(VerdichtungAuf) Then
            If Not .IsDefinedAsVerdichtungskonto(VerdichtungAuf, KstPreset) Then
              AddError( _
                If(isKstStelle, My.Resources.KstStelleValidateErrorInvalidReferenceVerdichtungskonto, My.Resources.KstTraegerValidateErrorInvalidReferenceVerdichtungskonto))
            End If
          End If
        End If
      End With

      Return (Errors.Count = 0)
    End Function

    ''' <summary>
    ''' Clears errors and collects both blocking reasons, rollup target and existing bookings, so a
    ''' record hit by both gets two errors.
    ''' </summary>
    Public Overridable Function IsDeleteAllowed() As Boolean
      ClearErrors()

      Dim isKstStelle As Boolean = (KstPreset = KstPreset.Kostenstelle)

      With CType(_sqlHelper, KstKtrRepositoryBase)
        If .IsUsedAsVerdichtungskonto(Me) Then
          AddError( _
            If(isKstStelle, My.Resources.KstStelleDeleteErrorIsVerdichtung, My.Resources.KstTraegerDeleteErrorIsVerdichtung))
        End If
        If .IsBebucht(Me) Then
          AddError( _
            If(isKstStelle, My.Resources.KstStelleDeleteErrorBereitsBebucht, My.Resources.KstTraegerDeleteErrorBereitsBebucht))
        End If
      End With

      Return (Errors.Count = 0)
    End Function

#End Region

#Region "SQL"

    ''' <summary>
    ''' The key is the pair of column names KstStelle and Mandant, filled from the id and the
    ''' mandant.
    ''' </summary>
    Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object)
      Return _
        New Dictionary(Of String, Object) From {
        {"KstStelle", KstStelleId},
        {"Mandant", MandantId}}
    End Function

    ''' <summary>
    ''' Uses the repository's SQL field name for the property; when the mapping returns the property
    ''' name itself, that name is used.
    ''' </summary>
    Protected Overrides Function GetSqlColumnName(ByVal prop As Reflection.PropertyInfo) As String
      Dim sqlName As String = _sqlHelper.GetSqlFieldName(prop.Name)
      If Not sqlName.Equals(prop.Name) Then
        Return sqlName
      Else
        Return prop.Name
      End If
    End Function

    ''' <summary>
    ''' The base class's SQL fields come first, followed by every user field.
    ''' </summary>
    Public Function GetAllSqlFieldValues() As System.Collections.Generic.IEnumerable(Of PropertyValue)
      Dim values As New List(Of PropertyValue)
      values.AddRange(MyBase.GetAllSQlFields)
      values.AddRange(UserFields.GetAllFields)
      Return values
    End Function

    ''' <summary>
    ''' Same ordering as GetAllSqlFieldValues but limited to changed values, so an update only
    ''' writes what was modified.
    ''' </summary>
    Public Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue)
      Dim values As New List(Of PropertyValue)
      values.AddRange(GetChangedSqlFields)
      values.AddRange(UserFields.GetChangedFields)
      Return values
    End Function

    ''' <summary>
    ''' InitialPraefix is kept out of the field list; its value lives in the separate prefix entity,
    ''' whose dirty state is tracked through the sub-entity overrides.
    ''' </summary>
    Protected Overrides Function GetIgnoredFieldList() As System.Collections.Generic.List(Of String)
      Dim ignoredList As List(Of String) = MyBase.GetIgnoredFieldList()
      ignoredList.Add(NameOf(InitialPraefix))

      Return ignoredList
    End Function

    ''' <summary>
    ''' Conversion of property values to SQL values is left entirely to the repository, which
    ''' receives the entity and the property.
    ''' </summary>
    Protected Overrides Function GetSqlValue(ByVal prop As Reflection.PropertyInfo) As Object
      Return _sqlHelper.GetSqlValue(Me, prop)
    End Function

#End Region

#Region "IDisposable Support"

    Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
      ' Only the first call does anything; a number is released from the cache only while the
      ' entity is still new.
      If Not Me.disposedValue Then
        ' nur freigeben, wenn noch nicht verwendet
        If Me.IsNew Then
          Call CType(_sqlHelper, KstKtrRepositoryBase).ReleaseNummerFromCache(KstPreset, KstStelleId)
        End If
      End If
      Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
      Dispose(True)
      ' Dispose(True) runs first, then finalization is suppressed for this object.
      GC.SuppressFinalize(Me)
    End Sub

#End Region

  End Class
End Namespace
