' Abstract base for an account master record: it holds the account's data fields, sends every
' setter through SetValue, and shortens string values to the column length that the
' repository-backed helper reports for that property name. It owns two sub-entities, a Zkd payment
' condition and a user-field collection, plus an optional initial-prefix entity. Their dirty and
' property-change notifications are relayed to this entity, and their SQL field values are
' appended to this entity's own values when it is persisted. In the constructor the helper must be
' stored before the sub-entities are created, and SetDefaultValues runs last to clear the dirty
' state and mark the record as new. Validate, IsDeleteAllowed and Dispose cast the helper back to
' KontokorrentRepositoryBase to query or release account numbers.
Imports TORVITEC.OfficeLine.Data.Sys.Base
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports System.ComponentModel
Imports TORVITEC.Shared.Data.Extensions
Imports TORVITEC.Shared.Data

Namespace Sys.Base
	Public MustInherit Class KontokorrentSharedBase
		Inherits TORVITEC.Shared.Data.EntityWithErrorCollectionBase
		Implements TORVITEC.OfficeLine.Data.Sys.Entities.IKontokorrentShared

#Region "Private / Protected Member Variables"

		''' <summary>
		''' Created lazily by the first InitialPraefix assignment; while it is Nothing the getter
		''' returns an empty string, and the dirty check and the dirty reset both skip it.
		''' </summary>
		Private _initialPraefix As InitialPraefixEntity

		Private _ktoId As String
		Private _ktoArt As Entities.KtoArt
		Private _mandantId As Short
		Private _adresseId As Integer

		Private _matchcode As String
		Private _wKz As String
		Private _gruppeId As String
		''' <summary>
		''' WithEvents lets _userFields_PropertyChanged receive this object's PropertyChanged
		''' through its Handles clause; dirty changes are subscribed separately with AddHandler in
		''' the constructor.
		''' </summary>
		Private WithEvents _zkd As Zkd
		Private _sammelkto As Short
		Private _kostenstelle As String
		Private _kostentraeger As String
		Private _kreditlimit As Decimal?
		Private _ktoTyp As Entities.KtoTyp
		Private _bebuchbarBis As Integer?
		Private _besteuerungsart As Short
		Private _euUStID As String
		Private _euLand As String
		Private _euDreiecksgeschaeft As Boolean
		Private _steuerNr As String
		Private _abcKlasse As String
		Private _auswertungskennzeichen As String
		Private _referenznummer As String
		Private _isAktiv As Boolean
		Private _mahnwesen As Entities.Mahnwesen
		Private _letzteMahnung As Date?
		Private _zahlungsverkehr As Entities.Zahlungsverkehr
		Private _zahlungsavis As Entities.Zahlungsavis
		Private _preiskennzeichen As Entities.Preiskennzeichen
		Private _formularvariante As String
		Private _versandart As String
		Private _lieferbedingung As String
		Private _letzterUmsatz As Date?

		''' <summary>
		''' Also WithEvents so its PropertyChanged reaches the shared handler; its validation errors
		''' and SQL fields are merged into this entity's.
		''' </summary>
		Private WithEvents _userFields As UserFieldCollectionBase

		''' <summary>
		''' Holds the repository passed to the constructor; besides supplying lengths, column names
		''' and SQL values, it is cast back to KontokorrentRepositoryBase in Validate,
		''' IsDeleteAllowed and Dispose, so it must always be that type.
		''' </summary>
		Protected _sqlHelper As ISqlMatchingHelper

		''' <summary>
		''' Set at the end of Dispose(Boolean) so a second Dispose call skips the cleanup.
		''' </summary>
		Private disposedValue As Boolean ' Zur Erkennung redundanter Aufrufe

#End Region

#Region "Constructor"

		''' <summary>
		''' Overridable members (GetNewZahlungskondition, SetDefaultValues) are called from here, so
		''' overrides in derived classes run before the derived constructor body has initialised its
		''' own fields.
		''' </summary>
		Protected Sub New(ktoId As String, adresseId As Integer, mandantId As Short,
						  ktoArt As KtoArt, timestamp As Long,
						  repository As KontokorrentRepositoryBase)
			' Must come before GetNewZahlungskondition, which passes _sqlHelper into the new Zkd.
			_sqlHelper = repository
			_ktoId = ktoId
			_adresseId = adresseId
			_ktoArt = ktoArt
			_mandantId = mandantId

			'Sub-Entities
			_zkd = GetNewZahlungskondition(repository.ValidZahlungskonditionen, repository.ValidInkassoarten)
			' The repository decides which user-field collection type is created.
			_userFields = repository.GetNewUserFieldCollection

			'DB-Timestamp
			Me.Timestamp = timestamp

			' Events für Änderungen an Sub-Entities (für DirtyFlag-Handling)
			AddHandler _zkd.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged
			' A dirty change in either sub-entity is forwarded to the same handler, keeping this
			' entity's dirty state in line with its children.
			AddHandler _userFields.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged

			' Runs after the timestamp is assigned, because SetDefaultValues calls
			' ResetDirty(Timestamp) and would otherwise reset to a different value.
			SetDefaultValues()
		End Sub

#End Region

#Region "Public Properties - Fibu-Stamm-Member"

		''' <summary>
		''' The setter is protected and creates and subscribes the prefix entity on first use;
		''' GetIgnoredFieldList excludes this property from this entity's own SQL fields.
		''' </summary>
		Public Property InitialPraefix As String
			Get
				If _initialPraefix IsNot Nothing Then
					Return _initialPraefix.InitialPraefix
				Else
					Return String.Empty
				End If
			End Get
			Protected Set(value As String)
				If _initialPraefix Is Nothing Then
					_initialPraefix = New InitialPraefixEntity
					AddHandler _initialPraefix.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged
				End If

				_initialPraefix.InitialPraefix = value
			End Set
		End Property

		''' <summary>
		''' Kontokorrentnummer
		''' </summary>
		Public ReadOnly Property KtoId As String Implements IKontokorrentShared.KtoId
			Get
				Return _ktoId
			End Get
		End Property

		''' <summary>
		''' Kontokorrentart
		''' </summary>
		Public ReadOnly Property KtoArt As KtoArt Implements IKontokorrentShared.KtoArt
			Get
				Return _ktoArt
			End Get
		End Property

		''' <summary>
		''' Mandant des Kontos
		''' </summary>
		Public ReadOnly Property MandantId As Short Implements IKontokorrentShared.MandantId
			Get
				Return _mandantId
			End Get
		End Property

		''' <summary>
		''' Verknüpfte Adresse (Adress-Id)
		''' </summary>
		Public ReadOnly Property AdresseId As Integer Implements IKontokorrentShared.AdresseId
			Get
				Return _adresseId
			End Get
		End Property

		''' <summary>
		''' Matchcode
		''' </summary>
		Public Property Matchcode As String Implements IKontokorrentShared.Matchcode
			Get
				Return _matchcode
			End Get
			Set(value As String)
				' The maximum length is looked up by property name on each assignment, so renaming
				' the property also changes which column length applies.
				SetValue(NameOf(Matchcode), _matchcode, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Matchcode))))
			End Set
		End Property

		''' <summary>
		''' Währungskennzeichen
		''' </summary>
		Public Property Wkz As String Implements IKontokorrentShared.Wkz
			Get
				Return _wKz
			End Get
			Set(value As String)
				SetValue(NameOf(Wkz), _wKz, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Wkz))))
			End Set
		End Property

		''' <summary>
		''' Gruppen-Id
		''' Dient als Zuordnung zu Gruppen mit bestimmten Rechten.
		''' </summary>
		Public Property GruppeId As String Implements IKontokorrentShared.GruppeId
			Get
				Return _gruppeId
			End Get
			Set(value As String)
				SetValue(NameOf(GruppeId), _gruppeId, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(GruppeId))))
			End Set
		End Property

		''' <summary>
		''' Angeschlossene Zahlungskondition
		''' </summary>
		Private ReadOnly Property IKontokorrentShared_ZKD As IZkd Implements IKontokorrentShared.ZKD
			Get
				Return ZKD
			End Get
		End Property

		''' <summary>
		''' The public typed accessor; the interface member above returns the same instance as IZkd.
		''' </summary>
		Public ReadOnly Property ZKD As Zkd
			Get
				Return _zkd
			End Get
		End Property

		''' <summary>
		''' Sammelkonto? (0=nein, -1=ja)
		''' </summary>
		Public Property Sammelkonto As Short Implements IKontokorrentShared.Sammelkonto
			Get
				Return _sammelkto
			End Get
			Set(value As Short)
				' Flag documented as 0 = no, -1 = yes; defaults to 0, and Validate reports an
				' error when it changes on an account that already has bookings.
				SetValue(NameOf(Sammelkonto), _sammelkto, value)
			End Set
		End Property

		''' <summary>
		''' Kostenstelle (ergänzt Kontierungs-Vorgaben bei Buchung)
		'''	Kann mit HK, in HK oder ohne HK gepflegt werden
		''' </summary>
		Public Property Kostenstelle As String Implements IKontokorrentShared.Kostenstelle
			Get
				Return _kostenstelle
			End Get
			Set(value As String)
				SetValue(NameOf(Kostenstelle), _kostenstelle, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Kostenstelle))))
			End Set
		End Property

		''' <summary>
		''' Kostenstraeger (ergänzt Kontierungs-Vorgaben bei Buchung)
		'''	Kann mit HK, in HK oder ohne HK gepflegt werden
		''' </summary>
		Public Property Kostentraeger As String Implements IKontokorrentShared.Kostentraeger
			Get
				Return _kostentraeger
			End Get
			Set(value As String)
				SetValue(NameOf(Kostentraeger), _kostentraeger, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Kostentraeger))))
			End Set
		End Property

		''' <summary>
		''' Kreditlimit für Konto
		''' </summary>
		Public Property Kreditlimit As Decimal? Implements IKontokorrentShared.Kreditlimit
			Get
				Return _kreditlimit
			End Get
			Set(value As Decimal?)
				' Nullable, so a missing limit is stored as Nothing; like the other non-string
				' fields it is passed to SetValue without truncation.
				SetValue(NameOf(Kreditlimit), _kreditlimit, value)
			End Set
		End Property

		''' <summary>
		''' Kontotyp
		''' </summary>
		Public Property KtoTyp As KtoTyp Implements IKontokorrentShared.KtoTyp
			Get
				Return _ktoTyp
			End Get
			Set(value As KtoTyp)
				' Defaults to KtoTyp.Standard; changing it on an account with bookings makes
				' Validate fail.
				SetValue(NameOf(KtoTyp), _ktoTyp, value)
			End Set
		End Property

		''' <summary>
		''' kann bis max. diesem Tag bebucht werden
		''' </summary>
		Public Property BebuchbarBis As Integer? Implements IKontokorrentShared.BebuchbarBis
			Get
				Return _bebuchbarBis
			End Get
			Set(value As Integer?)
				' Nullable integer; Nothing means no value is set.
				SetValue(NameOf(BebuchbarBis), _bebuchbarBis, value)
			End Set
		End Property

		''' <summary>
		''' Besteuerungsart
		'''	1 = Netto-Buch
		''' 2 = inkl. Bruttobeträge + Brutto in Steuerbasis
		'''	3 = Brutto-Buch
		''' </summary>
		Public Property Besteuerungsart As Short Implements IKontokorrentShared.Besteuerungsart
			Get
				Return _besteuerungsart
			End Get
			Set(value As Short)
				' Defaults to 1 in SetDefaultValues; the setter does not check the value against
				' the documented 1 to 3 range.
				SetValue(NameOf(Besteuerungsart), _besteuerungsart, value)
			End Set
		End Property

		''' <summary>
		''' EU - USt-ID
		''' </summary>
		Public Property EUUStID As String Implements IKontokorrentShared.EUUStID
			Get
				Return _euUStID
			End Get
			Set(value As String)
				SetValue(NameOf(EUUStID), _euUStID, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(EUUStID))))
			End Set
		End Property

		''' <summary>
		'''  EU - Landkennung (Kfz-Kennung)
		''' </summary>
		Public Property EULand As String Implements IKontokorrentShared.EULand
			Get
				Return _euLand
			End Get
			Set(value As String)
				SetValue(NameOf(EULand), _euLand, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(EULand))))
			End Set
		End Property

		''' <summary>
		''' EU - liegt ein Dreiecksgeschäft vor?
		''' </summary>
		Public Property IsEUDreiecksgeschaeft As Boolean Implements IKontokorrentShared.IsEUDreiecksgeschaeft
			Get
				Return _euDreiecksgeschaeft
			End Get
			Set(value As Boolean)
				SetValue(NameOf(IsEUDreiecksgeschaeft), _euDreiecksgeschaeft, value)
			End Set
		End Property

		''' <summary>
		''' Steuernummer
		''' </summary>
		Public Property Steuernummer As String Implements IKontokorrentShared.Steuernummer
			Get
				Return _steuerNr
			End Get
			Set(value As String)
				SetValue(NameOf(Steuernummer), _steuerNr, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Steuernummer))))
			End Set
		End Property

		''' <summary>
		''' ABC-Klasse
		''' </summary>
		Public Property ABCKlasse As String Implements IKontokorrentShared.ABCKlasse
			Get
				Return _abcKlasse
			End Get
			Set(value As String)
				SetValue(NameOf(ABCKlasse), _abcKlasse, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(ABCKlasse))))
			End Set
		End Property

		''' <summary>
		''' Auswertungskennzeichen
		''' </summary>
		Public Property Auswertungskennzeichen As String Implements IKontokorrentShared.Auswertungskennzeichen
			Get
				Return _auswertungskennzeichen
			End Get
			Set(value As String)
				SetValue(NameOf(Auswertungskennzeichen), _auswertungskennzeichen, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Auswertungskennzeichen))))
			End Set
		End Property

		''' <summary>
		''' Sepa-Id = Mandatsreferenz
		''' </summary>
		Public Property Referenznummer As String Implements IKontokorrentShared.Referenznummer
			Get
				Return _referenznummer
			End Get
			Set(value As String)
				SetValue(NameOf(Referenznummer), _referenznummer, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Referenznummer))))
			End Set
		End Property

		''' <summary>
		''' Aktiv?
		''' </summary>
		Public Property IsAktiv As Boolean Implements IKontokorrentShared.IsAktiv
			Get
				Return _isAktiv
			End Get
			Set(value As Boolean)
				SetValue(NameOf(IsAktiv), _isAktiv, value)
			End Set
		End Property

		''' <summary>
		''' Mahnwesen-Berücksichtigung
		''' </summary>
		Public Property Mahnwesen As Mahnwesen Implements IKontokorrentShared.Mahnwesen
			Get
				Return _mahnwesen
			End Get
			Set(value As Mahnwesen)
				SetValue(NameOf(Mahnwesen), _mahnwesen, value)
			End Set
		End Property

		''' <summary>
		''' Datum der letzten Mahnung
		''' </summary>
		Public Property LetzteMahnung As Date? Implements IKontokorrentShared.LetzteMahnung
			Get
				Return _letzteMahnung
			End Get
			Set(value As Date?)
				SetValue(NameOf(LetzteMahnung), _letzteMahnung, value)
			End Set
		End Property

		''' <summary>
		''' Bezahlform (Zahlungsverkehr -> DTAUS)
		''' </summary>
		Public Property Zahlungsverkehr As Zahlungsverkehr Implements IKontokorrentShared.Zahlungsverkehr
			Get
				Return _zahlungsverkehr
			End Get
			Set(value As Zahlungsverkehr)
				SetValue(NameOf(Zahlungsverkehr), _zahlungsverkehr, value)
			End Set
		End Property

		''' <summary>
		''' Zahlungsavis / Lastschriftavis
		''' </summary>
		Public Property Zahlungsavis As Zahlungsavis Implements IKontokorrentShared.Zahlungsavis
			Get
				Return _zahlungsavis
			End Get
			Set(value As Zahlungsavis)
				SetValue(NameOf(Zahlungsavis), _zahlungsavis, value)
			End Set
		End Property

		''' <summary>
		''' Preiskennzeichen
		''' </summary>
		Public Property Preiskennzeichen As Preiskennzeichen Implements IKontokorrentShared.Preiskennzeichen
			Get
				Return _preiskennzeichen
			End Get
			Set(value As Preiskennzeichen)
				SetValue(NameOf(Preiskennzeichen), _preiskennzeichen, value)
			End Set
		End Property

		''' <summary>
		''' Formularvariante
		''' </summary>
		Public Property Formularvariante As String Implements IKontokorrentShared.Formularvariante
			Get
				Return _formularvariante
			End Get
			Set(value As String)
				SetValue(NameOf(Formularvariante), _formularvariante, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Formularvariante))))
			End Set
		End Property

		''' <summary>
		''' Versandart
		''' </summary>
		Public Property Versandart As String Implements IKontokorrentShared.Versandart
			Get
				Return _versandart
			End Get
			Set(value As String)
				SetValue(NameOf(Versandart), _versandart, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Versandart))))
			End Set
		End Property

		''' <summary>
		''' Lieferbedingung
		''' </summary>
		Public Property Lieferbedingung As String Implements IKontokorrentShared.Lieferbedingung
			Get
				Return _lieferbedingung
			End Get
			Set(value As String)
				SetValue(NameOf(Lieferbedingung), _lieferbedingung, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Lieferbedingung))))
			End Set
		End Property

		''' <summary>
		''' Letzter Umsatz (Zahlung, Rechnung, Bestellung,...)
		''' </summary>
		Public Property LetzterUmsatz As Date? Implements IKontokorrentShared.LetzterUmsatz
			Get
				Return _letzterUmsatz
			End Get
			Set(value As Date?)
				SetValue(NameOf(LetzterUmsatz), _letzterUmsatz, value)
			End Set
		End Property

#End Region

#Region "Public Properties - Eigenschaften der UserFields"

		Private ReadOnly Property IKontokorrentShared_UserFields As IUserFieldCollection Implements IKontokorrentShared.UserFields
			Get
				Return UserFields
			End Get
		End Property

		''' <summary>
		''' Aufbereitete UserFields (Wandlung und Exception-Handling)
		''' </summary>
		Public ReadOnly Property UserFields As UserFieldCollectionBase
			Get
				Return _userFields
			End Get
		End Property

		''' <summary>
		''' Ändereung wurde in einem Sub-Entity vorgenommen -> PropertyChanged-Event auslösen
		''' </summary>
		Private Sub _userFields_PropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs) Handles _userFields.PropertyChanged, _zkd.PropertyChanged
			' Shared by the user fields and the Zkd, so a change inside either sub-entity is
			' raised again as this entity's PropertyChanged with the same property name.
			RaisePropertyChangedEvent(e.PropertyName)
		End Sub

#End Region

#Region "Dirty-Status-Behandlung (DirtyFlag) und Timestamp-Behandlung"

		''' <summary>
		''' Prüft, ob sich mind 1 Sub-Entity als geändert gemeldet hat
		''' </summary>
		''' <returns></returns>
		Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean
			' The null-conditional yields a Nothing Boolean when no prefix entity exists, and If
			' treats Nothing as False, so a missing prefix counts as unchanged.
			If _initialPraefix?.IsDirty Then
				Return True
			End If

			' A change in either mandatory sub-entity is enough to make the whole account dirty.
			If _zkd.IsDirty Then Return True
			If _userFields.IsDirty Then Return True


			Return False
		End Function


		''' <summary>
		''' Stores the new DB timestamp before clearing the dirty flags, so the entity carries that
		''' timestamp as its current row version afterwards.
		''' </summary>
		Friend Sub ResetDirty(newTimestamp As Long)
			Me.Timestamp = newTimestamp
			ResetDirtyFlag()
		End Sub

		''' <summary>
		''' Alle Child-Entities auf "nicht geändert" setzen
		''' </summary>
		Protected Overrides Sub ResetDirtyFlagOfSubEntities()
			' Null-conditional because the prefix entity exists only after InitialPraefix has been
			' set.
			_initialPraefix?.ResetDirty()

			_userFields.ResetDirtyFlag()
			_zkd.ResetDirty()
		End Sub

#End Region

#Region "SetDefaultValues"

		''' <summary>
		''' Setzt die Default-Values eines neuen Kontos
		''' </summary>
		Protected Overridable Sub SetDefaultValues()
			' These assignments go through SetValue and would mark the entity dirty; the
			' ResetDirty call below clears that again, so defaults never appear as user changes.
			KtoTyp = KtoTyp.Standard
			Sammelkonto = 0
			Besteuerungsart = 1
			IsEUDreiecksgeschaeft = False
			Mahnwesen = Mahnwesen.Teilnahme
			Zahlungsverkehr = Zahlungsverkehr.Teilnahme
			Zahlungsavis = Zahlungsavis.AbhaengigVonOPAnzahl
			IsAktiv = True


			'Reset Dirty
			ResetDirty(Timestamp)
			' Set last; Validate uses IsNew to choose the number-taken check, and Dispose uses it
			' to release the account number.
			IsNew = True
		End Sub

#End Region

#Region "Methods"

		''' <summary>
		''' Erzeugt und liefert eine Zahlungskondition
		''' </summary>
		Protected Overridable Function GetNewZahlungskondition(validZkd As IEnumerable(Of IZahlungskondition), validInkasso As IEnumerable(Of IInkassoart)) As Zkd
			' Relies on _sqlHelper already being set, which the constructor ensures by assigning
			' it first.
			Return New Zkd(validZkd, validInkasso, _sqlHelper)
		End Function


		''' <summary>
		''' validiert die Daten.
		''' 
		''' </summary>
		''' <returns></returns>
		Public Overridable Function Validate() As Boolean Implements IKontokorrentShared.Validate
			' Clears earlier errors first, because the result is derived only from the error count
			' at the end.
			ClearErrors()

			' Whitespace-only matchcodes count as missing.
			If String.IsNullOrWhiteSpace(_matchcode) Then
				AddError(My.Resources.Resources.KontokorrentValidateErrorMatchcode)
			End If

			' UserFields validieren
			_userFields.Validate(Me.Errors)

			If IsNew Then
				' A new account fails when the repository reports that its KtoId already exists.
				If CType(_sqlHelper, KontokorrentRepositoryBase).ExistsKto(KtoId) Then
					AddError(String.Format(My.Resources.Resources.KontokorrentPlannedKtrAlreadyTakenError, KtoId))
				End If
			Else
				' For stored accounts the booking lookup runs only if one of these three fields
				' changed; one query then decides all three checks.
				If Me.HasChanged(NameOf(Sammelkonto)) OrElse
				   Me.HasChanged(NameOf(KtoId)) OrElse
				   Me.HasChanged(NameOf(KtoTyp)) Then

					If CType(_sqlHelper, KontokorrentRepositoryBase).IsKtoBebucht(Me) Then
						' Each changed field adds its own message; for example, a booked account
						' with both Sammelkonto and KtoTyp changed gets two errors and returns
						' False.
						If Me.HasChanged(NameOf(Sammelkonto)) Then
							AddError(My.Resources.Resources.KontokorrentSammelkontoFixedKontoBookedError)
						End If

						If Me.HasChanged(NameOf(KtoId)) Then
							AddError(My.Resources.Resources.KontokorrentKontonummerFixedKontoBookedError)
						End If

						If Me.HasChanged(NameOf(KtoTyp)) Then
							AddError(My.Resources.Resources.KontokorrentSonderfunktionFixedKontonummerBookedError)
						End If
					End If
				End If
			End If

			' True only when neither the checks above nor the user-field validation added an
			' error.
			Return Me.Errors.Count = 0
		End Function


		''' <summary>
		''' Prüft, ob das Konto gelöscht werden darf (Bespielsweise "nicht gelöscht werden darf, wenn Kontokorrent bereits bebucht ist")
		''' </summary>
		Public Overridable Function IsDeleteAllowed() As Boolean
			' Uses the same Errors collection as Validate, so calling one clears the messages of
			' the other.
			ClearErrors()

			' An account with bookings cannot be deleted; this is the only condition checked here.
			If CType(_sqlHelper, KontokorrentRepositoryBase).IsKtoBebucht(Me) Then
				AddError(My.Resources.Resources.KontokorrentDeleteErrorBereitsBebucht)
			End If

			Return Me.Errors.Count = 0
		End Function

		''' <summary>
		''' The key is the pair KtoId and MandantId, so the same account number can exist under
		''' different Mandant values.
		''' </summary>
		Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object) Implements IEntity.GetPrimaryKeyValues
			Return New Dictionary(Of String, Object) From {
				{NameOf(KtoId), KtoId},
				{NameOf(MandantId), MandantId}
			}
		End Function

		''' <summary>
		''' Asks the helper for the column mapped to the property name; when that equals the
		''' property name, the property name itself is returned.
		''' </summary>
		Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String
			Dim columnName As String = _sqlHelper.GetSqlFieldName(prop.Name)
			If Not columnName.Equals(prop.Name) Then
				Return columnName
			Else
				Return prop.Name
			End If
		End Function

		Protected Overrides Function GetSqlValue(prop As Reflection.PropertyInfo) As Object
			' The helper converts the value, so this entity does not format SQL values itself.
			Return _sqlHelper.GetSqlValue(Me, prop)
		End Function

		''' <summary>
		''' Gibt alle Felder dieser Entität zurück.
		''' </summary>
		Public Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetAllSqlFieldValues
			' Collects this entity's own fields, then the Zkd fields, then the user fields, giving
			' one combined list for a complete write.
			Dim ret As New List(Of PropertyValue)
			ret.AddRange(GetAllSQlFields())

			'Zahlungskondition
			ret.AddRange(ZKD.GetAllSqlFieldValues())

			' UserFields
			ret.AddRange(UserFields.GetAllFields())

			Return ret
		End Function

		''' <summary>
		''' Gibt alle geänderten Feldnamen zurück
		''' </summary>
		Public Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetChangedSqlFieldValues
			' Same order as GetAllSqlFieldValues, but only with fields each part reports as
			' changed.
			Dim ret As New List(Of PropertyValue)
			ret.AddRange(GetChangedSqlFields())

			'Zahlungskondition
			ret.AddRange(ZKD.GetChangedSqlFieldValues)

			' UserFields
			ret.AddRange(UserFields.GetChangedFields)

			Return ret
		End Function

		''' <summary>
		''' Adds InitialPraefix to the base list so the prefix is not treated as a column of this
		''' entity.
		''' </summary>
		Protected Overrides Function GetIgnoredFieldList() As List(Of String)
			Dim ret = MyBase.GetIgnoredFieldList

			ret.Add(NameOf(InitialPraefix))

			Return ret
		End Function

#End Region

#Region "IDisposable Support"
		''' <summary>
		''' The Zkd is disposed only on an explicit Dispose; releasing the account number for a new
		''' record runs in both cases, and disposedValue blocks a second run.
		''' </summary>
		Protected Overridable Sub Dispose(disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
					_zkd.Dispose()
				End If

				' A record that was never saved hands its KtoArt and KtoId back to the repository
				' through ReleaseKtoNummerFromCache.
				If Me.IsNew Then
					Dim cRepo = DirectCast(_sqlHelper, KontokorrentRepositoryBase)
					cRepo.ReleaseKtoNummerFromCache(Me.KtoArt, Me.KtoId)
				End If
			End If
			Me.disposedValue = True
		End Sub

		''' <summary>
		''' Dieser Code fügt einen Dispose-Funktion hinzu.
		''' </summary>
		Public Sub Dispose() Implements IDisposable.Dispose
			' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) weiter oben ein.
			Dispose(True)
			' Suppresses finalization because cleanup has already run.
			GC.SuppressFinalize(Me)
		End Sub

#End Region
	End Class
End Namespace
