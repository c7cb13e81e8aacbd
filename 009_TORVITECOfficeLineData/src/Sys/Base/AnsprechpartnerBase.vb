Imports TORVITEC.OfficeLine.Data.Sys.Base
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
    ''' <summary>
    ''' Contact entity for one KHKAnsprechpartner row plus its user fields. Text input is cut to the
    ''' column lengths reported by the repository passed to the constructor. Matchcode is rebuilt
    ''' from the name fields as long as it is blank or still equals the generated text.
    ''' </summary>
    Public MustInherit Class AnsprechpartnerBase
        Inherits EntityWithErrorCollectionBase
        Implements IAnsprechpartner


#Region " Feldvariablen "

        ''' <summary>
        ''' Id, AdresseId and MandantId are set only in the constructor and exposed read-only. Id
        ''' and MandantId together form the key returned by GetPrimaryKeyValues.
        ''' </summary>
        Protected _id As Integer
        Protected _adresseId As Integer
        Protected _mandantId As Short

        ''' <summary>
        ''' The trailing numbers are column lengths; the setters enforce the lengths from the
        ''' repository's GetKHKAnsprechpartnerMaxLength, not these comments.
        ''' </summary>
        Private _matchcode As String                     '50
        Private _gruppe As String                 '10
        Private _titel As String                         '50
        Private _vorname As String                       '50
        Private _nachname As String                      '50
        Private _anrede As String                '50
        Private _briefanrede As String                '64
        Private _zuHaendenText As String               '50
        Private _position As String               '64
        Private _abteilung As String               '50
        Private _telefon As String               '32
        Private _telefax As String               '32
        Private _mobilfunk As String               '32
        Private _TelefonPrivat As String               '32
        Private _autotelefon As String               '32
        Private _email As String               '255
        Private _geburtsdatum As Date?
        ''' <summary>
        ''' Memo has no entry in the repository's length table, so GetSqlMaxLength("Memo") in its
        ''' setter yields Nothing.
        ''' </summary>
        Private _memo As String
        Private _transferadresse As String                      'varchar        255
#End Region

#Region "User Felder"

        ''' <summary>
        ''' WithEvents lets _userFields_PropertyChanged forward the collection's property changes;
        ''' IsDirtyChanged is wired separately in the constructor.
        ''' </summary>
        Private WithEvents _userFields As UserFieldCollectionBase

#End Region

        ''' <summary>
        ''' The constructor's repository, seen through ISqlMatchingHelper; every string setter asks
        ''' it for a maximum length, and GetSqlColumnName asks it for column names.
        ''' </summary>
        Private _sqlHelper As TORVITEC.Shared.Data.ISqlMatchingHelper

#Region " Konstruktoren "

        Protected Sub New(
                         id As Integer,
                         adresseId As Integer,
                         mandantId As Short,
                         timestamp As Long,
                         repository As AnsprechpartnerRepositoryBase
                         )
            ' Assigned first because SetDefaultValues, called at the end, may be overridden to set
            ' properties whose setters read _sqlHelper.
            _sqlHelper = repository

            _id = id
            _adresseId = adresseId
            _mandantId = mandantId
            ' The repository creates the user field collection, so its field definitions come from
            ' the same repository that loads and saves this entity.
            _userFields = repository.GetNewUserFieldCollection()
            ' Timestamp must be set before SetDefaultValues, which passes it back into ResetDirty.
            Me.Timestamp = timestamp

            AddHandler _userFields.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged

            ' Overridable call from the constructor: an override runs before a derived class's own
            ' constructor body, so it cannot rely on fields that body sets.
            SetDefaultValues()
        End Sub

#End Region

#Region " Properties "

        Public ReadOnly Property Id As Integer Implements IAnsprechpartner.Id
            Get
                Return _id
            End Get
        End Property

        Public ReadOnly Property AdresseId As Integer Implements IAnsprechpartner.AdresseId
            Get
                Return _adresseId
            End Get
        End Property

        Public ReadOnly Property MandantId As Short Implements IAnsprechpartner.MandantId
            Get
                Return _mandantId
            End Get
        End Property

        Public Property Matchcode As String Implements IAnsprechpartner.Matchcode
            Get
                Return _matchcode
            End Get
            Set(value As String)
                ' Input is cut to the Matchcode length (50 in the repository's table) before
                ' SetValue. This setter does not check ShouldMatchcodeBeAutoUpdated;
                ' UpdateMatchcode writes through it.
                SetValue("Matchcode", _matchcode, value.Truncate(_sqlHelper.GetSqlMaxLength("Matchcode")))
            End Set
        End Property

        Public Property Abteilung As String Implements IAnsprechpartner.Abteilung
            Get
                Return _abteilung
            End Get
            Set(value As String)
                SetValue("Abteilung", _abteilung, value.Truncate(_sqlHelper.GetSqlMaxLength("Abteilung")))
            End Set
        End Property

        Public Property Anrede As String Implements IAnsprechpartner.Anrede
            Get
                Return _anrede
            End Get
            Set(value As String)
                ' The old value is captured before SetValue so ShouldMatchcodeBeAutoUpdated can
                ' rebuild the matchcode from the parts as they were before this change. With the
                ' new value, a generated matchcode would no longer match and auto-update would
                ' stop after the first edit.
                Dim origAnrede As String = _anrede

                SetValue("Anrede", _anrede, value.Truncate(_sqlHelper.GetSqlMaxLength("Anrede")))

                ' Only Anrede is passed as its old value; Titel, Vorname and Nachname are read as
                ' they are now, since they have not changed.
                If (ShouldMatchcodeBeAutoUpdated(origAnrede, Titel, Vorname, Nachname)) Then
                    UpdateMatchcode()
                End If
            End Set
        End Property

        Public Property Titel As String Implements IAnsprechpartner.Titel
            Get
                Return _titel
            End Get
            Set(value As String)
                Dim origTitel As String = _titel

                SetValue("Titel", _titel, value.Truncate(_sqlHelper.GetSqlMaxLength("Titel")))
                ' Same pattern as Anrede, with only Titel replaced by its old value.
                If (ShouldMatchcodeBeAutoUpdated(Anrede, origTitel, Vorname, Nachname)) Then
                    UpdateMatchcode()
                End If
            End Set
        End Property

        Public Property Vorname As String Implements IAnsprechpartner.Vorname
            Get
                Return _vorname
            End Get
            Set(value As String)
                Dim origVorname As String = _vorname

                SetValue("Vorname", _vorname, value.Truncate(_sqlHelper.GetSqlMaxLength("Vorname")))
                ' Example: Anrede "Herr", Titel empty, Matchcode "Herr Max Muster". Changing
                ' Vorname from "Max" to "Moritz" rebuilds "Herr Max Muster" from the old parts,
                ' finds it equal, and sets Matchcode to "Herr Moritz Muster".
                If (ShouldMatchcodeBeAutoUpdated(Anrede, Titel, origVorname, Nachname)) Then
                    UpdateMatchcode()
                End If
            End Set
        End Property

        Public Property Nachname As String Implements IAnsprechpartner.Nachname
            Get
                Return _nachname
            End Get
            Set(value As String)
                Dim origNachname As String = _nachname

                SetValue("Nachname", _nachname, value.Truncate(_sqlHelper.GetSqlMaxLength("Nachname")))
                ' If Matchcode had been entered by hand, say "MUSTER", the rebuilt old text
                ' differs and Matchcode stays as it is.
                If (ShouldMatchcodeBeAutoUpdated(Anrede, Titel, Vorname, origNachname)) Then
                    UpdateMatchcode()
                End If
            End Set
        End Property

        Public Property Autotelefon As String Implements IAnsprechpartner.Autotelefon
            Get
                Return _autotelefon
            End Get
            Set(value As String)
                SetValue("Autotelefon", _autotelefon, value.Truncate(_sqlHelper.GetSqlMaxLength("Autotelefon")))
            End Set
        End Property

        Public Property Briefanrede As String Implements IAnsprechpartner.Briefanrede
            Get
                Return _briefanrede
            End Get
            Set(value As String)
                SetValue("Briefanrede", _briefanrede, value.Truncate(_sqlHelper.GetSqlMaxLength("Briefanrede")))
            End Set
        End Property

        Public Property Email As String Implements IAnsprechpartner.Email
            Get
                Return _email
            End Get
            Set(value As String)
                SetValue("Email", _email, value.Truncate(_sqlHelper.GetSqlMaxLength("Email")))
            End Set
        End Property

        Public Property Geburtsdatum As Date? Implements IAnsprechpartner.Geburtsdatum
            Get
                Return _geburtsdatum
            End Get
            Set(value As Date?)
                ' Dates are stored as given with no length check; Nothing is allowed.
                SetValue("Geburtsdatum", _geburtsdatum, value)
            End Set
        End Property

        Public Property GruppeId As String Implements IAnsprechpartner.GruppeId
            Get
                Return _gruppe
            End Get
            Set(value As String)
                ' The length key is the property name GruppeId (10 characters), while the
                ' repository maps the column to Gruppe.
                SetValue("GruppeId", _gruppe, value.Truncate(_sqlHelper.GetSqlMaxLength("GruppeId")))
            End Set
        End Property

        Public Property Memo As String Implements IAnsprechpartner.Memo
            Get
                Return _memo
            End Get
            Set(value As String)
                SetValue("Memo", _memo, value.Truncate(_sqlHelper.GetSqlMaxLength("Memo")))
            End Set
        End Property

        Public Property Mobilfunk As String Implements IAnsprechpartner.Mobilfunk
            Get
                Return _mobilfunk
            End Get
            Set(value As String)
                SetValue("Mobilfunk", _mobilfunk, value.Truncate(_sqlHelper.GetSqlMaxLength("Mobilfunk")))
            End Set
        End Property

        Public Property Position As String Implements IAnsprechpartner.Position
            Get
                Return _position
            End Get
            Set(value As String)
                SetValue("Position", _position, value.Truncate(_sqlHelper.GetSqlMaxLength("Position")))
            End Set
        End Property

        Public Property Telefax As String Implements IAnsprechpartner.Telefax
            Get
                Return _telefax
            End Get
            Set(value As String)
                SetValue("Telefax", _telefax, value.Truncate(_sqlHelper.GetSqlMaxLength("Telefax")))
            End Set
        End Property

        Public Property Telefon As String Implements IAnsprechpartner.Telefon
            Get
                Return _telefon
            End Get
            Set(value As String)
                SetValue("Telefon", _telefon, value.Truncate(_sqlHelper.GetSqlMaxLength("Telefon")))
            End Set
        End Property

        Public Property TelefonPrivat As String Implements IAnsprechpartner.TelefonPrivat
            Get
                Return _TelefonPrivat
            End Get
            Set(value As String)
                SetValue("TelefonPrivat", _TelefonPrivat, value.Truncate(_sqlHelper.GetSqlMaxLength("TelefonPrivat")))
            End Set
        End Property

        Public Property Transferadresse As String Implements IAnsprechpartner.Transferadresse
            Get
                Return _transferadresse
            End Get
            Set(value As String)
                SetValue("Transferadresse", _transferadresse, value.Truncate(_sqlHelper.GetSqlMaxLength("Transferadresse")))
            End Set
        End Property

        Public Property ZuHaendenText As String Implements IAnsprechpartner.ZuHaendenText
            Get
                Return _zuHaendenText
            End Get
            Set(value As String)
                SetValue("ZuHaendenText", _zuHaendenText, value.Truncate(_sqlHelper.GetSqlMaxLength("ZuHaendenText")))
            End Set
        End Property


#Region "User Felder Properties"

        ''' <summary>
        ''' Explicit implementation, so callers through IAnsprechpartner see IUserFieldCollection
        ''' while the class itself exposes the concrete UserFieldCollectionBase.
        ''' </summary>
        Private ReadOnly Property IAnsprechpartner_UserFields As TORVITEC.Shared.Data.IUserFieldCollection Implements IAnsprechpartner.UserFields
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

#End Region

#Region " Methods "

        ''' <summary>
        ''' Re-raises the collection's PropertyChanged under the same property name, so listeners on
        ''' the entity also see user field edits.
        ''' </summary>
        Private Sub _userFields_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles _userFields.PropertyChanged
            RaisePropertyChangedEvent(e.PropertyName)
        End Sub


        ''' <summary>
        ''' Only the user field collection counts as a sub-entity. A further sub-entity would have
        ''' to be checked here and reset in ResetDirtyFlagOfSubEntities to keep both in step.
        ''' </summary>
        Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean
            If _userFields.IsDirty Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' The repository calls this on every loaded entity to take over the loaded timestamp and
        ''' clear the dirty state of the entity and its user fields.
        ''' </summary>
        Friend Sub ResetDirty(newTimestamp As Long)
            Me.Timestamp = newTimestamp
            ResetDirtyFlag()
        End Sub

        Protected Overrides Sub ResetDirtyFlagOfSubEntities()
            _userFields.ResetDirtyFlag()
        End Sub

        ''' <summary>
        ''' Marks the freshly built entity clean under its constructor timestamp and flags it as
        ''' new.
        ''' </summary>
        Protected Overridable Sub SetDefaultValues()
            ResetDirty(Timestamp)
            IsNew = True
        End Sub

        ''' <summary>
        ''' Joins Anrede, Titel, Vorname and Nachname with single spaces, trimming after each step
        ''' so empty or Nothing parts leave no gaps. For example, "Herr", Nothing, "Max", "Muster"
        ''' gives "Herr Max Muster". The Matchcode setter then cuts the result to the column length.
        ''' </summary>
        Public Sub UpdateMatchcode() Implements IAnsprechpartner.UpdateMatchcode
            Dim result As String = String.Empty

            result = String.Concat(Anrede, " ", Titel).Trim()
            result = String.Concat(result, " ", Vorname).Trim()
            result = String.Concat(result, " ", Nachname).Trim()

            Matchcode = result
        End Sub

        ''' <summary>
        ''' Returns True when Matchcode is blank, or when it equals the text UpdateMatchcode would
        ''' have built from the given old parts. That text is cut to the Matchcode length as the
        ''' setter did, so a generated matchcode over 50 characters is still recognised.
        ''' </summary>
        Private Function ShouldMatchcodeBeAutoUpdated(origAnrede As String, origTitel As String, origVorname As String, origNachname As String) As Boolean
            Dim origValue As String = Matchcode

            If String.IsNullOrWhiteSpace(origValue) Then
                Return True
            End If

            Dim expected As String = String.Concat(origAnrede, " ", origTitel).Trim()
            expected = String.Concat(expected, " ", origVorname).Trim()
            expected = String.Concat(expected, " ", origNachname).Trim()

            If String.Equals(origValue, expected.Truncate(_sqlHelper.GetSqlMaxLength("Matchcode"))) Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Clears errors from earlier calls, then requires a non-blank matchcode. Returns False
        ''' when any error was recorded during this call.
        ''' </summary>
        Public Overridable Function Validate() As Boolean Implements IAnsprechpartner.Validate
            ClearErrors()

            If String.IsNullOrWhiteSpace(_matchcode) Then
                AddError(My.Resources.Resources.AnsprechpartnerValidateErrorMatchcode)
            End If

            If Errors.Count <> 0 Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Keys are the SQL column names Nummer and Mandant rather than property names.
        ''' </summary>
        Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object)
            Dim result As New Dictionary(Of String, Object)

            result.Add(AnsprechpartnerRepositoryBase.PRIMARYKEY_ID, Id)
            result.Add(AnsprechpartnerRepositoryBase.PRIMARYKEY_MANDANT, MandantId)

            Return result
        End Function

        ''' <summary>
        ''' Asks the repository for the property's column. Mapped names change (Matchcode gives
        ''' Ansprechpartner); all others come back as the property name, such as Vorname.
        ''' </summary>
        Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String            ' liefert den Feldnamen der Property in SQL

            Dim fieldName As String = _sqlHelper.GetSqlFieldName(prop.Name)

            If Not fieldName.Equals(prop.Name) Then
                Return fieldName
            End If

            Return prop.Name
        End Function

        ''' <summary>
        ''' Base entity columns followed by user field columns. The repository builds its SELECT
        ''' column list from this on a dummy entity, so this order is the query's column order.
        ''' </summary>
        Public Function GetAllSqlFieldValues() As IEnumerable(Of TORVITEC.Shared.Data.PropertyValue)
            Dim result As New List(Of TORVITEC.Shared.Data.PropertyValue)

            result.AddRange(GetAllSQlFields())
            result.AddRange(UserFields.GetAllFields)

            Return result
        End Function

        ''' <summary>
        ''' Same composition as GetAllSqlFieldValues, limited to what the base class and the user
        ''' field collection report as changed.
        ''' </summary>
        Public Function GetChangedSqlFieldValues() As IEnumerable(Of TORVITEC.Shared.Data.PropertyValue)
            Dim result As New List(Of TORVITEC.Shared.Data.PropertyValue)

            result.AddRange(GetChangedSqlFields())
            result.AddRange(UserFields.GetChangedFields)

            Return result
        End Function

#End Region


    End Class
End Namespace
