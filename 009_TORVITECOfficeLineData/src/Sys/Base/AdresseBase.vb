' Base for address entities in a client's data. It stores contact and delivery data, and every
' string setter cuts its value to the column length reported by the repository before SetValue
' tracks the change. The Matchcode is rebuilt from Name1 and LieferOrt while it still consists
' only of those values. A user-field collection is attached, and its change events and dirty state
' count toward the address. For SQL, property names are mapped to column names through the
' repository, and base fields and user fields are returned together.
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions
Imports System.ComponentModel
Imports System.Reflection

Namespace Sys.Base
    Public MustInherit Class AdresseBase
        Inherits EntityWithErrorCollectionBase
        Implements IAdresse

#Region " Member Vars "

        ''' <summary>
        ''' Together with _mandantId, forms the primary key returned by GetPrimaryKeyValues.
        ''' </summary>
        Protected _adresseId As Integer
        Protected _mandantId As Short

        Private _kategorie As Adresskategorie

        Private _matchcode As String
        Private _anrede As String
        Private _name1 As String
        Private _name2 As String
        Private _lieferZusatz As String
        Private _lieferStrasse As String
        Private _lieferLand As String
        Private _lieferPLZ As String
        Private _lieferOrt As String
        Private _postZusatz As String
        Private _postStrasse As String
        Private _postLand As String
        Private _postPLZ As String
        Private _postOrt As String
        Private _ansprache As String
        Private _telefon As String
        Private _telefax As String
        Private _mobilfunk As String
        Private _email As String
        Private _homepage As String
        Private _memo As String
        Private _sprache As String
        Private _erstkontakt As Nullable(Of Date)
        Private _gruppe As String
        Private _isA1Besteuerung As Boolean
        Private _auswertungskennzeichen As String
        Private _referenz As String
        Private _isAktiv As Boolean
        Private _abladestelle As String
        Private _werkschluessel As String

        ''' <summary>
        ''' WithEvents lets the Handles clause below forward PropertyChanged. IsDirtyChanged is
        ''' attached by hand in the constructor.
        ''' </summary>
        Private WithEvents _userFields As UserFieldCollectionBase

        ''' <summary>
        ''' The repository passed to the constructor, used for column lengths and names.
        ''' </summary>
        Private _sqlHelper As ISqlMatchingHelper

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Order matters here. _sqlHelper must be set before SetDefaultValues, because its setters
        ''' call Truncate through the helper. The timestamp is set before it too, because
        ''' SetDefaultValues resets dirty state using that timestamp.
        ''' </summary>
        Protected Sub New(adresseId As Integer, mandantId As Short, kategorie As Adresskategorie, timestamp As Long, repository As AdresseRepositoryBase)
            _sqlHelper = repository

            _adresseId = adresseId
            _mandantId = mandantId
            _kategorie = kategorie
            _userFields = repository.GetNewUserFieldCollection
            Me.Timestamp = timestamp

            ' Dirty changes in the user fields are reported to the entity's own dirty handling.
            AddHandler _userFields.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged

            SetDefaultValues()
        End Sub

#End Region

#Region " IAdresse "

        Public Overridable ReadOnly Property AdresseId As Integer Implements IAdresse.AdresseId
            Get
                Return _adresseId
            End Get
        End Property

        Public ReadOnly Property MandantId As Short Implements IAdresse.MandantId
            Get
                Return _mandantId
            End Get
        End Property

        Public ReadOnly Property Kategorie As Adresskategorie Implements IAdresse.Kategorie
            Get
                Return _kategorie
            End Get
        End Property

        Public Property Matchcode As String Implements IAdresse.Matchcode
            Get
                Return _matchcode
            End Get
            Set(value As String)
                ' The value is truncated to the length the repository reports for this property
                ' name before SetValue stores it and marks the change.
                SetValue(NameOf(Matchcode), _matchcode, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Matchcode))))
            End Set
        End Property

        Public Property Anrede As String Implements IAdresse.Anrede
            Get
                Return _anrede
            End Get
            Set(value As String)
                SetValue(NameOf(Anrede), _anrede, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Anrede))))
            End Set
        End Property

        Public Property Name1 As String Implements IAdresse.Name1
            Get
                Return _name1
            End Get
            Set(value As String)
                ' The previous name is kept so the Matchcode check compares against the old Name1
                ' and LieferOrt pair. For example, Matchcode "Alpha, Bonn" with old name "Alpha"
                ' qualifies, so renaming to "Beta" produces "Beta, Bonn".
                Dim oldName = _name1
                SetValue(NameOf(Name1), _name1, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Name1))))

                ' A Matchcode that was changed to other text fails the check and stays as it is.
                If IsMatchcodeShouldBeAutoUpdated(oldName, LieferOrt) Then
                    UpdateMatchcode()
                End If
            End Set
        End Property

        Public Property Name2 As String Implements IAdresse.Name2
            Get
                Return _name2
            End Get
            Set(value As String)
                SetValue(NameOf(Name2), _name2, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Name2))))
            End Set
        End Property

        Public Property LieferZusatz As String Implements IAdresse.LieferZusatz
            Get
                Return _lieferZusatz
            End Get
            Set(value As String)
                SetValue(NameOf(LieferZusatz), _lieferZusatz, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(LieferZusatz))))
            End Set
        End Property

        Public Property LieferStrasse As String Implements IAdresse.LieferStrasse
            Get
                Return _lieferStrasse
            End Get
            Set(value As String)
                SetValue(NameOf(LieferStrasse), _lieferStrasse, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(LieferStrasse))))
            End Set
        End Property

        Public Property LieferLand As String Implements IAdresse.LieferLand
            Get
                Return _lieferLand
            End Get
            Set(value As String)
                SetValue(NameOf(LieferLand), _lieferLand, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(LieferLand))))
            End Set
        End Property

        Public Property LieferPLZ As String Implements IAdresse.LieferPLZ
            Get
                Return _lieferPLZ
            End Get
            Set(value As String)
                SetValue(NameOf(LieferPLZ), _lieferPLZ, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(LieferPLZ))))
            End Set
        End Property

        Public Property LieferOrt As String Implements IAdresse.LieferOrt
            Get
                Return _lieferOrt
            End Get
            Set(value As String)
                ' Mirrors the Name1 setter, but combines the current Name1 with the previous
                ' LieferOrt.
                Dim oldOrt = _lieferOrt
                SetValue(NameOf(LieferOrt), _lieferOrt, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(LieferOrt))))

                If IsMatchcodeShouldBeAutoUpdated(Name1, oldOrt) Then
                    UpdateMatchcode()
                End If
            End Set
        End Property

        Public Property PostZusatz As String Implements IAdresse.PostZusatz
            Get
                Return _postZusatz
            End Get
            Set(value As String)
                SetValue(NameOf(PostZusatz), _postZusatz, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(PostZusatz))))
            End Set
        End Property

        Public Property PostStrasse As String Implements IAdresse.PostStrasse
            Get
                Return _postStrasse
            End Get
            Set(value As String)
                SetValue(NameOf(PostStrasse), _postStrasse, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(PostStrasse))))
            End Set
        End Property

        Public Property PostLand As String Implements IAdresse.PostLand
            Get
                Return _postLand
            End Get
            Set(value As String)
                SetValue(NameOf(PostLand), _postLand, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(PostLand))))
            End Set
        End Property

        Public Property PostPLZ As String Implements IAdresse.PostPLZ
            Get
                Return _postPLZ
            End Get
            Set(value As String)
                SetValue(NameOf(PostPLZ), _postPLZ, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(PostPLZ))))
            End Set
        End Property

        Public Property PostOrt As String Implements IAdresse.PostOrt
            Get
                Return _postOrt
            End Get
            Set(value As String)
                SetValue(NameOf(PostOrt), _postOrt, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(PostOrt))))
            End Set
        End Property

        Public Property Ansprache As String Implements IAdresse.Ansprache
            Get
                Return _ansprache
            End Get
            Set(value As String)
                SetValue(NameOf(Ansprache), _ansprache, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Ansprache))))
            End Set
        End Property

        Public Property Telefon As String Implements IAdresse.Telefon
            Get
                Return _telefon
            End Get
            Set(value As String)
                SetValue(NameOf(Telefon), _telefon, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Telefon))))
            End Set
        End Property

        Public Property Telefax As String Implements IAdresse.Telefax
            Get
                Return _telefax
            End Get
            Set(value As String)
                SetValue(NameOf(Telefax), _telefax, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Telefax))))
            End Set
        End Property

        Public Property Mobilfunk As String Implements IAdresse.Mobilfunk
            Get
                Return _mobilfunk
            End Get
            Set(value As String)
                SetValue(NameOf(Mobilfunk), _mobilfunk, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Mobilfunk))))
            End Set
        End Property

        Public Property EMail As String Implements IAdresse.EMail
            Get
                Return _email
            End Get
            Set(value As String)
                SetValue(NameOf(EMail), _email, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(EMail))))
            End Set
        End Property

        Public Property Homepage As String Implements IAdresse.Homepage
            Get
                Return _homepage
            End Get
            Set(value As String)
                SetValue(NameOf(Homepage), _homepage, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Homepage))))
            End Set
        End Property

        Public Property Memo As String Implements IAdresse.Memo
            Get
                Return _memo
            End Get
            Set(value As String)
                SetValue(NameOf(Memo), _memo, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Memo))))
            End Set
        End Property

        Public Property Sprache As String Implements IAdresse.Sprache
            Get
                Return _sprache
            End Get
            Set(value As String)
                SetValue(NameOf(Sprache), _sprache, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Sprache))))
            End Set
        End Property

        Public Property Erstkontakt As Nullable(Of Date) Implements IAdresse.Erstkontakt
            Get
                Return _erstkontakt
            End Get
            Set(value As Nullable(Of Date))
                ' Dates have no length, so no truncation is applied.
                SetValue(NameOf(Erstkontakt), _erstkontakt, value)
            End Set
        End Property

        Public Property GruppeId As String Implements IAdresse.GruppeId
            Get
                Return _gruppe
            End Get
            Set(value As String)
                ' The value is stored in _gruppe, but the length is looked up under "GruppeId".
                ' Length and name mappings must therefore use the property name.
                SetValue(NameOf(GruppeId), _gruppe, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(GruppeId))))
            End Set
        End Property

        Public Property IsA1Besteuerung As Boolean Implements IAdresse.IsA1Besteuerung
            Get
                Return _isA1Besteuerung
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsA1Besteuerung), _isA1Besteuerung, value)
            End Set
        End Property

        Public Property Auswertungskennzeichen As String Implements IAdresse.Auswertungskennzeichen
            Get
                Return _auswertungskennzeichen
            End Get
            Set(value As String)
                SetValue(NameOf(Auswertungskennzeichen), _auswertungskennzeichen, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Auswertungskennzeichen))))
            End Set
        End Property

        Public Property Referenz As String Implements IAdresse.Referenz
            Get
                Return _referenz
            End Get
            Set(value As String)
                SetValue(NameOf(Referenz), _referenz, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Referenz))))
            End Set
        End Property

        Public Property IsAktiv As Boolean Implements IAdresse.IsAktiv
            Get
                Return _isAktiv
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsAktiv), _isAktiv, value)
            End Set
        End Property

        Public Property Abladestelle As String Implements IAdresse.Abladestelle
            Get
                Return _abladestelle
            End Get
            Set(value As String)
                SetValue(NameOf(Abladestelle), _abladestelle, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Abladestelle))))
            End Set
        End Property

        Public Property Werkschluessel As String Implements IAdresse.Werkschluessel
            Get
                Return _werkschluessel
            End Get
            Set(value As String)
                SetValue(NameOf(Werkschluessel), _werkschluessel, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Werkschluessel))))
            End Set
        End Property

        ''' <summary>
        ''' Explicit interface member that exposes the typed collection as IUserFieldCollection.
        ''' </summary>
        Private ReadOnly Property _IAdresse_UserFields As IUserFieldCollection Implements IAdresse.UserFields
            Get
                Return UserFields
            End Get
        End Property
        Public ReadOnly Property UserFields As UserFieldCollectionBase
            Get
                Return _userFields
            End Get
        End Property

#End Region

#Region " Event-Handlers "

        Private Sub _userFields_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _userFields.PropertyChanged
            ' Passes the user field's property name on as a change of this entity.
            RaisePropertyChangedEvent(e.PropertyName)
        End Sub

#End Region

#Region " Dirty-Handling "

        ''' <summary>
        ''' Makes the address dirty whenever its user fields are dirty, even if no address field
        ''' changed.
        ''' </summary>
        Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean

            If _userFields.IsDirty Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Stores the new timestamp before clearing the dirty state, so a later save compares
        ''' against the latest row version.
        ''' </summary>
        Friend Sub ResetDirty(newTimestamp As Long)
            Me.Timestamp = newTimestamp
            ResetDirtyFlag()
        End Sub

        Protected Overrides Sub ResetDirtyFlagOfSubEntities()
            _userFields.ResetDirtyFlag()
        End Sub

#End Region

#Region " Setting Defaults "

        ''' <summary>
        ''' Defaults go through the setters, so SetValue records them as changes. ResetDirty then
        ''' clears that, so a new address starts clean. IsNew is set last to mark it as not yet
        ''' stored. Overrides run during base construction.
        ''' </summary>
        Protected Overridable Sub SetDefaultValues()
            IsAktiv = True
            ' Erstkontakt defaults to today's date at the time of construction.
            Erstkontakt = Now.Date

            ResetDirty(Timestamp)
            IsNew = True
        End Sub

        ''' <summary>
        ''' Joins Name1 and LieferOrt with ", " and skips blank parts. "Alpha" and "Bonn" give
        ''' "Alpha, Bonn", and only "Bonn" gives "Bonn". Both blank give an empty Matchcode, which
        ''' Validate rejects.
        ''' </summary>
        Public Sub UpdateMatchcode() Implements IAdresse.UpdateMatchcode
            Dim value = String.Empty
            If Not String.IsNullOrWhiteSpace(Name1) Then
                value = Name1
            End If
            If Not String.IsNullOrWhiteSpace(LieferOrt) Then
                If Not String.IsNullOrWhiteSpace(value) Then
                    value &= ", "
                End If
                value &= LieferOrt
            End If
            ' Assigning through the property truncates the value to the column length and marks
            ' the change.
            Matchcode = value
        End Sub
        ''' <summary>
        ''' Removes every occurrence of the given name, the given ort and all commas from the
        ''' current Matchcode. Returns True only when whitespace or nothing remains. "Alpha, Bonn"
        ''' minus "Alpha" and "Bonn" leaves " ", so the result is True. A Matchcode such as
        ''' "AB-Kunde" leaves text, so the result is False.
        ''' </summary>
        Private Function IsMatchcodeShouldBeAutoUpdated(name1 As String, ort As String) As Boolean
            Dim value = ConversionHelper.ToString(Matchcode)
            If Not String.IsNullOrEmpty(name1) Then
                value = value.Replace(name1, "")
            End If
            If Not String.IsNullOrEmpty(ort) Then
                value = value.Replace(ort, "")
            End If
            value = value.Replace(",", "")

            If String.IsNullOrWhiteSpace(value) Then
                Return True
            Else
                Return False
            End If
        End Function

#End Region

#Region " Validate "

        ''' <summary>
        ''' Errors are cleared first so results don't pile up across runs. The user fields add their
        ''' errors to the same collection. A blank Matchcode is then added as an error, and True
        ''' means no error was found at all.
        ''' </summary>
        Public Overridable Function Validate() As Boolean Implements IAdresse.Validate
            ClearErrors()

            UserFields.Validate(Errors)

            If String.IsNullOrWhiteSpace(_matchcode) Then
                AddError(My.Resources.AdresseValidateErrorMatchcode)
            End If

            Return Errors.Count = 0
        End Function

#End Region

#Region " ISqlMatchingHelper "

        Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object)
            ' The keys are the SQL column names of the primary key, not property names.
            Return New Dictionary(Of String, Object) From {
                {"Adresse", AdresseId},
                {"Mandant", MandantId}
            }
        End Function

        ''' <summary>
        ''' Returns the mapped column name when one exists, otherwise the property name. Both
        ''' branches give the same result as GetSqlFieldName.
        ''' </summary>
        Protected Overrides Function GetSqlColumnName(prop As PropertyInfo) As String
            Dim sqlFieldName = _sqlHelper.GetSqlFieldName(prop.Name)
            If Not sqlFieldName.Equals(prop.Name) Then
                Return sqlFieldName
            Else
                Return prop.Name
            End If
        End Function

        ''' <summary>
        ''' Base entity fields come first, then all user fields, so callers see one field list for
        ''' the row.
        ''' </summary>
        Public Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue)
            Dim ret As New List(Of PropertyValue)
            ret.AddRange(MyBase.GetAllSQlFields())
            ret.AddRange(UserFields.GetAllFields())

            Return ret
        End Function

        ''' <summary>
        ''' Like GetAllSqlFieldValues, but only with values that changed, again base fields before
        ''' user fields.
        ''' </summary>
        Public Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue)
            Dim ret As New List(Of PropertyValue)
            ret.AddRange(GetChangedSqlFields())
            ret.AddRange(UserFields.GetChangedFields())

            Return ret
        End Function
#End Region

    End Class
End Namespace
