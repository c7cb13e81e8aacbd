' Represents a general-ledger account (Sachkonto) for one client, whose property changes are
' tracked and whose string values are cut to the column lengths the repository reports. The
' repository passed to the constructor doubles as ISqlMatchingHelper: it supplies lengths, column
' names and SQL values and creates the user field collection. It is also cast back to
' SachkontoRepositoryBase for the existence, booking and number-release calls. The dirty state
' combines the account's own fields with two sub-entities, the user fields and an optional initial
' prefix, and ResetDirty clears all of them together. A new instance gets defaults, is made clean
' and is marked new; disposing it while still new releases its number from the repository's cache.
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Rewe.Base

    Public MustInherit Class SachkontoBase
        Inherits EntityWithErrorCollectionBase
        Implements Entities.ISachkonto
        Implements IDisposable

        ''' <summary>
        ''' WithEvents lets the Handles clause below forward its PropertyChanged; its IsDirtyChanged
        ''' is wired separately in the constructor.
        ''' </summary>
        Private WithEvents _userFields As UserFieldCollectionBase
        ''' <summary>
        ''' Created only on the first InitialPraefix assignment, so it stays Nothing for accounts
        ''' that never set one.
        ''' </summary>
        Private _initialPraefix As InitialPraefixEntity
        Private _mandantId As Short

        Private _saKtoId As String
        Private _bezeichnung As String
        Private _kontenart As Entities.Kontenarten
        Private _steuerklasse As Entities.Steuerklasse
        Private _steuercode As Short?
        Private _wkz As String
        Private _bebuchbarBis As Integer?
        Private _teilnahmeKostenrechnung As Entities.Teilnahme
        Private _teilnahmeKostenplanung As Entities.Teilnahme
        Private _isBudgetplanung As Boolean
        Private _kostenstelle As String
        Private _kostentraeger As String
        Private _reagibilitaetsgrad As Short
        Private _verdichtungskostenart As String
        Private _isKonsolidierung As Boolean
        Private _memo As String
        Private _isAkz As Boolean
        Private _datevKto As String
        Private _isDatevAutomatik As Boolean
        Private _uvaKennziffer As String
        Private _isFavorit As Boolean
        Private _isAktiv As Boolean
        Private _gruppeId As String


        ''' <summary>
        ''' Set to the repository handed to the constructor; Validate, IsDeleteAllowed and Dispose
        ''' depend on that when they cast it to SachkontoRepositoryBase.
        ''' </summary>
        Protected _sqlHelper As ISqlMatchingHelper


        ''' <summary>
        ''' The order matters. _sqlHelper must exist before any string setter truncates. _userFields
        ''' must exist before SetDefaultValues, because its ResetDirty resets the user fields.
        ''' Timestamp must be set before SetDefaultValues too, because the defaults are made clean
        ''' with Me.Timestamp.
        ''' </summary>
        Protected Sub New(saKtoId As String, mandantId As Short, timestamp As Long, repository As SachkontoRepositoryBase)

            _sqlHelper = repository

            _saKtoId = saKtoId
            _mandantId = mandantId

            _userFields = repository.GetNewUserFieldCollection
            Me.Timestamp = timestamp

            AddHandler _userFields.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged

            ' SetDefaultValues is Overridable, so a derived override runs here, before the derived
            ' constructor body.
            SetDefaultValues()

        End Sub

        ''' <summary>
        ''' Reads as an empty string until first set. It is kept out of the SQL fields via
        ''' GetIgnoredFieldList but still counts toward the dirty state through its sub-entity.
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
                    ' Subscribed once, on creation, so prefix changes reach
                    ' SubEntity_IsDirtyChanged just as user field changes do.
                    AddHandler _initialPraefix.IsDirtyChanged, AddressOf SubEntity_IsDirtyChanged
                End If
                _initialPraefix.InitialPraefix = value
            End Set
        End Property

        Public ReadOnly Property SaKtoId As String Implements Entities.ISachkonto.SaKtoId
            Get
                Return _saKtoId
            End Get
        End Property

        Public ReadOnly Property MandantId As Short Implements Entities.ISachkonto.MandantId
            Get
                Return _mandantId
            End Get
        End Property

        Public Property Bezeichnung As String Implements Entities.ISachkonto.Bezeichnung
            Get
                Return _bezeichnung
            End Get
            Set(value As String)
                ' The value is cut to the maximum length the repository reports for Bezeichnung
                ' before it reaches SetValue; the other string setters do the same with their own
                ' property name.
                SetValue(NameOf(Bezeichnung), _bezeichnung, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Bezeichnung))))
            End Set
        End Property

        Public Property Kontenart As Entities.Kontenarten Implements Entities.ISachkonto.Kontenart
            Get
                Return _kontenart
            End Get
            Set(value As Entities.Kontenarten)
                SetValue(NameOf(Kontenart), _kontenart, value)
            End Set
        End Property

        Public Property Steuerklasse As Entities.Steuerklasse Implements Entities.ISachkonto.Steuerklasse
            Get
                Return _steuerklasse
            End Get
            Set(value As Entities.Steuerklasse)
                SetValue(NameOf(Steuerklasse), _steuerklasse, value)
            End Set
        End Property

        Public Property Steuercode As Short? Implements Entities.ISachkonto.Steuercode
            Get
                Return _steuercode
            End Get
            Set(value As Short?)
                SetValue(NameOf(Steuercode), _steuercode, value)
            End Set
        End Property

        Public Property WKz As String Implements Entities.ISachkonto.WKz
            Get
                Return _wkz
            End Get
            Set(value As String)
                SetValue(NameOf(WKz), _wkz, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(WKz))))
            End Set
        End Property

        Public Property BebuchbarBis As Integer? Implements Entities.ISachkonto.BebuchbarBis
            Get
                Return _bebuchbarBis
            End Get
            Set(value As Integer?)
                SetValue(NameOf(BebuchbarBis), _bebuchbarBis, value)
            End Set
        End Property

        Public Property TeilnahmeKostenrechnung As Entities.Teilnahme Implements Entities.ISachkonto.TeilnahmeKostenrechnung
            Get
                Return _teilnahmeKostenrechnung
            End Get
            Set(value As Entities.Teilnahme)
                SetValue(NameOf(TeilnahmeKostenrechnung), _teilnahmeKostenrechnung, value)
            End Set
        End Property

        Public Property TeilnahmeKostenplanung As Entities.Teilnahme Implements Entities.ISachkonto.TeilnahmeKostenplanung
            Get
                Return _teilnahmeKostenplanung
            End Get
            Set(value As Entities.Teilnahme)
                SetValue(NameOf(TeilnahmeKostenplanung), _teilnahmeKostenplanung, value)
            End Set
        End Property

        Public Property IsBudgetplanung As Boolean Implements Entities.ISachkonto.IsBudgetplanung
            Get
                Return _isBudgetplanung
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsBudgetplanung), _isBudgetplanung, value)
            End Set
        End Property

        Public Property Kostenstelle As String Implements Entities.ISachkonto.Kostenstelle
            Get
                Return _kostenstelle
            End Get
            Set(value As String)
                SetValue(NameOf(Kostenstelle), _kostenstelle, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Kostenstelle))))
            End Set
        End Property

        Public Property Kostentraeger As String Implements Entities.ISachkonto.Kostentraeger
            Get
                Return _kostentraeger
            End Get
            Set(value As String)
                SetValue(NameOf(Kostentraeger), _kostentraeger, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Kostentraeger))))
            End Set
        End Property

        Public Property Reagibilitaetsgrad As Short Implements Entities.ISachkonto.Reagibilitaetsgrad
            Get
                Return _reagibilitaetsgrad
            End Get
            Set(value As Short)
                SetValue(NameOf(Reagibilitaetsgrad), _reagibilitaetsgrad, value)
            End Set
        End Property

        Public Property Verdichtungskostenart As String Implements Entities.ISachkonto.Verdichtungskostenart
            Get
                Return _verdichtungskostenart
            End Get
            Set(value As String)
                SetValue(NameOf(Verdichtungskostenart), _verdichtungskostenart, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Verdichtungskostenart))))
            End Set
        End Property

        Public Property IsKonsolidierung As Boolean Implements Entities.ISachkonto.IsKonsolidierung
            Get
                Return _isKonsolidierung
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsKonsolidierung), _isKonsolidierung, value)
            End Set
        End Property

        Public Property Memo As String Implements Entities.ISachkonto.Memo
            Get
                Return _memo
            End Get
            Set(value As String)
                SetValue(NameOf(Memo), _memo, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Memo))))
            End Set
        End Property

        Public Property IsAkz As Boolean Implements Entities.ISachkonto.IsAkz
            Get
                Return _isAkz
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsAkz), _isAkz, value)
            End Set
        End Property

        Public Property DatevKto As String Implements Entities.ISachkonto.DatevKto
            Get
                Return _datevKto
            End Get
            Set(value As String)
                SetValue(NameOf(DatevKto), _datevKto, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(DatevKto))))
            End Set
        End Property

        Public Property IsDatevAutomatik As Boolean Implements Entities.ISachkonto.IsDatevAutomatik
            Get
                Return _isDatevAutomatik
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsDatevAutomatik), _isDatevAutomatik, value)
            End Set
        End Property

        Public Property UVaKennziffer As String Implements Entities.ISachkonto.UVaKennziffer
            Get
                Return _uvaKennziffer
            End Get
            Set(value As String)
                SetValue(NameOf(UVaKennziffer), _uvaKennziffer, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(UVaKennziffer))))
            End Set
        End Property

        Public Property IsFavorit As Boolean Implements Entities.ISachkonto.IsFavorit
            Get
                Return _isFavorit
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsFavorit), _isFavorit, value)
            End Set
        End Property

        Public Property IsAktiv As Boolean Implements Entities.ISachkonto.IsAktiv
            Get
                Return _isAktiv
            End Get
            Set(value As Boolean)
                SetValue(NameOf(IsAktiv), _isAktiv, value)
            End Set
        End Property

        Public Property GruppeId As String Implements Entities.ISachkonto.GruppeId
            Get
                Return _gruppeId
            End Get
            Set(value As String)
                SetValue(NameOf(GruppeId), _gruppeId, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(GruppeId))))
            End Set
        End Property

        ''' <summary>
        ''' Interface callers get the collection as IUserFieldCollection, while class callers use
        ''' UserFields with its full UserFieldCollectionBase type.
        ''' </summary>
        Private ReadOnly Property IUserFields As IUserFieldCollection Implements Entities.ISachkonto.UserFields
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
        ''' Re-raises a user field's property change on this entity, keeping the user field's
        ''' property name.
        ''' </summary>
        Private Sub _userFields_PropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs) Handles _userFields.PropertyChanged
            RaisePropertyChangedEvent(e.PropertyName)
        End Sub

        ''' <summary>
        ''' For a prefix that was never set, ?.IsDirty yields Nothing, which If treats as false;
        ''' only an assigned prefix can make the account dirty this way.
        ''' </summary>
        Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean

            If _initialPraefix?.IsDirty Then
                Return True
            End If

            If _userFields.IsDirty Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' The new timestamp is stored before the flags are cleared; SetDefaultValues passes the
        ''' current one.
        ''' </summary>
        Friend Sub ResetDirty(newTimestamp As Long)

            Me.Timestamp = newTimestamp

            MyBase.ResetDirtyFlag()

        End Sub

        ''' <summary>
        ''' A missing prefix is skipped. _userFields is private and assigned in the constructor
        ''' before the first reset, so it is present here.
        ''' </summary>
        Protected Overrides Sub ResetDirtyFlagOfSubEntities()

            _initialPraefix?.ResetDirty()

            _userFields.ResetDirtyFlag()

        End Sub

        ''' <summary>
        ''' Defaults go through the normal setters, then ResetDirty makes them the clean starting
        ''' state, and IsNew is set last. For example, a fresh account starts active, with Kontenart
        ''' EV_Verkauf, Steuerklasse Steuerfrei and Reagibilitaetsgrad 100.
        ''' </summary>
        Protected Overridable Sub SetDefaultValues()

            Me.IsAktiv = True

            Me.Kontenart = Entities.Kontenarten.EV_Verkauf
            Me.Steuerklasse = Entities.Steuerklasse.Steuerfrei

            Me.IsBudgetplanung = False
            Me.Reagibilitaetsgrad = 100
            Me.IsDatevAutomatik = False
            Me.IsFavorit = False

            Me.TeilnahmeKostenplanung = Entities.Teilnahme.LautKostenklasse
            Me.TeilnahmeKostenrechnung = Entities.Teilnahme.LautKostenklasse

            Me.ResetDirty(Me.Timestamp)

            Me.IsNew = True

        End Sub

        ''' <summary>
        ''' Collects every problem instead of stopping at the first. Errors are cleared, then
        ''' required fields, user fields and repository checks each add to Errors, and the result is
        ''' True only when nothing was added.
        ''' </summary>
        Public Overridable Function Validate() As Boolean Implements Entities.ISachkonto.Validate

            ClearErrors()

            If String.IsNullOrWhiteSpace(_bezeichnung) Then
                AddError(My.Resources.SachkontoBezeichnungRequiredError)
            End If

            If Me.Kontenart = Entities.Kontenarten.Undefined Then
                AddError(String.Format(My.Resources.SachkontoKontenartUndefinedError, Me.Kontenart))
            End If

            _userFields.Validate(Errors)

            With CType(_sqlHelper, SachkontoRepositoryBase)

                ' A new account only needs its number to be free; the booking check applies to
                ' existing accounts.
                If Me.IsNew Then

                    If .ExistsSaKto(Me.SaKtoId) Then
                        AddError(String.Format(My.Resources.SachkontoPlannedSaKtoAlreadyTakenError, Me.SaKtoId))
                    End If

                Else

                    ' The repository is asked about bookings only when WKz, SaKtoId or Steuercode
                    ' changed, and one error is added per changed field. For example, an existing
                    ' booked account with changed WKz and Steuercode gets two errors, and Validate
                    ' returns False.
                    If Me.HasChanged(NameOf(WKz)) OrElse
                       Me.HasChanged(NameOf(SaKtoId)) OrElse
                       Me.HasChanged(NameOf(Steuercode)) Then
                        If .IsSaKtoBebucht(Me) Then
                            If Me.HasChanged(NameOf(WKz)) Then
                                AddError(My.Resources.SachkontoWkzFixedKontoBookedError)
                            End If
                            If Me.HasChanged(NameOf(SaKtoId)) Then
                                AddError(My.Resources.SachkontoSaKtoFixedKontoBookedError)
                            End If
                            If Me.HasChanged(NameOf(Steuercode)) Then
                                AddError(My.Resources.SachkontoSteuercodeFixedKontoBookedError)
                            End If
                        End If
                    End If
                End If


            End With

            Return Errors.Count = 0

        End Function

        ''' <summary>
        ''' Shares the error list with Validate and clears it first, so errors left by an earlier
        ''' Validate are dropped; deletion is refused for a booked account.
        ''' </summary>
        Protected Friend Overridable Function IsDeleteAllowed() As Boolean

            ClearErrors()

            With CType(_sqlHelper, SachkontoRepositoryBase)

                If .IsSaKtoBebucht(Me) Then
                    AddError(My.Resources.SachkontoDeleteErrorBereitsBebucht)
                End If

            End With

            Return Errors.Count = 0

        End Function

        ''' <summary>
        ''' InitialPraefix is appended to whatever the base class already ignores.
        ''' </summary>
        Protected Overrides Function GetIgnoredFieldList() As List(Of String)
            Dim ignoredFields = MyBase.GetIgnoredFieldList()
            ignoredFields.Add(NameOf(InitialPraefix))

            Return ignoredFields

        End Function

        ''' <summary>
        ''' The key column names are written out here rather than taken from the helper.
        ''' </summary>
        Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object)
            Return New Dictionary(Of String, Object) From {
                {"SaKto", Me.SaKtoId},
                {"Mandant", Me.MandantId}
            }
        End Function

        ''' <summary>
        ''' Both branches return the helper's mapping, since the Else branch is reached only when it
        ''' equals prop.Name; unmapped properties keep their own name.
        ''' </summary>
        Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String

            Dim sqlName As String = _sqlHelper.GetSqlFieldName(prop.Name)

            If Not sqlName.Equals(prop.Name) Then
                Return sqlName
            Else
                Return prop.Name
            End If

        End Function

        ''' <summary>
        ''' The account's own columns come first, then the user field columns.
        ''' </summary>
        Public Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue)

            Dim s As New List(Of PropertyValue)

            s.AddRange(GetAllSQlFields())
            s.AddRange(UserFields.GetAllFields())

            Return s

        End Function

        ''' <summary>
        ''' Same order as GetAllSqlFieldValues, limited to changed values.
        ''' </summary>
        Public Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue)

            Dim s As New List(Of PropertyValue)

            s.AddRange(GetChangedSqlFields())
            s.AddRange(UserFields.GetChangedFields())

            Return s

        End Function

        ''' <summary>
        ''' Converting a property value for SQL is left to the repository through
        ''' ISqlMatchingHelper.
        ''' </summary>
        Protected Overrides Function GetSqlValue(prop As Reflection.PropertyInfo) As Object

            Return _sqlHelper.GetSqlValue(Me, prop)

        End Function

#Region "IDisposable Support"
        Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe

        ''' <summary>
        ''' Only the first call acts. An account still new at that point hands its SaKtoId to
        ''' ReleaseSaKtoNummerFromCache; one no longer new releases nothing.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If MyBase.IsNew Then
                    CType(_sqlHelper, SachkontoRepositoryBase).ReleaseSaKtoNummerFromCache(Me.SaKtoId)
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) weiter oben ein.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

End Namespace
