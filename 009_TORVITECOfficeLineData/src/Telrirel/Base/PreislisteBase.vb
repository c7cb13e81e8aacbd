' Holds one price list record with change tracking. Every setter goes through the base class's
' SetValue, and string values first pass through Truncate with the length the repository reports.
' User-defined fields live in a separate collection whose dirty state and property changes are
' folded into this entity. The repository passed to the constructor also acts as the SQL helper
' for column names and lengths, and later builds its SELECT list from GetAllSqlFieldValues. A new
' instance starts with defaults, a cleared dirty state and IsNew set, and validation covers only
' the user fields.
#Region "Imports"

Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

#End Region

Namespace Telrirel.Base

    Public MustInherit Class PreislisteBase
        Inherits EntityWithErrorCollectionBase
        Implements IPreisliste

#Region "Fields"

        ''' <summary>
        ''' _listeID and _mandantID form the composite key; they have no setters and are fixed at
        ''' construction.
        ''' </summary>
        Private _listeID As Integer
        Private _mandantID As Short
        Private _bezeichnung As String
        Private _istAktion As Boolean
        Private _basisliste As Integer
        Private _aktionsliste As Integer
        Private _gueltigVon As Date?
        Private _gueltigBis As Date?
        Private _istBruttopreis As Boolean
        Private _istRabattfaehig As Boolean
        Private _memo As String
        Private _wkz As String
        Private _dezimalstellenPreis As DezimalstellenPreisliste
        Private _listentyp As Preislistentyp
        Private _aktiv As Boolean

        ''' <summary>
        ''' WithEvents lets _userFields_PropertyChanged forward the collection's property changes;
        ''' its dirty changes are wired separately in the constructor.
        ''' </summary>
        Private WithEvents _userFields As UserFieldCollectionBase

        ''' <summary>
        ''' The repository, seen through ISqlMatchingHelper. The string setters and GetSqlColumnName
        ''' read from it, so it must be assigned before any of them run.
        ''' </summary>
        Private _sqlHelper As ISqlMatchingHelper

#End Region

        Protected Sub New(listeID As Integer, mandantID As Short, timestamp As Long, repository As PreislisteRepositoryBase)

            ' Datenbankzugriff vorbereiten
            _sqlHelper = repository

            ' Standard-Initialisierungen
            _listeID = listeID
            _mandantID = mandantID
            Me.Timestamp = timestamp

            ' Benutzerfelder 
            _userFields = repository.GetNewUserFieldCollection
            ' The collection is assigned before SetDefaultValues runs because
            ' GetIsDirtyAnySubEntities and ResetDirtyFlagOfSubEntities read _userFields without a
            ' null check. The handler is the base class's SubEntity_IsDirtyChanged.
            AddHandler _userFields.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged

            ' Defaultwerte setzen
            SetDefaultValues()

        End Sub

#Region "Properties"

#Region "Primärschlüssel"

        Public ReadOnly Property Id As Integer Implements IPreisliste.Id
            Get
                Return _listeID
            End Get
        End Property

        Public ReadOnly Property MandantId As Short Implements IPreisliste.MandantId
            Get
                Return _mandantID
            End Get
        End Property

#End Region

#Region "Basis-Eigenschaften"

        Public Overloads Property Bezeichnung As String Implements IPreisliste.Bezeichnung
            Get
                Return _bezeichnung
            End Get
            Set(value As String)
                ' The length comes from GetSqlMaxLength for Bezeichnung, which is 20 in the base
                ' repository, so a 25-character name goes through Truncate with limit 20 before
                ' SetValue sees it.
                SetValue(NameOf(Bezeichnung), _bezeichnung, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Bezeichnung))))
            End Set
        End Property

        Public Property DezimalstellenPreis As DezimalstellenPreisliste Implements IPreisliste.DezimalstellenPreis
            Get
                Return _dezimalstellenPreis
            End Get
            Set(value As DezimalstellenPreisliste)
                SetValue(NameOf(DezimalstellenPreis), _dezimalstellenPreis, value)
            End Set
        End Property

        Public Property GueltigBis As Date? Implements IPreisliste.GueltigBis
            Get
                Return _gueltigBis
            End Get
            Set(value As Date?)
                SetValue(NameOf(GueltigBis), _gueltigBis, value)
            End Set
        End Property

        Public Overloads Property GueltigVon As Date? Implements IPreisliste.GueltigVon
            Get
                Return _gueltigVon
            End Get
            Set(value As Date?)
                SetValue(NameOf(GueltigVon), _gueltigVon, value)
            End Set
        End Property

        Public Overloads Property Memo As String Implements IPreisliste.Memo
            Get
                Return _memo
            End Get
            Set(value As String)
                ' Memo has no entry in the repository's length table, so GetSqlMaxLength returns
                ' Nothing here and Truncate receives no length.
                SetValue(NameOf(Memo), _memo, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Memo))))
            End Set
        End Property

        Public Overloads Property Wkz As String Implements IPreisliste.Wkz
            Get
                Return _wkz
            End Get
            Set(value As String)
                ' Wkz is listed with length 3, so a four-letter code such as "ABCD" reaches
                ' SetValue through Truncate with limit 3.
                SetValue(NameOf(Wkz), _wkz, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Wkz))))
            End Set
        End Property

#Region "Schalter"

        Public Overloads Property IsAktiv As Boolean Implements IPreisliste.IsAktiv
            Get
                Return _aktiv
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsAktiv), _aktiv, value)
            End Set
        End Property

        Public Overloads Property IsAktion As Boolean Implements IPreisliste.IsAktion
            Get
                Return _istAktion
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsAktion), _istAktion, value)
            End Set
        End Property

        Public Overloads Property IsBruttopreis As Boolean Implements IPreisliste.IsBruttopreis
            Get
                Return _istBruttopreis
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsBruttopreis), _istBruttopreis, value)
            End Set
        End Property

        Public Overloads Property IsRabattfaehig As Boolean Implements IPreisliste.IsRabattfaehig
            Get
                Return _istRabattfaehig
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsRabattfaehig), _istRabattfaehig, value)
            End Set
        End Property

#End Region

#End Region

#Region "Verknüpfung zu zugehörigen Listen"

        Public Overloads Property AktionspreislisteId As Integer Implements IPreisliste.AktionspreislisteId
            Get
                Return _aktionsliste
            End Get
            Set(value As Integer)
                SetValue(NameOf(AktionspreislisteId), _aktionsliste, value)
            End Set
        End Property

        Public Overloads Property BasispreislisteId As Integer Implements IPreisliste.BasispreislisteId
            Get
                Return _basisliste
            End Get
            Set(value As Integer)
                SetValue(NameOf(BasispreislisteId), _basisliste, value)
            End Set
        End Property

        ''' <summary>
        ''' Erhält oder setzt vom Preislisten-Typ
        ''' </summary>
        Public Overloads Property Preislistentyp As Preislistentyp Implements IPreisliste.Preislistentyp
            Get
                Return _listentyp
            End Get
            Set(value As Preislistentyp)
                SetValue(NameOf(Preislistentyp), _listentyp, value)
            End Set
        End Property

#End Region

#End Region

#Region "Functions"

#Region "Zum Objekt gehörende Subklassen"

#Region "Benutzerdefinierte Felder"

        Private Sub _userFields_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles _userFields.PropertyChanged
            ' Re-raises a user field's change under the same property name, so listeners on the
            ' price list also see user field edits.
            RaisePropertyChangedEvent(e.PropertyName)
        End Sub

        ''' <summary>
        ''' Explicit interface member that exposes the same collection as UserFields, typed as
        ''' IUserFieldCollection.
        ''' </summary>
        Private ReadOnly Property IPreisliste_UserFields As IUserFieldCollection Implements IPreisliste.UserFields
            Get
                Return UserFields
            End Get
        End Property

        ''' <summary>
        ''' Gibt die <see cref="UserFieldCollectionBase">Liste</see> aller benutzerdefinierten 
        ''' Eigenschaften des Mandanten zurück.
        ''' </summary>
        Public ReadOnly Property UserFields As UserFieldCollectionBase
            Get
                Return _userFields
            End Get
        End Property

#End Region

#End Region

#Region "Geerbte Methoden"

#Region "Überschreiben aus DataEntityBase"

        ''' <summary>
        ''' User fields are the only sub-entity consulted, so the result equals _userFields.IsDirty.
        ''' </summary>
        Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean

            Dim result As Boolean

            If _userFields.IsDirty Then
                result = True
            Else
                result = False
            End If

            Return result

        End Function

#End Region


#End Region


        ''' <summary>
        ''' The repository calls this after loading, so the stored timestamp replaces the current
        ''' one and the flags are reset on the loaded values.
        ''' </summary>
        Friend Sub ResetDirty(newTimestamp As Long)

            Me.Timestamp = newTimestamp
            ResetDirtyFlag()

        End Sub

        Protected Overrides Sub ResetDirtyFlagOfSubEntities()

            ' Resets the user field collection's dirty state together with the entity's own flag.
            _userFields.ResetDirtyFlag()

        End Sub

        ''' <summary>
        ''' The constructor calls this method, so an override runs before the derived class's
        ''' constructor body and field initializers and still sees those fields at their defaults.
        ''' </summary>
        Protected Overridable Sub SetDefaultValues()

            IsAktiv = True 'Default wäre False, was Frond End Programmierung schwieriger macht

            'Es gilt das Gleiche wie in den Basiskalkulationen, das man die Preisliste gleich nach dem Anlegen wieder speichern möchte.
            'Das scheint auch Sinn zu machen, da es sehr unschön ist, wenn eine Preisliste erstellt wird, die nicht von der SQL DB gespeichert wird.
            ResetDirty(Timestamp)
            IsNew = True

            ' Both link ids are still 0 here because no setter touches them during construction.
            Debug.Assert(BasispreislisteId = 0)
            Debug.Assert(AktionspreislisteId = 0)

        End Sub

#Region "Überschreiben aus ValidatingDataEntityBase"

        Public Overridable Function Validate() As Boolean Implements IPreisliste.Validate

            ' Errors from an earlier run are cleared first, so the result reflects only this
            ' validation. UserFields.Validate adds to the same Errors collection, and True means
            ' the collection stayed empty.
            ClearErrors()
            UserFields.Validate(Errors)
            Return Errors.Count = 0

        End Function

#End Region

#Region "ISqlObjectBase"

        Public Overridable Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetAllSqlFieldValues
            Dim allFields As New List(Of PropertyValue)
            ' Fixed columns come first and user fields after them; the repository builds its
            ' SELECT list in this order from a dummy instance.
            allFields.AddRange(GetAllSQlFields)
            allFields.AddRange(UserFields.GetAllFields)
            Return allFields
        End Function

        Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object) Implements IEntity.GetPrimaryKeyValues

            ' The composite key uses the repository's column names ID and Mandant, not the
            ' property names.
            Return New Dictionary(Of String, Object) From {
                {PreislisteRepositoryBase.PRIMARYKEY_ID, Id},
                {PreislisteRepositoryBase.PRIMARYKEY_MANDANT, MandantId}
            }

        End Function

        Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String
            ' Maps the name through the repository's name table and falls back to the property
            ' name; for example, IsAktiv becomes Aktiv while Bezeichnung stays Bezeichnung.
            Dim name As String = _sqlHelper.GetSqlFieldName(prop.Name)
            If Not name.Equals(prop.Name) Then
                Return name
            Else
                Return prop.Name
            End If
        End Function

#End Region

#End Region

    End Class

End Namespace
