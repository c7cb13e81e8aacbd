' Abstract entity for one Vertreter record, keyed by VertreternummerId and MandantId, holding its
' column values, an optional InitialPraefix sub-entity and a user-field collection supplied by the
' repository. The repository passed to the constructor is kept as an ISqlMatchingHelper and used
' throughout: for maximum string lengths in setters, for mapping property names to column names,
' and, cast back to VertreterRepositoryBase, for the existence and usage checks in Validate and
' IsDeleteAllowed. Property setters go through the base class's SetValue, and dirty state combines
' the entity, the InitialPraefix entity and the user fields. The service validates, saves and then
' calls ResetDirty with the stored timestamp, while Dispose releases the number of a still-new
' entity from the repository cache.
Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Telrirel.Base
Public MustInherit Class VertreterBase
    Inherits EntityWithErrorCollectionBase
    Implements IVertreter, IDisposable

#Region "Fields"

    ''' <summary>
    ''' Created lazily by the InitialPraefix setter, so it stays Nothing until that setter runs;
    ''' every other reader uses ?. for that reason.
    ''' </summary>
    Private _initialPraefix As InitialPraefixEntity
    Private _vertreternummerId As String
    Private _mandantId As Short
    Private _personalnummer As String
    Private _provisionsgruppe As String
    Private _kostenstelle As String
    Private _isProvision As Boolean
    Private _isHandelsvertreter As Boolean
    Private _steuercode As Short?
    Private _memo As String
    Private _matchcode As String
    Private _aufnahme As Date?
    Private _adresseId As Integer
    Private _isAktiv As Boolean
    ''' <summary>
    ''' WithEvents lets _userFields_PropertyChanged handle PropertyChanged through Handles, while
    ''' IsDirtyChanged is wired separately by AddHandler in the constructor.
    ''' </summary>
    Private WithEvents _userFields As UserFieldCollectionBase
    ''' <summary>
    ''' This is the repository itself, held through the helper interface; Validate, IsDeleteAllowed
    ''' and Dispose cast it back to VertreterRepositoryBase.
    ''' </summary>
    Private _sqlHelper As ISqlMatchingHelper
    ''' <summary>
    ''' Set by the first Dispose(Boolean) call, so the cache release below happens at most once.
    ''' </summary>
    Private disposedValue As Boolean

#End Region 'Fields

#Region "Constructor"

    Protected Sub New(vertreternummerId As String, mandantId As Short, timestamp As Long, repository As VertreterRepositoryBase)
        _sqlHelper = repository
        _vertreternummerId = vertreternummerId
        _mandantId = mandantId
        _userFields = repository.GetNewUserFieldCollection
        ' Assigned before SetDefaultValues, which passes Me.Timestamp back into ResetDirty, so
        ' this value survives the reset.
        MyBase.Timestamp = timestamp
        AddHandler _userFields.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged
        ' This is an overridable call from a constructor, so a derived override runs before the
        ' derived class's own constructor body has executed.
        SetDefaultValues()
    End Sub

#End Region 'Constructor

#Region "IVertreter"

    ''' <summary>
    ''' Reads give String.Empty while no InitialPraefix entity exists; the protected setter creates
    ''' one on first use and subscribes to its IsDirtyChanged, so only derived classes can set a
    ''' prefix.
    ''' </summary>
    Public Property InitialPraefix As String
        Get
            Return If(_initialPraefix IsNot Nothing, _initialPraefix.InitialPraefix, String.Empty)
        End Get
        Protected Set(value As String)
            If _initialPraefix Is Nothing Then
                _initialPraefix = New InitialPraefixEntity
                AddHandler _initialPraefix.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged
            End If
            _initialPraefix.InitialPraefix = value
        End Set
    End Property

    Public Property VertreternummerId As String Implements IVertreter.VertreternummerId
        Get
            Return _vertreternummerId
        End Get
        Protected Set(value As String)
            ' Once the entity is no longer new, assignments are silently ignored, so the key of a
            ' stored record cannot change through this setter.
            If Me.IsNew Then
                ' Truncate receives the length the helper reports for this property, 10 with the
                ' repository's default map; the other string setters follow the same pattern with
                ' their own property names.
                SetValue("VertreternummerId", _vertreternummerId, value.Truncate(_sqlHelper.GetSqlMaxLength("VertreternummerId")))
            End If
        End Set
    End Property

    Public ReadOnly Property MandantId As Short Implements IVertreter.MandantId
        Get
            Return _mandantId
        End Get
    End Property

    Public Property Personalnummer As String Implements IVertreter.Personalnummer
        Get
            Return _personalnummer
        End Get
        Set(value As String)
            SetValue("Personalnummer", _personalnummer, value.Truncate(_sqlHelper.GetSqlMaxLength("Personalnummer")))
        End Set
    End Property

    Public Property Provisionsgruppe As String Implements IVertreter.Provisionsgruppe
        Get
            Return _provisionsgruppe
        End Get
        Set(value As String)
            SetValue("Provisionsgruppe", _provisionsgruppe, value.Truncate(_sqlHelper.GetSqlMaxLength("Provisionsgruppe")))
        End Set
    End Property

    Public Property Kostenstelle As String Implements IVertreter.Kostenstelle
        Get
            Return _kostenstelle
        End Get
        Set(value As String)
            SetValue("Kostenstelle", _kostenstelle, value.Truncate(_sqlHelper.GetSqlMaxLength("Kostenstelle")))
        End Set
    End Property

    Public Property IsProvision As Boolean Implements IVertreter.IsProvision
        Get
            Return _isProvision
        End Get
        Set(value As Boolean)
            SetValue("IsProvision", _isProvision, value)
        End Set
    End Property

    Public Property IsHandelsvertreter As Boolean Implements IVertreter.IsHandelsvertreter
        Get
            Return _isHandelsvertreter
        End Get
        Set(value As Boolean)
            SetValue("IsHandelsvertreter", _isHandelsvertreter, value)
        End Set
    End Property

    Public Property Steuercode As Short? Implements IVertreter.Steuercode
        Get
            Return _steuercode
        End Get
        Set(value As Short?)
            SetValue("Steuercode", _steuercode, value)
        End Set
    End Property

    Public Property Memo As String Implements IVertreter.Memo
        Get
            Return _memo
        End Get
        Set(value As String)
            ' Memo has no entry in the repository's default length map, so Truncate receives
            ' Nothing here unless a derived repository adds one.
            SetValue("Memo", _memo, value.Truncate(_sqlHelper.GetSqlMaxLength("Memo")))
        End Set
    End Property

    Public Property Matchcode As String Implements IVertreter.Matchcode
        Get
            Return _matchcode
        End Get
        Set(value As String)
            SetValue("Matchcode", _matchcode, value.Truncate(_sqlHelper.GetSqlMaxLength("Matchcode")))
        End Set
    End Property

    Public Property Aufnahme As Date? Implements IVertreter.Aufnahme
        Get
            Return _aufnahme
        End Get
        Set(value As Date?)
            SetValue("Aufnahme", _aufnahme, value)
        End Set
    End Property

    Public Property AdresseId As Integer Implements IVertreter.AdresseId
        Get
            Return _adresseId
        End Get
        Set(value As Integer)
            SetValue("AdresseId", _adresseId, value)
        End Set
    End Property

    Public Property IsAktiv As Boolean Implements IVertreter.IsAktiv
        Get
            Return _isAktiv
        End Get
        Set(value As Boolean)
            SetValue("IsAktiv", _isAktiv, value)
        End Set
    End Property

    Private ReadOnly Property IVertreter_UserFields As IUserFieldCollection Implements IVertreter.UserFields
        Get
            Return Me.UserFields
        End Get
    End Property

    Public ReadOnly Property UserFields As UserFieldCollectionBase
        Get
            Return _userFields
        End Get
    End Property

    ''' <summary>
    ''' Re-raises each user-field PropertyChanged under the same property name, so listeners bound
    ''' to the entity also see user-field changes.
    ''' </summary>
    Private Sub _userFields_PropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs) Handles _userFields.PropertyChanged
        MyBase.RaisePropertyChangedEvent(e.PropertyName)
    End Sub

#End Region 'IVertreter

#Region "IsDirty"

    Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean
        ' When _initialPraefix is Nothing, the ?. expression yields a Nothing Boolean?, which If
        ' treats as False, so only the user fields are then checked.
        If _initialPraefix?.IsDirty Then
            Return True
        ElseIf _userFields.IsDirty Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Called after loading and after saving to adopt the stored timestamp and clear dirty state.
    ''' </summary>
    Friend Sub ResetDirty(newTimestamp As Long)
        MyBase.Timestamp = newTimestamp
        ResetDirtyFlag()
    End Sub

    Protected Overrides Sub ResetDirtyFlagOfSubEntities()
        ' The prefix is skipped when it was never created; the user-field collection always exists
        ' from the constructor.
        _initialPraefix?.ResetDirty()
        _userFields.ResetDirtyFlag()
    End Sub

#End Region 'IsDirty

#Region "init entity"

    ''' <summary>
    ''' Sets the defaults through the normal setters, then clears any dirty state those assignments
    ''' caused and marks the entity new, so a fresh entity starts unchanged.
    ''' </summary>
    Protected Overridable Sub SetDefaultValues()
        Me.IsHandelsvertreter = False
        Me.IsAktiv = True
        ResetDirty(Me.Timestamp)
        Me.IsNew = True
    End Sub

#End Region 'init entity

#Region "validating"

    ''' <summary>
    ''' Errors are collected from scratch: user-field errors go into the same Errors collection, and
    ''' a new entity also fails when the repository already holds its VertreternummerId. In this
    ''' base implementation a stored entity is checked only by its user fields, and the result is
    ''' True only when no error was recorded.
    ''' </summary>
    Public Overridable Function Validate() As Boolean Implements IVertreter.Validate
        ClearErrors()

        UserFields.Validate(Errors)
        Dim repository As VertreterRepositoryBase = DirectCast(_sqlHelper, VertreterRepositoryBase)
        If IsNew Then
            If repository.ExistsVertreter(VertreternummerId) Then
                AddError(String.Format(My.Resources.Resources.VertreterValidateErrorPlannedIdAlreadyTaken, VertreternummerId))
            End If
        End If
        repository = Nothing
        Return (Errors.Count = 0)
    End Function

    ''' <summary>
    ''' Both usage checks always run, so a Vertreter used in both places gets two errors; the result
    ''' is True only with no errors.
    ''' </summary>
    Public Overridable Function IsDeleteAllowed() As Boolean
        ClearErrors()

        Dim repository As VertreterRepositoryBase = DirectCast(_sqlHelper, VertreterRepositoryBase)

        If repository.IsUsedInVKBeleg(Me) Then
            AddError(My.Resources.Resources.VertreterDeleteErrorIsUsedInVKBelegen)
        End If
        If repository.IsUsedInDebitor(Me) Then
            AddError(My.Resources.Resources.VertreterDeleteErrorIsUsedInDebitor)
        End If
        Return (Errors.Count = 0)
    End Function

#End Region 'validating

#Region "SQL"

    ''' <summary>
    ''' The keys are the column names from the repository constants, so the dictionary maps
    ''' Vertreternummer to VertreternummerId and Mandant to MandantId.
    ''' </summary>
    Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object) Implements IEntity.GetPrimaryKeyValues
        Return New Dictionary(Of String, Object) From {
                {VertreterRepositoryBase.PRIMARYKEY_ID, VertreternummerId},
                {VertreterRepositoryBase.PRIMARYKEY_MANDANT, MandantId}
            }
    End Function

    ''' <summary>
    ''' Uses the helper's property-to-column map: IsAktiv gives Aktiv, while Memo, which is absent
    ''' from the map, stays Memo.
    ''' </summary>
    Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String
        Dim sqlName As String = _sqlHelper.GetSqlFieldName(prop.Name)
        If Not sqlName.Equals(prop.Name) Then
            Return sqlName
        End If
        Return prop.Name
    End Function

    ''' <summary>
    ''' Entity columns come first, followed by the changed user-field columns, in one list.
    ''' </summary>
    Public Overridable Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetChangedSqlFieldValues
        Dim myList As New List(Of PropertyValue)
        myList.AddRange(GetChangedSqlFields)
        myList.AddRange(UserFields.GetChangedFields)
        Return myList
    End Function

    ''' <summary>
    ''' The repository also calls this on a dummy entity to build its SELECT, so every value
    ''' returned here becomes a selected column.
    ''' </summary>
    Public Overridable Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetAllSqlFieldValues
        Dim myList As New List(Of PropertyValue)
        myList.AddRange(GetAllSQlFields)
        myList.AddRange(UserFields.GetAllFields)
        Return myList
    End Function

    ''' <summary>
    ''' Adds InitialPraefix to the names the base class already ignores, since the prefix lives in
    ''' its own entity rather than in this entity's fields.
    ''' </summary>
    Protected Overrides Function GetIgnoredFieldList() As List(Of String)
        Dim fieldList As List(Of String) = MyBase.GetIgnoredFieldList
        fieldList.Add("InitialPraefix")
        Return fieldList
    End Function

    ''' <summary>
    ''' The first call on an entity that is still new hands its VertreternummerId to
    ''' ReleaseVertreterNummerFromCache; later calls do nothing because disposedValue is then True.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If Me.IsNew Then
                DirectCast(_sqlHelper, VertreterRepositoryBase).ReleaseVertreterNummerFromCache(VertreternummerId)
            End If
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
        GC.SuppressFinalize(Me)
    End Sub

#End Region 'SQL

End Class
End Namespace
