' Holds one version of a SEPA mandate row from KHKSepaLsMandatVersion: debtor and creditor data,
' mandate reference, validity dates and the flag that marks the current version. Each instance is
' bound at construction to a SepaMandatVersionRepositoryBase. That repository serves as
' column-name and max-length source through ISqlMatchingHelper and supplies the reference
' uniqueness check used by Validate. String setters pass values through Truncate with the
' repository's limits and store every change via SetValue from EntityBase, which also provides
' IsDirty, GetOldValue and the changed-field list. Instances start new and clean, and ResetDirty
' adopts a new timestamp and clears tracking.
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions


Namespace Sys.Base
    Public MustInherit Class SepaMandatVersionBase
        Inherits EntityBase
        Implements ISepaMandatVersion

        Private _id As Integer
        Private _mandantId As Int16
        Private _sepaMandatId As Integer

        Private _debitorName As String
        Private _debitorName2 As String
        Private _debitorKostenTraeger As String
        Private _debitorIBAN As String
        Private _debitorBIC As String

        Private _debitorStrasse As String
        Private _debitorPLZ As String
        Private _debitorOrt As String
        Private _debitorLand As String

        Private _uci As String
        Private _mandatsNummer As String

        Private _aktuell As Boolean
        Private _erstelltAm As Date?
        Private _gueltigBis As Date?

        Private _creditorName As String
        Private _creditorName2 As String

        Private _originalVersionId As Integer?
        Private _originalVersionState As Integer?

        ''' <summary>
        ''' The repository passed to the constructor; the setters ask it for column limits and
        ''' GetSqlColumnName asks it for column names.
        ''' </summary>
        Protected _sqlHelper As ISqlMatchingHelper

        ''' <summary>
        ''' Bound to the repository's IsMandatsreferenzAlreadyUsed in the constructor, so Validate
        ''' can check a reference through a plain delegate.
        ''' </summary>
        Private _isMandatsreferenzAlreadyUsed As Func(Of String, Boolean)

#Region "Construktors and initialization"
        ''' <summary>
        ''' Keys and timestamp are stored before SetDefaultValues runs, because ResetDirty there
        ''' reads Timestamp to set up the initial clean state.
        ''' </summary>
        Protected Sub New(id As Integer, sepaMandatId As Integer, mandantId As Int16, timestamp As Int64, repository As SepaMandatVersionRepositoryBase)
            _id = id
            _sepaMandatId = sepaMandatId
            _mandantId = mandantId
            MyBase.Timestamp = timestamp
            _sqlHelper = repository
            ' AddressOf captures this repository instance, so the uniqueness check runs against
            ' the repository that created the version.
            _isMandatsreferenzAlreadyUsed = AddressOf repository.IsMandatsreferenzAlreadyUsed

            SetDefaultValues()
        End Sub

        ''' <summary>
        ''' Marks the object new with a clean change state at the loaded timestamp. A derived
        ''' override replaces this step entirely unless it calls the base.
        ''' </summary>
        Protected Overridable Sub SetDefaultValues()
            ResetDirty(Timestamp)
            IsNew = True
        End Sub
#End Region


#Region "Properties"
        Public Property Id As Integer Implements ISepaMandatVersion.Id
            Get
                Return _id
            End Get
            Protected Set(value As Integer)
                SetValue(NameOf(Id), _id, value)
            End Set
        End Property

        Public ReadOnly Property MandantId As Short Implements ISepaMandatVersion.MandantId
            Get
                Return _mandantId
            End Get
        End Property

        Public ReadOnly Property SepaMandatId As Integer Implements ISepaMandatVersion.SepaMandatId
            Get
                Return _sepaMandatId
            End Get
        End Property

        Public Property DebitorName As String Implements ISepaMandatVersion.DebitorName
            Get
                Return _debitorName
            End Get
            Protected Set(value As String)
                ' The value goes through Truncate with the repository limit for DebitorName (50 in
                ' the default map) before SetValue stores it. The other string setters follow the
                ' same pattern with their own limits.
                SetValue(NameOf(DebitorName), _debitorName, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(DebitorName))))
            End Set
        End Property

        Public Property DebitorName2 As String Implements ISepaMandatVersion.DebitorName2
            Get
                Return _debitorName2
            End Get
            Protected Set(value As String)
                SetValue(NameOf(DebitorName2), _debitorName2, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(DebitorName2))))
            End Set
        End Property

        Public Property DebitorKostenTraeger As String Implements ISepaMandatVersion.DebitorKostenTraeger
            Get
                Return _debitorKostenTraeger
            End Get
            Protected Set(value As String)
                SetValue(NameOf(DebitorKostenTraeger), _debitorKostenTraeger, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(DebitorKostenTraeger))))
            End Set
        End Property

        Public Property DebitorIBAN As String Implements ISepaMandatVersion.DebitorIBAN
            Get
                Return _debitorIBAN
            End Get
            Protected Set(value As String)
                ' In the default map DebitorIBAN has a limit of 34, DebitorBIC below has 11 and
                ' DebitorLand has 3.
                SetValue(NameOf(DebitorIBAN), _debitorIBAN, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(DebitorIBAN))))
            End Set
        End Property

        Public Property DebitorBIC As String Implements ISepaMandatVersion.DebitorBIC
            Get
                Return _debitorBIC
            End Get
            Protected Set(value As String)
                SetValue(NameOf(DebitorBIC), _debitorBIC, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(DebitorBIC))))
            End Set
        End Property

        Public Property UCI As String Implements ISepaMandatVersion.UCI
            Get
                Return _uci
            End Get
            Protected Set(value As String)
                SetValue(NameOf(UCI), _uci, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(UCI))))
            End Set
        End Property

        Public Property MandatsNummer As String Implements ISepaMandatVersion.MandatsNummer
            Get
                Return _mandatsNummer
            End Get
            Set(value As String)
                ' This is the only setter here open to callers outside derived classes, so the
                ' mandate reference is the value Validate guards against changes and duplicates.
                SetValue(NameOf(MandatsNummer), _mandatsNummer, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(MandatsNummer))))
            End Set
        End Property

        Public Property Aktuell As Boolean Implements ISepaMandatVersion.Aktuell
            Get
                Return _aktuell
            End Get
            Protected Set(value As Boolean)
                SetValue(NameOf(Aktuell), _aktuell, value)
            End Set
        End Property

        Public Property ErstelltAm As Date? Implements ISepaMandatVersion.ErstelltAm
            Get
                Return _erstelltAm
            End Get
            Protected Set(value As Date?)
                SetValue(NameOf(ErstelltAm), _erstelltAm, value)
            End Set
        End Property

        Public Property GueltigBis As Date? Implements ISepaMandatVersion.GueltigBis
            Get
                Return _gueltigBis
            End Get
            Protected Set(value As Date?)
                SetValue(NameOf(GueltigBis), _gueltigBis, value)
            End Set
        End Property

        Public Property DebitorStrasse As String Implements ISepaMandatVersion.DebitorStrasse
            Get
                Return _debitorStrasse
            End Get
            Protected Set(value As String)
                SetValue(NameOf(DebitorStrasse), _debitorStrasse, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(DebitorStrasse))))
            End Set
        End Property

        Public Property DebitorPlz As String Implements ISepaMandatVersion.DebitorPlz
            Get
                Return _debitorPLZ
            End Get
            Protected Set(value As String)
                SetValue(NameOf(DebitorPlz), _debitorPLZ, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(DebitorPlz))))
            End Set
        End Property

        Public Property DebitorOrt As String Implements ISepaMandatVersion.DebitorOrt
            Get
                Return _debitorOrt
            End Get
            Protected Set(value As String)
                SetValue(NameOf(DebitorOrt), _debitorOrt, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(DebitorOrt))))
            End Set
        End Property

        Public Property DebitorLand As String Implements ISepaMandatVersion.DebitorLand
            Get
                Return _debitorLand
            End Get
            Protected Set(value As String)
                SetValue(NameOf(DebitorLand), _debitorLand, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(DebitorLand))))
            End Set
        End Property

        Public Property CreditorName As String Implements ISepaMandatVersion.CreditorName
            Get
                Return _creditorName
            End Get
            Protected Set(value As String)
                SetValue(NameOf(CreditorName), _creditorName, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(CreditorName))))
            End Set
        End Property

        Public Property OriginalVersionId As Integer? Implements ISepaMandatVersion.OriginalVersionId
            Get
                Return _originalVersionId
            End Get
            Protected Set(value As Integer?)
                SetValue(NameOf(OriginalVersionId), _originalVersionId, value)
            End Set
        End Property

        Public Property OriginalVersionState As Integer? Implements ISepaMandatVersion.OriginalVersionState
            Get
                Return _originalVersionState
            End Get
            Protected Set(value As Integer?)
                SetValue(NameOf(OriginalVersionState), _originalVersionState, value)
            End Set
        End Property

        Public Property CreditorName2 As String Implements ISepaMandatVersion.CreditorName2
            Get
                Return _creditorName2
            End Get
            Protected Set(value As String)
                SetValue(NameOf(CreditorName2), _creditorName2, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(CreditorName2))))
            End Set
        End Property

        Friend ReadOnly Property MandatsNummerOld As String
            Get
                ' Reads the value EntityBase recorded for MandatsNummer before it was changed;
                ' Validate compares it with the current reference.
                Return GetOldValue(NameOf(MandatsNummer)).ToString()
            End Get
        End Property

#End Region


#Region "Internal functions"
        ''' <summary>
        ''' Timestamp is replaced before the flag is cleared, so the object ends clean and carries
        ''' newTimestamp. The constructor calls this with the loaded timestamp.
        ''' </summary>
        Friend Sub ResetDirty(newTimestamp As Long)
            Timestamp = newTimestamp
            ResetDirtyFlag()
        End Sub

        ''' <summary>
        ''' Reports problems through addErrSub instead of throwing, so one call can add several
        ''' messages; a version without changes is not checked at all.
        ''' </summary>
        Protected Friend Overridable Sub Validate(addErrSub As BankverbindungSharedBase.AddErrorMessage, currentStatus As MandatsStatus)
            If IsDirty Then
                ' Checked for new and existing versions alike, and a blank reference can still go
                ' on to the uniqueness check.
                If String.IsNullOrWhiteSpace(MandatsNummer) Then
                    addErrSub(My.Resources.Resources.SepaMandatReferenceMissingError)
                End If

                If Not IsNew Then
                    ' An existing version whose reference is unchanged stops here and skips the
                    ' status rules and the uniqueness check, so an unchanged reference is never
                    ' passed to that check. VB string equality treats Nothing and an empty string
                    ' as equal here.
                    If MandatsNummer = MandatsNummerOld Then Exit Sub

                    ' currentStatus comes from the caller. For example, changing "M-1" to "M-2"
                    ' adds the active-reference error under aktivStandard and the
                    ' revoked-reference error under widerrufen.
                    Select Case currentStatus
                        Case MandatsStatus.aktivStandard, MandatsStatus.aktivZusatzmandat
                            addErrSub(My.Resources.Resources.SepaMandatActiveReferenceFixedError)
                        Case MandatsStatus.widerrufen
                            addErrSub(My.Resources.Resources.SepaMandatRevokedReferenceFixedError)
                        Case Else
                            ' Any other status accepts the changed reference, if the uniqueness
                            ' check below passes.
                    End Select
                End If

                ' Reached for new versions and for every changed reference. Under active or
                ' revoked status it can add a second error.
                If _isMandatsreferenzAlreadyUsed(MandatsNummer) Then
                    addErrSub(String.Format(My.Resources.Resources.SepaMandatReferenzAlreadyUsed, MandatsNummer))
                End If
            End If
        End Sub
#End Region

#Region "Implementation of IMultiKeyItem"
        ''' <summary>
        ''' Builds the composite key from the ID and Mandant columns, using the version repository's
        ''' constants.
        ''' </summary>
        Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object) Implements IEntity.GetPrimaryKeyValues
            Dim result As New Dictionary(Of String, Object) From {
                {SepaMandatVersionRepositoryBase.PRIMARYKEY_ID, Id},
                {SepaMandatVersionRepositoryBase.PRIMARYKEY_MANDANT, MandantId}
            }

            Return result
        End Function
#End Region

#Region "Implementation of ISqlEntity"
        ''' <summary>
        ''' Either branch returns the helper's answer, since GetSqlFieldName already falls back to
        ''' the property name; for example, SepaMandatId becomes MandatId and DebitorIBAN stays
        ''' DebitorIBAN.
        ''' </summary>
        Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String
            Dim sqlName As String = _sqlHelper.GetSqlFieldName(prop.Name)
            If (Not sqlName.Equals(prop.Name)) Then
                Return sqlName
            End If

            Return prop.Name
        End Function

        ''' <summary>
        ''' Copies the base class's field values into a new list, so callers receive a materialized
        ''' list rather than the base's sequence.
        ''' </summary>
        Public Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetAllSqlFieldValues
            Dim res As New List(Of PropertyValue)
            res.AddRange(MyBase.GetAllSQlFields())

            Return res
        End Function

        ''' <summary>
        ''' Copies only the fields the base class reports as changed into a new list in the same
        ''' way.
        ''' </summary>
        Public Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetChangedSqlFieldValues
            Dim res As New List(Of PropertyValue)
            res.AddRange(GetChangedSqlFields())

            Return res
        End Function
#End Region
    End Class

End Namespace
