' SepaMandatCollection holds the SEPA mandates of one bank connection and listens to each item's
' PropertyChanged. It uses this to keep at most one mandate in status aktivStandard, demoting the
' previous one to aktivZusatzmandat. SepaMandatBase is a change-tracked entity whose setters go
' through EntityBase.SetValue. It uses its repository as the ISqlMatchingHelper for column names
' and memo length, and as the source of the "used in Lastschrift proposals" check. Validate
' compares current values with the tracked old values to reject edits that existing mandates must
' not undergo. It then passes the check on to the mandate version.
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
    Public Class SepaMandatCollection
        Inherits TORVITEC.Shared.Data.CollectionBase(Of SepaMandatBase)

        ''' <summary>
        ''' Used only to fetch the stored timestamp when an item's dirty state is reset.
        ''' </summary>
        Private _repository As SepaMandatRepositoryBase

        Public Event SepaAktivMandatChanged(sender As Object, e As EventArgs)

        Protected Friend Sub New(repository As SepaMandatRepositoryBase)
            _repository = repository
        End Sub

        ''' <summary>
        ''' The handler is removed before being added, so an item inserted more than once still has
        ''' a single subscription and its change is handled once.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As SepaMandatBase)
            MyBase.InsertItem(index, item)
            RemoveHandler item.PropertyChanged, AddressOf SepaMandat_PropertyChanged
            AddHandler item.PropertyChanged, AddressOf SepaMandat_PropertyChanged
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As SepaMandatBase)
            ' The outgoing item is detached before it is replaced so that it no longer triggers
            ' demotions in this collection.
            RemoveHandler Me.Item(index).PropertyChanged, AddressOf SepaMandat_PropertyChanged
            MyBase.SetItem(index, item)
            RemoveHandler item.PropertyChanged, AddressOf SepaMandat_PropertyChanged
            AddHandler item.PropertyChanged, AddressOf SepaMandat_PropertyChanged
        End Sub

        ''' <summary>
        ''' Clearing does not pass through RemoveItem, so every item is detached here first.
        ''' </summary>
        Protected Overrides Sub ClearItems()
            For Each item As SepaMandatBase In Me
                RemoveHandler item.PropertyChanged, AddressOf SepaMandat_PropertyChanged
            Next
            MyBase.ClearItems()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            RemoveHandler Me.Item(index).PropertyChanged, AddressOf SepaMandat_PropertyChanged
            MyBase.RemoveItem(index)
        End Sub

        Private Sub SepaMandat_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
            Select Case e.PropertyName
                Case NameOf(SepaMandatBase.AktivierungsStatus)
                    SetSepaAktivMandat(DirectCast(sender, SepaMandatBase))
            End Select
        End Sub

        ''' <summary>
        ''' Only a change to aktivStandard acts. Every other item still at aktivStandard is set to
        ''' aktivZusatzmandat, and that in turn raises PropertyChanged back into this method with a
        ''' non-standard status, so nothing more happens. For example, if A is standard and B is set
        ''' to standard, A becomes Zusatzmandat. The event fires even when no other item was
        ''' demoted.
        ''' </summary>
        Private Sub SetSepaAktivMandat(newStandard As SepaMandatBase)
            If newStandard.AktivierungsStatus = MandatsStatus.aktivStandard Then
                For Each sepaMandat In Me
                    If sepaMandat IsNot newStandard AndAlso
                            sepaMandat.AktivierungsStatus = MandatsStatus.aktivStandard Then
                        sepaMandat.AktivierungsStatus = MandatsStatus.aktivZusatzmandat
                    End If
                Next
                RaiseEvent SepaAktivMandatChanged(Me, New EventArgs)
            End If
        End Sub

        Friend Sub ResetDirty()
            MyBase.ResetDirtyFlag()
        End Sub

        ''' <summary>
        ''' When the base collection resets an item, the item takes the timestamp currently stored
        ''' by the repository instead of the one it already holds.
        ''' </summary>
        Protected Overrides Sub ResetDirtyFlag(item As SepaMandatBase)
            item.ResetDirty(_repository.GetCurrentTimestamp(item))
        End Sub
    End Class

    Public MustInherit Class SepaMandatBase
        Inherits TORVITEC.Shared.Data.EntityBase
        Implements ISepaMandat

        Private _id As Integer
        Private _mandantId As Short
        Private _bankverbindungId As Integer
        Protected _land As Land
        Private _signierungsDatum As Date?
        Protected _letzteAusfuehrungAm As Date?
        Private _mandatsTyp As MandatsTyp
        Private _aktivierungsStatus As MandatsStatus
        Private _lastschriftTyp As LastschriftTyp

        Private _memo As String
        Protected _sepaVersion As SepaMandatVersionBase
        Protected _sepaVerwendungList As IEnumerable(Of SepaMandatVerwendungBase)

        Protected _sqlHelper As TORVITEC.Shared.Data.ISqlMatchingHelper
        ''' <summary>
        ''' Bound to the repository in the constructor and called with (BankverbindungId, Id, Land)
        ''' when Validate checks whether the mandate is still used by Lastschrift proposals.
        ''' </summary>
        Private _isUsedInLS As Func(Of Integer, Integer, Land, Boolean)

        ''' <summary>
        ''' The timestamp must be set before SetDefaultValues, because that resets the dirty state
        ''' with MyBase.Timestamp. The call is Overridable, so a derived override runs before the
        ''' derived constructor body.
        ''' </summary>
        Protected Sub New(id As Integer, mandantId As Short, timestamp As Long, repository As SepaMandatRepositoryBase)
            _id = id
            _mandantId = mandantId
            MyBase.Timestamp = timestamp
            _sqlHelper = repository
            _isUsedInLS = AddressOf repository.IsMandatUsedInLSvorschlaege
            SetDefaultValues()
        End Sub

        Public ReadOnly Property Id As Integer Implements ISepaMandat.Id
            Get
                Return _id
            End Get
        End Property

        Public ReadOnly Property MandantId As Short Implements ISepaMandat.MandantId
            Get
                Return _mandantId
            End Get
        End Property

        Public Property BankverbindungId As Integer Implements ISepaMandat.BankverbindungId
            Get
                Return _bankverbindungId
            End Get
            Protected Set(value As Integer)
                MyBase.SetValue(NameOf(ISepaMandat.BankverbindungId), _bankverbindungId, value)
            End Set
        End Property

        Public Property Land As Land Implements ISepaMandat.Land
            Get
                Return _land
            End Get
            Protected Set(value As Land)
                MyBase.SetValue(NameOf(ISepaMandat.Land), _land, value)
            End Set
        End Property

        Public Shadows Property AktivierungsStatus As MandatsStatus Implements ISepaMandat.AktivierungsStatus
            Get
                Return _aktivierungsStatus
            End Get
            Set(value As MandatsStatus)
                MyBase.SetValue(NameOf(ISepaMandat.AktivierungsStatus), _aktivierungsStatus, value)
            End Set
        End Property


        Public Shadows Property SignierungsDatum As Date? Implements ISepaMandat.SignierungsDatum
            Get
                Return _signierungsDatum
            End Get
            Set(value As Date?)
                ' Only the date part is kept. A value of 14:30 on a given day is stored as
                ' midnight of that day, which matches Validate's comparison against Now.Date.
                MyBase.SetValue(NameOf(ISepaMandat.SignierungsDatum), _signierungsDatum, If(value.HasValue, value.Value.Date, CType(Nothing, Date?)))
            End Set
        End Property

        Public Shadows Property MandatsTyp As MandatsTyp Implements ISepaMandat.MandatsTyp
            Get
                Return _mandatsTyp
            End Get
            Set(value As MandatsTyp)
                MyBase.SetValue(NameOf(ISepaMandat.MandatsTyp), _mandatsTyp, value)
            End Set
        End Property

        Public ReadOnly Property LetzteAusfuehrungAm As Date? Implements ISepaMandat.LetzteAusfuehrungAm
            Get
                Return _letzteAusfuehrungAm
            End Get
        End Property

        Public Shadows Property LastschriftTyp As LastschriftTyp Implements ISepaMandat.LastschriftTyp
            Get
                Return _lastschriftTyp
            End Get
            Set(value As LastschriftTyp)
                MyBase.SetValue(NameOf(ISepaMandat.LastschriftTyp), _lastschriftTyp, value)
            End Set
        End Property

        Public Shadows Property Memo As String Implements ISepaMandat.Memo
            Get
                Return _memo
            End Get
            Set(value As String)
                ' The memo is cut to the length the repository reports for the Memo property
                ' before change tracking compares it.
                MyBase.SetValue(NameOf(ISepaMandat.Memo), _memo, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(ISepaMandat.Memo))))
            End Set
        End Property

        ''' <summary>
        ''' Explicit interface members expose the typed properties through the interface types.
        ''' </summary>
        Private ReadOnly Property ISepaMandat_MandatVersion As ISepaMandatVersion Implements ISepaMandat.MandatVersion
            Get
                Return MandatVersion
            End Get
        End Property

        Public ReadOnly Property MandatVersion As SepaMandatVersionBase
            Get
                Return _sepaVersion
            End Get
        End Property

        Private ReadOnly Property ISepaMandat_VerwendungList As IEnumerable(Of ISepaMandatVerwendung) Implements ISepaMandat.VerwendungList
            Get
                Return VerwendungList
            End Get
        End Property

        Public ReadOnly Property VerwendungList As IEnumerable(Of SepaMandatVerwendungBase)
            Get
                Return _sepaVerwendungList
            End Get
        End Property

        ''' <summary>
        ''' A newly constructed mandate starts clean at its given timestamp and is then marked new.
        ''' Validate relies on this to apply the rules for new mandates instead of the rules for
        ''' existing ones.
        ''' </summary>
        Protected Overridable Sub SetDefaultValues()
            Me.ResetDirty(MyBase.Timestamp)
            Me.IsNew = True
        End Sub

        ''' <summary>
        ''' The timestamp is replaced first, and then the base clears the tracked changes.
        ''' </summary>
        Friend Sub ResetDirty(newTimestamp As Long)
            MyBase.Timestamp = newTimestamp
            MyBase.ResetDirtyFlag()
        End Sub

        ''' <summary>
        ''' The version and the usage entries keep their own timestamps when the mandate's dirty
        ''' state is reset.
        ''' </summary>
        Protected Overrides Sub ResetDirtyFlagOfSubEntities()
            If MandatVersion IsNot Nothing Then
                MandatVersion.ResetDirty(MandatVersion.Timestamp)
            End If
            If VerwendungList IsNot Nothing Then
                For Each SepaVerwendung In VerwendungList
                    SepaVerwendung.ResetDirty(SepaVerwendung.Timestamp)
                Next
            End If
        End Sub

        Protected Friend Sub SetSepaVersion(version As SepaMandatVersionBase)
            _sepaVersion = version
        End Sub

        ''' <summary>
        ''' The entries are copied into a new list. A Nothing or empty input leaves an empty list
        ''' rather than Nothing.
        ''' </summary>
        Friend Sub SetVerwendungList(verwendungList As IEnumerable(Of SepaMandatVerwendungBase))
            Dim neueVerwednungen As New List(Of SepaMandatVerwendungBase)
            If verwendungList IsNot Nothing AndAlso
                    verwendungList.Count > 0 Then
                neueVerwednungen.AddRange(verwendungList)
            End If
            _sepaVerwendungList = neueVerwednungen
        End Sub

        ''' <summary>
        ''' Nothing is checked unless the mandate has changes. A signing date in the future is
        ''' always an error, and an active status needs a signing date. For existing mandates, the
        ''' old status decides the rest: a revoked mandate rejects any change. Otherwise each
        ''' changed property is checked against its own rule, and then the version is validated
        ''' against the old status. A new mandate validates its version against the current status.
        ''' </summary>
        Protected Friend Overridable Sub Validate(ByVal addErrSub As BankverbindungSharedBase.AddErrorMessage)
            If IsDirty Then
                If SignierungsDatum.HasValue AndAlso SignierungsDatum > Now.Date Then
                    addErrSub(My.Resources.SepaMandatInvalidSignierungsDatumError)
                End If
                If AktivierungsStatus = MandatsStatus.aktivStandard OrElse AktivierungsStatus = MandatsStatus.aktivZusatzmandat Then
                    If SignierungsDatum Is Nothing Then
                        addErrSub(My.Resources.SepaMandatVorSignierungError)
                    End If
                End If
                If Not IsNew Then
                    Dim geaendertePropertyNames = MyBase.GetChanges
                    Dim oldAktivierungsstatus As MandatsStatus = DirectCast(MyBase.GetOldValue(NameOf(AktivierungsStatus)), MandatsStatus)
                    ' A revoked mandate may not be changed at all, and the other property checks
                    ' are skipped. The message names the version's mandate number, or nothing when
                    ' there is no version.
                    If oldAktivierungsstatus = MandatsStatus.widerrufen Then
                        addErrSub(String.Format(My.Resources.SepaMandatWiderrufenError, MandatVersion?.MandatsNummer))
                    Else
                        For Each propName In geaendertePropertyNames.Select(Function(prop) prop.Name)
                            Select Case propName
                                Case NameOf(MandatsTyp)
                                    ' The mandate type is locked once any usage entry exists.
                                    If VerwendungList IsNot Nothing AndAlso VerwendungList.Count > 0 Then
                                        addErrSub(My.Resources.SepaMandatInUseError)
                                    End If
                                Case NameOf(AktivierungsStatus)
                                    ' Moving from an active status to a non-active one is rejected
                                    ' only while the mandate is still used by Lastschrift
                                    ' proposals. For example, aktivStandard changed to widerrufen
                                    ' is an error if _isUsedInLS returns True.
                                    If Not (AktivierungsStatus = MandatsStatus.aktivStandard Or AktivierungsStatus = MandatsStatus.aktivZusatzmandat) Then
                                        If (oldAktivierungsstatus = MandatsStatus.aktivStandard Or
                                            oldAktivierungsstatus = MandatsStatus.aktivZusatzmandat) AndAlso
                                            _isUsedInLS(BankverbindungId, Id, Land) Then
                                            addErrSub(My.Resources.SepaMandatOpenLastSchriftError)
                                        End If
                                    End If
                                Case NameOf(SignierungsDatum)
                                    ' A signing date may be changed but not removed once it was
                                    ' set.
                                    If Not SignierungsDatum.HasValue AndAlso DirectCast(MyBase.GetOldValue(NameOf(SignierungsDatum)), Date?).HasValue Then
                                        addErrSub(My.Resources.SepaMandatFixedSignierungsDatumError)
                                    End If
                                Case NameOf(LastschriftTyp)
                                    ' On an existing mandate, any change to the Lastschrift type
                                    ' is an error.
                                    addErrSub(My.Resources.SepaMandatFixedLastSchriftError)
                            End Select
                        Next
                        If MandatVersion IsNot Nothing Then
                            MandatVersion.Validate(addErrSub, DirectCast(MyBase.GetOldValue(NameOf(AktivierungsStatus)), MandatsStatus))
                        End If
                    End If
                Else
                    If MandatVersion IsNot Nothing Then
                        MandatVersion.Validate(addErrSub, AktivierungsStatus)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Keys reuse the bank connection repository's column constants "ID" and "Mandant".
        ''' </summary>
        Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object) Implements ISepaMandat.GetPrimaryKeyValues
            Return New Dictionary(Of String, Object) From {
            {BankverbindungRepositoryBase.PRIMARYKEY_ID, Id},
            {BankverbindungRepositoryBase.PRIMARYKEY_MANDANT, MandantId}
        }
        End Function

        ''' <summary>
        ''' Maps the property through the repository's field-name table. Unmapped names come back as
        ''' the property name itself.
        ''' </summary>
        Protected Overrides Function GetSqlColumnName(prop As System.Reflection.PropertyInfo) As String
            Dim sqlColumn As String = _sqlHelper.GetSqlFieldName(prop.Name)
            If Not sqlColumn.Equals(prop.Name) Then
                Return sqlColumn
            Else
                Return prop.Name
            End If
        End Function

        ''' <summary>
        ''' The base's field values are copied into a new list, so the caller gets a list
        ''' independent of later enumeration of the base sequence.
        ''' </summary>
        Public Function GetAllSqlFieldValues() As IEnumerable(Of TORVITEC.Shared.Data.PropertyValue) Implements ISepaMandat.GetAllSqlFieldValues
            Dim SQLList As New List(Of TORVITEC.Shared.Data.PropertyValue)
            SQLList.AddRange(GetAllSQlFields)
            Return SQLList
        End Function

        Public Function GetChangedSqlFieldValues() As IEnumerable(Of TORVITEC.Shared.Data.PropertyValue) Implements ISepaMandat.GetChangedSqlFieldValues
            Dim SQLList As New List(Of TORVITEC.Shared.Data.PropertyValue)
            SQLList.AddRange(GetChangedSqlFields)
            Return SQLList
        End Function
    End Class
End Namespace
