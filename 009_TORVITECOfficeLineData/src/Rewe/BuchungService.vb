Namespace Rewe

  ''' <summary>
  ''' A posting: one row of KHKBuchungsjournal, with its split lines, cost postings and open items in
  ''' their own tables under its Tan. Once saved into a session it is not changed any more.
  ''' </summary>
  Public Class Buchung
    Inherits [Shared].Data.EntityWithErrorCollectionBase
    Implements Entities.IBuchung

    ''' <summary>
    ''' Shared with the service that created this posting, which answers its lookups: posting kinds,
    ''' account and period checks, and open items to settle.
    ''' </summary>
    Private ReadOnly _service As BuchungService
    ''' <summary>
    ''' Created by the service's user field table for the journal. Its values are appended to the
    ''' posting's own columns on save, and its dirty state counts as the posting's.
    ''' </summary>
    Private ReadOnly _userFields As [Shared].Data.UserFieldCollectionBase
    ''' <summary>
    ''' The part lists keep the order of their Add calls. Insert numbers each list's rows 1, 2, 3…
    ''' from that order as Position.
    ''' </summary>
    Private ReadOnly _sdiv As New List(Of Entities.ISdiv)
    Private ReadOnly _kostenbuchungen As New List(Of Entities.IKostenbuchung)
    Private ReadOnly _opAnlagen As New List(Of Entities.IOpAnlage)
    Private ReadOnly _opAusgleiche As New List(Of Entities.IOpAusgleich)
    ''' <summary>
    ''' Stays Nothing until SetKonten finds exactly one valid kind, SetCurrentBuchungsart is called,
    ''' or SetSaved reads a stored code back. SetKonten drops the kind when new account types no
    ''' longer match its matrix code.
    ''' </summary>
    Private _buchungsart As Entities.IBuchungsart

    ''' <summary>
    ''' The posting key follows from the journal, the document date is the posting date until set.
    ''' </summary>
    Friend Sub New(ByVal service As BuchungService, ByVal userFields As [Shared].Data.UserFieldCollectionBase, ByVal mandantId As Short, ByVal periode As Integer, ByVal buchungsdatum As Date, ByVal journal As Short)
      ' The stored values that GetBuchungList passes in come back again through Fill. Values
      ' derived here, such as the document date, are then overwritten by what was stored.
      _service = service
      _userFields = userFields
      Me.MandantID = mandantId
      Me.Periode = periode
      Me.Buchungsdatum = buchungsdatum
      Me.Belegdatum = buchungsdatum
      Me.Journal = journal
      ' Buchungsschluessel is an Integer, so the Short journal number widens into it.
      Me.Buchungsschluessel = journal
      ' This matches the Optional default of SetKonten, so a posting keeps the gross setting
      ' unless a caller passes False.
      Me.IsSdivBrutto = True
      ' Save only inserts postings that report IsNew. Any other posting is counted as an error.
      Me.IsNew = True
    End Sub

#Region "Felder"
    ''' <summary>
    ''' Zero until Insert assigns the company's next Tan. GetSqlColumnName maps it to the column
    ''' "Tan".
    ''' </summary>
    Public Property TanID As Integer Implements Entities.IBuchung.TanID
    Public Property MandantID As Short Implements Entities.IBuchung.MandantID
    ''' <summary>
    ''' Set by Insert to the session the posting is saved into, or read back by GetBuchungList.
    ''' </summary>
    Public Property SitzungID As Integer Implements Entities.IBuchung.SitzungID
    Public Property Benutzer As String Implements Entities.IBuchung.Benutzer
    Public Property Journal As Short Implements Entities.IBuchung.Journal
    ''' <summary>
    ''' GetNewBuchung passes the combined form year * 1000 + period here. Validate looks the value
    ''' up as given in KHKPerioden.
    ''' </summary>
    Public Property Periode As Integer Implements Entities.IBuchung.Periode
    Public Property Buchungsdatum As Date Implements Entities.IBuchung.Buchungsdatum
    Public Property KtoSoll As String Implements Entities.IBuchung.KtoSoll
    Public Property KtoSollTyp As Entities.KontoTyp Implements Entities.IBuchung.KtoSollTyp
    Public Property KtoSollSammelkto As Short Implements Entities.IBuchung.KtoSollSammelkto
    Public Property KtoHaben As String Implements Entities.IBuchung.KtoHaben
    Public Property KtoHabenTyp As Entities.KontoTyp Implements Entities.IBuchung.KtoHabenTyp
    Public Property KtoHabenSammelkto As Short Implements Entities.IBuchung.KtoHabenSammelkto
    Public Property Belegdatum As Date Implements Entities.IBuchung.Belegdatum
    Public Property Belegnummer As String Implements Entities.IBuchung.Belegnummer
    Public Property Buchungstext As String Implements Entities.IBuchung.Buchungstext
    Public Property Buchungsmemo As String Implements Entities.IBuchung.Buchungsmemo
    ''' <summary>
    ''' Validate only rejects zero, so negative amounts pass.
    ''' </summary>
    Public Property Buchungsbetrag As Decimal Implements Entities.IBuchung.Buchungsbetrag
    Public Property Buchungswaehrung As String Implements Entities.IBuchung.Buchungswaehrung
    Public Property BuchungsbetragEW As Decimal Implements Entities.IBuchung.BuchungsbetragEW
    Public Property Steuerart As Entities.Steuerart Implements Entities.IBuchung.Steuerart
    Public Property Steuercode As Short Implements Entities.IBuchung.Steuercode
    Public Property Steuerbetrag As Decimal Implements Entities.IBuchung.Steuerbetrag
    Public Property Buchungsschluessel As Integer Implements Entities.IBuchung.Buchungsschluessel
    Public Property AdresseID As Integer Implements Entities.IBuchung.AdresseID
    Public Property EULand As String Implements Entities.IBuchung.EULand
    Public Property EUUStID As String Implements Entities.IBuchung.EUUStID
    Public Property EUDreiecksgeschaeft As Boolean Implements Entities.IBuchung.EUDreiecksgeschaeft
    Public Property Steuernummer As String Implements Entities.IBuchung.Steuernummer
    Public Property IsSdivBrutto As Boolean Implements Entities.IBuchung.IsSdivBrutto

    ''' <summary>
    ''' The code of the current posting kind, as it is stored.
    ''' </summary>
    Public ReadOnly Property Buchungsart As String
      Get
        ' Nothing when no kind is set. This string is not in the ignored list, so it is stored as
        ' the Buchungsart column and read back in GetBuchungList.
        Return _buchungsart?.Code
      End Get
    End Property
#End Region

#Region "Abgeleitet"
    Public ReadOnly Property IsSdivSoll As Boolean Implements Entities.IBuchung.IsSdivSoll
      Get
        ' AddSDIV reads this to choose the counter account of a split line. These derived flags
        ' are excluded from storage in GetIgnoredFieldList.
        Return KtoSollTyp = Entities.KontoTyp.SDIV
      End Get
    End Property

    Public ReadOnly Property IsSdivHaben As Boolean Implements Entities.IBuchung.IsSdivHaben
      Get
        Return KtoHabenTyp = Entities.KontoTyp.SDIV
      End Get
    End Property

    Public ReadOnly Property IsTdivSoll As Boolean Implements Entities.IBuchung.IsTdivSoll
      Get
        Return KtoSollTyp = Entities.KontoTyp.TDIV
      End Get
    End Property

    Public ReadOnly Property IsTdivHaben As Boolean Implements Entities.IBuchung.IsTdivHaben
      Get
        Return KtoHabenTyp = Entities.KontoTyp.TDIV
      End Get
    End Property

    Public ReadOnly Property IsOpAnlage As Boolean Implements Entities.IBuchung.IsOpAnlage
      Get
        ' False without a posting kind, as is IsOpAusgleich.
        Return _buchungsart IsNot Nothing AndAlso _buchungsart.IsOpAnlage
      End Get
    End Property

    Public ReadOnly Property IsOpAusgleich As Boolean Implements Entities.IBuchung.IsOpAusgleich
      Get
        Return _buchungsart IsNot Nothing AndAlso _buchungsart.IsOpAusgleich
      End Get
    End Property

    Public ReadOnly Property SDIV As IEnumerable(Of Entities.ISdiv) Implements Entities.IBuchung.SDIV
      Get
        ' Returns the list itself typed as IEnumerable. Lines added later through AddSDIV or
        ' AddTeile show up in an enumeration taken earlier.
        Return _sdiv
      End Get
    End Property

    Public ReadOnly Property Kostenbuchungen As IEnumerable(Of Entities.IKostenbuchung) Implements Entities.IBuchung.Kostenbuchungen
      Get
        Return _kostenbuchungen
      End Get
    End Property

    Public ReadOnly Property OpAnlagen As IEnumerable(Of Entities.IOpAnlage) Implements Entities.IBuchung.OpAnlagen
      Get
        Return _opAnlagen
      End Get
    End Property

    Public ReadOnly Property OpAusgleiche As IEnumerable(Of Entities.IOpAusgleich) Implements Entities.IBuchung.OpAusgleiche
      Get
        Return _opAusgleiche
      End Get
    End Property

    Public ReadOnly Property CurrentBuchungsart As Entities.IBuchungsart Implements Entities.IBuchung.CurrentBuchungsart
      Get
        ' The kind as an object. The Buchungsart property holds only its code.
        Return _buchungsart
      End Get
    End Property

    ''' <summary>
    ''' The posting kinds whose matrix code is the account types of the debit and the credit side.
    ''' </summary>
    Public ReadOnly Property ValidBuchungsarten As IEnumerable(Of Entities.IBuchungsart) Implements Entities.IBuchung.ValidBuchungsarten
      Get
        ' Joins the numeric values of both account types as text. For example, a debit type of
        ' value 1 and a credit type of value 3 give "13", which is compared with each kind's
        ' MatrixCode.
        Dim matrixCode = CShort(KtoSollTyp).ToString & CShort(KtoHabenTyp).ToString
        ' GetBuchungsarten is cached by the service after its first call. The filter runs again
        ' each time this property is read, which happens in SetKonten, SetCurrentBuchungsart and
        ' SetSaved.
        Return _service.GetBuchungsarten.Where(Function(b) b.MatrixCode = matrixCode).ToList
      End Get
    End Property

    ''' <summary>
    ''' No tax, and the tax types the current posting kind allows.
    ''' </summary>
    Public ReadOnly Property ValidSteuerarten As IEnumerable(Of Entities.Steuerart) Implements Entities.IBuchung.ValidSteuerarten
      Get
        ' KeineSteuer is first in every result, so a posting without tax passes Validate whatever
        ' the posting kind allows.
        Dim retVal As New List(Of Entities.Steuerart) From {Entities.Steuerart.KeineSteuer}
        ' With no posting kind, the If yields KeineSteuer. That branch adds nothing, so only
        ' KeineSteuer remains.
        Select Case If(_buchungsart?.Steuerauswahl, Entities.Steuerauswahl.KeineSteuer)
          Case Entities.Steuerauswahl.Alle
            retVal.AddRange({Entities.Steuerart.UstSoll, Entities.Steuerart.UstHaben, Entities.Steuerart.VstSoll, Entities.Steuerart.VstHaben})
          Case Entities.Steuerauswahl.xStSoll
            retVal.AddRange({Entities.Steuerart.UstSoll, Entities.Steuerart.VstSoll})
          Case Entities.Steuerauswahl.xStHaben
            retVal.AddRange({Entities.Steuerart.UstHaben, Entities.Steuerart.VstHaben})
          Case Entities.Steuerauswahl.KeineSteuer
          Case Else
            ' Any other selection is taken as the single Steuerart with the same numeric value. It
            ' is added alongside KeineSteuer.
            retVal.Add(CType(_buchungsart.Steuerauswahl, Entities.Steuerart))
        End Select
        Return retVal
      End Get
    End Property

    Public ReadOnly Property UserFields As [Shared].Data.IUserFieldCollection Implements Entities.IBuchung.UserFields
      Get
        Return _userFields
      End Get
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' Sets both sides; the posting kind stays while it is still valid, else it is the only valid one
    ''' (or none).
    ''' </summary>
    Public Sub SetKonten(ByVal sollKontoNummer As String, ByVal sollKontoTyp As Entities.KontoTyp, ByVal habenKontoNummer As String, ByVal habenKontoTyp As Entities.KontoTyp, Optional ByVal isSdivBrutto As Boolean = True) Implements Entities.IBuchung.SetKonten
      ' The accounts are set before the valid kinds are computed, because ValidBuchungsarten reads
      ' the two types just assigned.
      KtoSoll = sollKontoNummer
      KtoSollTyp = sollKontoTyp
      KtoHaben = habenKontoNummer
      KtoHabenTyp = habenKontoTyp
      Me.IsSdivBrutto = isSdivBrutto

      ' Materialised once, so the kind check and the count below see the same list.
      Dim valid = ValidBuchungsarten.ToList
      ' Compared by Code, not by reference. A kind from another lookup with the same code still
      ' counts as kept.
      If _buchungsart IsNot Nothing AndAlso valid.Any(Function(b) b.Code = _buchungsart.Code) Then Return
      ' Cleared first, so with no valid kind or with two or more the posting has no kind. Validate
      ' then reports it until a caller picks one. A single valid kind cannot make
      ' SetCurrentBuchungsart throw, since it comes from the same list.
      _buchungsart = Nothing
      If valid.Count = 1 Then SetCurrentBuchungsart(valid(0))
    End Sub

    ''' <summary>
    ''' A valid posting kind proposes its tax type and, when none is set, its posting text.
    ''' </summary>
    Public Sub SetCurrentBuchungsart(ByVal buchungsart As Entities.IBuchungsart) Implements Entities.IBuchung.SetCurrentBuchungsart
      ' Valid means being among the kinds for the current account types, so SetKonten must run
      ' before a kind can be chosen. A null argument throws too; its code in the message is then
      ' Nothing.
      If buchungsart Is Nothing OrElse Not ValidBuchungsarten.Any(Function(b) b.Code = buchungsart.Code) Then
        Throw New ArgumentException(String.Format(My.Resources.BuchungBuchungsartNotAllowedError, buchungsart?.Code))
      End If
      _buchungsart = buchungsart
      ' A proposal overwrites any Steuerart already set. Without a proposal, the current Steuerart
      ' stays even if the new kind does not allow it, and Validate will catch that.
      If buchungsart.Steuervorschlag.HasValue Then Steuerart = buchungsart.Steuervorschlag.Value
      ' An existing posting text is kept, so text set before the kind wins over the kind's
      ' default.
      If String.IsNullOrEmpty(Buchungstext) Then Buchungstext = buchungsart.Buchungstext
    End Sub

    ''' <summary>
    ''' A split line of the split side; its counter account is the other side's account.
    ''' </summary>
    Public Function AddSDIV(ByVal saKto As String, ByVal betrag As Decimal) As Entities.ISdiv Implements Entities.IBuchung.AddSDIV
      ' The counter account is fixed when the line is added. It is the credit account when the
      ' debit side is the split side, otherwise the debit account, including when neither side is
      ' a split account. Calling SetKonten later does not change lines already added.
      Dim item As New Sdiv With {.Sachkonto = saKto, .Gegenkonto = If(IsSdivSoll, KtoHaben, KtoSoll), .Buchungsbetrag = betrag}
      _sdiv.Add(item)
      Return item
    End Function

    Public Function AddKostenbuchung(ByVal kostenstelle As String, ByVal kostentraeger As String, ByVal betrag As Decimal, Optional ByVal isManuelleKursdifferenz As Boolean = False) As Entities.IKostenbuchung Implements Entities.IBuchung.AddKostenbuchung
      ' Stored in KHKKostenbuchungen with the posting's Mandant, Tan and its Position in this
      ' list.
      Dim item As New Kostenbuchung With {.Kostenstelle = kostenstelle, .Kostentraeger = kostentraeger, .Buchungsbetrag = betrag, .IsManuelleKursdifferenz = isManuelleKursdifferenz}
      _kostenbuchungen.Add(item)
      Return item
    End Function

    Public Function AddOpAnlage(ByVal opNummer As String, ByVal opDatum As Date, ByVal rechnungsBetrag As Decimal) As Entities.IOpAnlage Implements Entities.IBuchung.AddOpAnlage
      ' The currency is copied from Buchungswaehrung at the time of the call, so set the posting
      ' currency first. Net due date starts as the item date until SetZKD derives it from the
      ' payment terms.
      Dim item As New OffenerPosten(_service) With {.OpNummer = opNummer, .OpDatum = opDatum, .Rechnungsbetrag = rechnungsBetrag, .Wkz = Buchungswaehrung, .Nettofaelligkeit = opDatum}
      _opAnlagen.Add(item)
      Return item
    End Function

    Public Function AddOpAnlage(ByVal opNummer As String, ByVal opDatum As Date, ByVal rechnungsBetrag As Decimal, ByVal zkd As String) As Entities.IOpAnlage Implements Entities.IBuchung.AddOpAnlage
      ' The item date is set by the first overload before SetZKD runs, so the due dates computed
      ' there count from opDatum.
      Dim item = AddOpAnlage(opNummer, opDatum, rechnungsBetrag)
      item.SetZKD(zkd)
      Return item
    End Function

    ''' <summary>
    ''' The settlement of an open item carries the item's terms, as far as a saved posting opened it.
    ''' </summary>
    Public Function AddOpAusgleich(ByVal opNummer As String, ByVal zahlungsBetrag As Decimal, ByVal skontoBetrag As Decimal) As Entities.IOpAusgleich Implements Entities.IBuchung.AddOpAusgleich
      ' The result is a new object each time, filled from the stored opening row if there is one.
      ' It therefore carries that item's amount, currency, terms and collection type into the
      ' settlement.
      Dim item = _service.GetOffenerPosten(opNummer)
      ' This flag is stored, and when reading back AddTeile sorts the row into the settlements by
      ' it. GetOffenerPosten excludes such rows when searching for openings.
      item.IsAusgleich = True
      item.Zahlungsbetrag = zahlungsBetrag
      item.Skontobetrag = skontoBetrag
      ' The opening item's memo is not carried over into the settlement row.
      item.Memo = Nothing
      _opAusgleiche.Add(item)
      Return item
    End Function

    ''' <summary>
    ''' Both accounts exist as their types say (split sides and assets are not checked), an amount is
    ''' given, the period is one of the company's, and the posting kind and tax type are valid.
    ''' </summary>
    Public Function Validate() As Boolean Implements Entities.IBuchung.Validate
      ClearErrors()
      ' Debit side first, then credit side, so account errors are listed in that order.
      For Each side In {(KtoSoll, KtoSollTyp), (KtoHaben, KtoHabenTyp)}
        ' ExistsKonto answers True for account types it does not look up, so those sides never add
        ' an error here.
        If Not _service.ExistsKonto(side.Item1, side.Item2) Then AddError(String.Format(My.Resources.BuchungKontoNotFoundError, side.Item1, side.Item2))
      Next
      If Buchungsbetrag = 0 Then AddError(My.Resources.BuchungBetragMissingError)
      If Not _service.ExistsPeriode(Periode) Then AddError(String.Format(My.Resources.BuchungPeriodeNotFoundError, Periode))
      ' The tax check runs only when a kind is set. A missing kind yields one error, not also a
      ' tax error.
      If _buchungsart Is Nothing Then
        AddError(My.Resources.BuchungBuchungsartInvalidError)
      ElseIf Not ValidSteuerarten.Contains(Steuerart) Then
        AddError(String.Format(My.Resources.BuchungSteuerartNotAllowedError, Steuerart, _buchungsart.Code))
      End If
      ' The user fields add their own errors to the same collection, so they also decide the
      ' result below.
      _userFields.Validate(Errors)
      Return Errors.Count = 0
    End Function
#End Region

#Region "SQL"
    Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object)
      ' The journal row is keyed by Tan and Mandant, the column names GetSqlColumnName gives TanID
      ' and MandantID.
      Return New Dictionary(Of String, Object) From {{"Tan", TanID}, {"Mandant", MandantID}}
    End Function

    Public Function GetAllSqlFieldValues() As IEnumerable(Of [Shared].Data.PropertyValue)
      ' Insert writes exactly these values as the journal row. GetBuchungList passes the same list
      ' to Fill to read a row back, so stored and read columns match.
      Return GetAllSqlFields.Concat(_userFields.GetAllFields).ToList
    End Function

    Public Function GetChangedSqlFieldValues() As IEnumerable(Of [Shared].Data.PropertyValue)
      Return GetChangedSqlFields.Concat(_userFields.GetChangedFields).ToList
    End Function

    Protected Overrides Function GetSqlColumnName(ByVal prop As Reflection.PropertyInfo) As String
      ' Every other property uses its own name as the column name. For example, Buchungstext maps
      ' to the column Buchungstext.
      Return If(prop.Name = NameOf(TanID), "Tan", If(prop.Name = NameOf(MandantID), "Mandant", prop.Name))
    End Function

    ''' <summary>
    ''' What follows from the accounts and the posting kind is not stored.
    ''' </summary>
    Protected Overrides Function GetIgnoredFieldList() As List(Of String)
      Dim retVal = MyBase.GetIgnoredFieldList
      ' These flags follow from the account types and the posting kind, so they are recomputed
      ' rather than read from columns.
      retVal.AddRange({NameOf(IsSdivSoll), NameOf(IsSdivHaben), NameOf(IsTdivSoll), NameOf(IsTdivHaben), NameOf(IsOpAnlage), NameOf(IsOpAusgleich)})
      Return retVal
    End Function

    Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean
      ' A change to a user field makes the whole posting dirty.
      Return _userFields.IsDirty
    End Function

    Protected Overrides Sub ResetDirtyFlagOfSubEntities()
      _userFields.ResetDirtyFlag()
    End Sub

    ''' <summary>
    ''' The parts of the posting with the tables they are stored in.
    ''' </summary>
    Friend Function GetTeile() As IEnumerable(Of KeyValuePair(Of String, IEnumerable(Of Buchungsteil)))
      ' Openings and settlements share one table. Openings come first, so with two openings and
      ' one settlement Insert numbers them Position 1, 2 and 3, with the settlement at 3.
      Return {New KeyValuePair(Of String, IEnumerable(Of Buchungsteil))("KHKSdivBuchungen", _sdiv.Cast(Of Buchungsteil)),
              New KeyValuePair(Of String, IEnumerable(Of Buchungsteil))("KHKKostenbuchungen", _kostenbuchungen.Cast(Of Buchungsteil)),
              New KeyValuePair(Of String, IEnumerable(Of Buchungsteil))("KHKOffenePosten", _opAnlagen.Cast(Of Buchungsteil).Concat(_opAusgleiche.Cast(Of Buchungsteil)))}
    End Function

    ''' <summary>
    ''' Sets the posting as stored: its Tan and session, its posting kind and parts read back.
    ''' </summary>
    Friend Sub SetSaved(ByVal tan As Integer, ByVal sitzungId As Integer, Optional ByVal buchungsartCode As String = Nothing)
      ' Insert calls this with the new Tan and session; GetBuchungList calls it with the stored
      ' values.
      TanID = tan
      Me.SitzungID = sitzungId
      ' The stored code is looked up among the kinds valid for the accounts just read. A code that
      ' no longer matches the matrix leaves the posting without a kind. Without a code, as from
      ' Insert, the current kind stays.
      If buchungsartCode IsNot Nothing Then _buchungsart = ValidBuchungsarten.FirstOrDefault(Function(b) b.Code = buchungsartCode)
      ' Clears the dirty state after saving or loading, so only later changes count as changed
      ' fields.
      ResetDirtyFlag()
    End Sub

    Friend Sub AddTeile(ByVal sdiv As IEnumerable(Of Sdiv), ByVal kostenbuchungen As IEnumerable(Of Kostenbuchung), ByVal offenePosten As IEnumerable(Of OffenerPosten))
      _sdiv.AddRange(sdiv)
      _kostenbuchungen.AddRange(kostenbuchungen)
      ' The IsAusgleich column read from each row decides whether a stored open item comes back as
      ' an opening or a settlement.
      _opAnlagen.AddRange(offenePosten.Where(Function(op) Not op.IsAusgleich))
      _opAusgleiche.AddRange(offenePosten.Where(Function(op) op.IsAusgleich))
    End Sub
#End Region

  End Class

  ''' <summary>
  ''' A part of a posting (or a posting kind) whose public simple properties are its columns; parts
  ''' are stored under their posting's Tan and place.
  ''' </summary>
  Public MustInherit Class Buchungsteil
    Inherits [Shared].Data.EntityBase

    ''' <summary>
    ''' Parts have no key of their own here. Insert adds Mandant, Tan and Position as extra columns
    ''' when writing each row.
    ''' </summary>
    Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object)
      Return New Dictionary(Of String, Object)
    End Function

    Public Function GetAllSqlFieldValues() As IEnumerable(Of [Shared].Data.PropertyValue)
      ' Used both to write a part and, through GetTeile and Fill, to choose which columns of a
      ' read row are filled.
      Return GetAllSqlFields()
    End Function

    Public Function GetChangedSqlFieldValues() As IEnumerable(Of [Shared].Data.PropertyValue)
      Return GetChangedSqlFields()
    End Function
  End Class

  ''' <summary>
  ''' A posting kind: one row of KHKBuchungsarten.
  ''' </summary>
  Public Class Buchungsart
    Inherits Buchungsteil
    Implements Entities.IBuchungsart

    Public Property Code As String Implements Entities.IBuchungsart.Code
    ''' <summary>
    ''' Compared as text with the joined numeric account types in ValidBuchungsarten.
    ''' </summary>
    Public Property MatrixCode As String Implements Entities.IBuchungsart.MatrixCode
    Public Property Beschreibung As String Implements Entities.IBuchungsart.Beschreibung
    Public Property Buchungstext As String Implements Entities.IBuchungsart.Buchungstext
    Public Property IsOpAnlage As Boolean Implements Entities.IBuchungsart.IsOpAnlage
    Public Property IsOpAusgleich As Boolean Implements Entities.IBuchungsart.IsOpAusgleich
    Public Property IsOpVorzeichentausch As Boolean Implements Entities.IBuchungsart.IsOpVorzeichentausch
    Public Property IsSaldovortrag As Boolean Implements Entities.IBuchungsart.IsSaldovortrag
    Public Property IsSummenvortrag As Boolean Implements Entities.IBuchungsart.IsSummenvortrag
    ''' <summary>
    ''' Drives ValidSteuerarten. Values other than the four named selections are taken as a single
    ''' Steuerart.
    ''' </summary>
    Public Property Steuerauswahl As Entities.Steuerauswahl Implements Entities.IBuchungsart.Steuerauswahl
    ''' <summary>
    ''' Nullable. When set, SetCurrentBuchungsart copies it into the posting's Steuerart.
    ''' </summary>
    Public Property Steuervorschlag As Entities.Steuerart? Implements Entities.IBuchungsart.Steuervorschlag
  End Class

  ''' <summary>
  ''' A split line: one row of KHKSdivBuchungen.
  ''' </summary>
  Public Class Sdiv
    Inherits Buchungsteil
    Implements Entities.ISdiv

    Public Property Sachkonto As String Implements Entities.ISdiv.Sachkonto
    ''' <summary>
    ''' Set by AddSDIV from the posting's other side at the time the line is added.
    ''' </summary>
    Public Property Gegenkonto As String Implements Entities.ISdiv.Gegenkonto
    Public Property Buchungsbetrag As Decimal Implements Entities.ISdiv.Buchungsbetrag
    Public Property BuchungsbetragEW As Decimal Implements Entities.ISdiv.BuchungsbetragEW
    Public Property Buchungstext As String Implements Entities.ISdiv.Buchungstext
    Public Property Steuerbetrag As Decimal Implements Entities.ISdiv.Steuerbetrag
    Public Property Steuercode As Short Implements Entities.ISdiv.Steuercode
    Public Property Kostenstelle As String Implements Entities.ISdiv.Kostenstelle
    Public Property Kostentraeger As String Implements Entities.ISdiv.Kostentraeger
  End Class

  ''' <summary>
  ''' A cost posting: one row of KHKKostenbuchungen.
  ''' </summary>
  Public Class Kostenbuchung
    Inherits Buchungsteil
    Implements Entities.IKostenbuchung

    Public Property Kostenstelle As String Implements Entities.IKostenbuchung.Kostenstelle
    Public Property Kostentraeger As String Implements Entities.IKostenbuchung.Kostentraeger
    Public Property Buchungsbetrag As Decimal Implements Entities.IKostenbuchung.Buchungsbetrag
    Public Property BuchungsbetragEW As Decimal Implements Entities.IKostenbuchung.BuchungsbetragEW
    ''' <summary>
    ''' Not on the interface, so callers of IKostenbuchung only set it through AddKostenbuchung. As
    ''' a public property it is still stored and read like the others.
    ''' </summary>
    Public Property IsManuelleKursdifferenz As Boolean
  End Class

  ''' <summary>
  ''' An open item a posting opens (IOpAnlage) or settles (IOpAusgleich, IsAusgleich): one row of
  ''' KHKOffenePosten.
  ''' </summary>
  Public Class OffenerPosten
    Inherits Buchungsteil
    Implements Entities.IOpAnlage, Entities.IOpAusgleich

    ''' <summary>
    ''' Used to look up payment terms and collection types. Every item created in this file gets the
    ''' service that created the posting or read it.
    ''' </summary>
    Private ReadOnly _service As BuchungService
    Private _inkassoart As Sys.Entities.IInkassoart

    Friend Sub New(ByVal service As BuchungService)
      _service = service
    End Sub

    ''' <summary>
    ''' Not on either interface. It is the stored flag that tells a settlement row from an opening
    ''' row.
    ''' </summary>
    Public Property IsAusgleich As Boolean
    Public Property OpNummer As String Implements Entities.IOpAnlage.OpNummer, Entities.IOpAusgleich.OpNummer
    Public Property OpDatum As Date Implements Entities.IOpAnlage.OpDatum, Entities.IOpAusgleich.OpDatum
    Public Property Rechnungsbetrag As Decimal Implements Entities.IOpAnlage.Rechnungsbetrag
    Public Property Zahlungsbetrag As Decimal Implements Entities.IOpAusgleich.Zahlungsbetrag
    Public Property Skontobetrag As Decimal Implements Entities.IOpAusgleich.Skontobetrag
    Public Property Wkz As String Implements Entities.IOpAnlage.Wkz, Entities.IOpAusgleich.Wkz
    Public Property SepaMandatsNummer As String Implements Entities.IOpAnlage.SepaMandatsNummer, Entities.IOpAusgleich.SepaMandatsNummer
    Public Property Memo As String Implements Entities.IOpAnlage.Memo, Entities.IOpAusgleich.Memo
    Public Property ZKD As String Implements Entities.IOpAnlage.ZKD, Entities.IOpAusgleich.ZKD
    ''' <summary>
    ''' AddOpAnlage starts this at the item date. SetZKD moves it by the term's net days.
    ''' </summary>
    Public Property Nettofaelligkeit As Date Implements Entities.IOpAnlage.Nettofaelligkeit, Entities.IOpAusgleich.Nettofaelligkeit
    Public Property Skontofaelligkeit1 As Date Implements Entities.IOpAnlage.Skontofaelligkeit1, Entities.IOpAusgleich.Skontofaelligkeit1
    Public Property Skontofaelligkeit2 As Date Implements Entities.IOpAnlage.Skontofaelligkeit2, Entities.IOpAusgleich.Skontofaelligkeit2
    Public Property Nettobedingung As Short Implements Entities.IOpAnlage.Nettobedingung, Entities.IOpAusgleich.Nettobedingung
    Public Property Skontobedingung1 As Short Implements Entities.IOpAnlage.Skontobedingung1, Entities.IOpAusgleich.Skontobedingung1
    Public Property Skontobedingung2 As Short Implements Entities.IOpAnlage.Skontobedingung2, Entities.IOpAusgleich.Skontobedingung2
    Public Property Skontoprozent1 As Decimal Implements Entities.IOpAnlage.Skontoprozent1, Entities.IOpAusgleich.Skontoprozent1
    Public Property Skontoprozent2 As Decimal Implements Entities.IOpAnlage.Skontoprozent2, Entities.IOpAusgleich.Skontoprozent2
    Public Property Vertreter As String Implements Entities.IOpAnlage.Vertreter, Entities.IOpAusgleich.Vertreter
    Public Property Provisionsbetrag As Decimal Implements Entities.IOpAnlage.Provisionsbetrag, Entities.IOpAusgleich.Provisionsbetrag
    Public Property Referenznummer As String Implements Entities.IOpAnlage.Referenznummer, Entities.IOpAusgleich.Referenznummer
    Public Property Kundeninformation As String Implements Entities.IOpAnlage.Kundeninformation, Entities.IOpAusgleich.Kundeninformation
    Public Property Mahnstufe As Short Implements Entities.IOpAnlage.Mahnstufe, Entities.IOpAusgleich.Mahnstufe

    ''' <summary>
    ''' Both interfaces share this one collection type, set only through SetInkassoart or SetZKD.
    ''' </summary>
    Public ReadOnly Property Inkassoart As Sys.Entities.IInkassoart Implements Entities.IOpAnlage.Inkassoart, Entities.IOpAusgleich.Inkassoart
      Get
        Return _inkassoart
      End Get
    End Property

    ''' <summary>
    ''' The stored id of the collection type.
    ''' </summary>
    Public Property InkassoartId As String
      Get
        ' Nothing when no collection type is set.
        Return _inkassoart?.InkassoartId
      End Get
      Set(ByVal value As String)
        ' Filling a row goes through this setter, so a stored id that has no collection type
        ' throws ArgumentException during reading, and an empty id clears it.
        SetInkassoart(value)
      End Set
    End Property

    ''' <summary>
    ''' Takes the payment term's id, conditions and collection type; the due dates follow from the item's date.
    ''' </summary>
    Public Sub SetZKD(ByVal zkd As Sys.Entities.IZahlungskondition) Implements Entities.IOpAnlage.SetZKD
      ' Copies the term's id and conditions before computing dates, because the dates use the
      ' Nettobedingung and Skontobedingung values just assigned.
      Me.ZKD = zkd.ZahlungskondId
      Nettobedingung = zkd.Nettobedingung
      Skontobedingung1 = zkd.Skontobedingung1
      Skontobedingung2 = zkd.Skontobedingung2
      Skontoprozent1 = zkd.Skontoprozent1
      Skontoprozent2 = zkd.Skontoprozent2
      ' Each due date is the item date plus the condition's days. For example, a net condition of
      ' 30 gives a date 30 days after OpDatum, and a cash discount condition of 0 gives OpDatum
      ' itself. Changing OpDatum afterwards does not move these dates.
      Nettofaelligkeit = OpDatum.AddDays(Nettobedingung)
      Skontofaelligkeit1 = OpDatum.AddDays(Skontobedingung1)
      Skontofaelligkeit2 = OpDatum.AddDays(Skontobedingung2)
      ' The collection type is replaced by the term's, even when the term has none.
      SetInkassoart(zkd.Inkassoart)
    End Sub

    Public Sub SetZKD(ByVal zahlungskondID As String) Implements Entities.IOpAnlage.SetZKD
      ' Matched by exact id among the terms the service loads on first use.
      Dim zkd = _service.GetZahlungskonditionen.FirstOrDefault(Function(z) z.ZahlungskondId = zahlungskondID)
      If zkd Is Nothing Then Throw New ArgumentException(String.Format(My.Resources.OpZahlungskonditionNotFoundError, zahlungskondID))
      SetZKD(zkd)
    End Sub

    Public Sub SetInkassoart(ByVal inkassoart As Sys.Entities.IInkassoart) Implements Entities.IOpAnlage.SetInkassoart
      _inkassoart = inkassoart
    End Sub

    ''' <summary>
    ''' An empty id clears the collection type.
    ''' </summary>
    Public Sub SetInkassoart(ByVal inkassoartID As String) Implements Entities.IOpAnlage.SetInkassoart
      If String.IsNullOrEmpty(inkassoartID) Then
        _inkassoart = Nothing
        Return
      End If
      ' Matched by exact id. An unknown id throws below, and _inkassoart is Nothing at that point.
      _inkassoart = _service.GetInkassoarten.FirstOrDefault(Function(i) i.InkassoartId = inkassoartID)
      If _inkassoart Is Nothing Then Throw New ArgumentException(String.Format(My.Resources.OpInkassoartNotFoundError, inkassoartID))
    End Sub
  End Class

  ''' <summary>
  ''' Saves postings into sessions (KHKBuchungssitzungen) on the importer's connection, each with the
  ''' next Tan of the company, and reads and deletes them by their Tans.
  ''' </summary>
  Public Class BuchungService
    Inherits Base.BuchungServiceBase

    ''' <summary>
    ''' Also names the user field table, so user fields are read and written as columns of the
    ''' journal rows.
    ''' </summary>
    Private Const TABLENAME As String = "KHKBuchungsjournal"

    Private ReadOnly _helper As RepositoryHelper
    Private ReadOnly _userFields As UserFieldTable
    ''' <summary>
    ''' Loaded on the first GetBuchungsarten call and kept for the life of this service. Later
    ''' changes to KHKBuchungsarten are not seen.
    ''' </summary>
    Private _buchungsarten As List(Of Entities.IBuchungsart)
    ''' <summary>
    ''' Created on first use by ZahlungskonditionService and shared by the term and collection type
    ''' lookups.
    ''' </summary>
    Private _zahlungskonditionService As Sys.ZahlungskonditionService

    Public Sub New(ByVal helper As RepositoryHelper)
      _helper = helper
      _userFields = New UserFieldTable(helper, TABLENAME)
    End Sub

#Region "Lookups"
    Friend Function GetBuchungsarten() As IEnumerable(Of Entities.IBuchungsart)
      ' Reads all posting kinds without a company filter and keeps them as interface items for
      ' ValidBuchungsarten.
      If _buchungsarten Is Nothing Then _buchungsarten = GetTeile(Of Buchungsart)("SELECT * FROM KHKBuchungsarten", Function() New Buchungsart).Cast(Of Entities.IBuchungsart).ToList
      Return _buchungsarten
    End Function

    Private ReadOnly Property ZahlungskonditionService As Sys.ZahlungskonditionService
      Get
        If _zahlungskonditionService Is Nothing Then _zahlungskonditionService = New Sys.ZahlungskonditionService(_helper)
        Return _zahlungskonditionService
      End Get
    End Property

    Friend Function GetZahlungskonditionen() As IEnumerable(Of Sys.Entities.IZahlungskondition)
      Return ZahlungskonditionService.GetZahlungskonditionen
    End Function

    Friend Function GetInkassoarten() As IEnumerable(Of Sys.Entities.IInkassoart)
      Return ZahlungskonditionService.GetInkassoarten
    End Function

    ''' <summary>
    ''' A new item of the number with the terms of the item a saved posting opened under it, if any.
    ''' </summary>
    Friend Function GetOffenerPosten(ByVal opNummer As String) As OffenerPosten
      ' If yields the filled item when an opening row exists, otherwise a new item carrying only
      ' the number. With several opening rows of the same number, whichever one the query returns
      ' first is used.
      Return If(GetTeile("SELECT * FROM KHKOffenePosten WHERE Mandant = @p0 AND OpNummer = @p1 AND IsAusgleich = 0", Function() New OffenerPosten(Me), _helper.MandantId, opNummer).FirstOrDefault,
                New OffenerPosten(Me) With {.OpNummer = opNummer})
    End Function

    ''' <summary>
    ''' Whether the account of the type exists; split sides and assets are not checked.
    ''' </summary>
    Friend Function ExistsKonto(ByVal kto As String, ByVal typ As Entities.KontoTyp) As Boolean
      Select Case typ
        Case Entities.KontoTyp.Debitor, Entities.KontoTyp.Kreditor
          ' Customers and suppliers share KHKKontokorrent, told apart by KtoArt "D" or "K".
          Return _helper.Exists("SELECT 1 FROM KHKKontokorrent WHERE Mandant = @p0 AND Kto = @p1 AND KtoArt = @p2", _helper.MandantId, kto, If(typ = Entities.KontoTyp.Debitor, "D", "K"))
        Case Entities.KontoTyp.Sachkonto
          Return _helper.Exists("SELECT 1 FROM KHKSachkonten WHERE Mandant = @p0 AND SaKto = @p1", _helper.MandantId, kto)
        Case Entities.KontoTyp.Kostenstelle, Entities.KontoTyp.Kostentraeger
          ' Cost centres and cost units share KHKKostenstellen, told apart by KstPreset "T" or
          ' "R".
          Return _helper.Exists("SELECT 1 FROM KHKKostenstellen WHERE Mandant = @p0 AND KstStelle = @p1 AND KstPreset = @p2", _helper.MandantId, kto, If(typ = Entities.KontoTyp.Kostenstelle, "T", "R"))
        Case Entities.KontoTyp.Undefined
          ' A side of type Undefined always fails the check, so Validate reports it.
          Return False
        Case Else
          Return True
      End Select
    End Function

    Friend Function ExistsPeriode(ByVal periode As Integer) As Boolean
      ' Checks the period value exactly as stored on the posting, so it must already be in its
      ' combined form.
      Return _helper.Exists("SELECT 1 FROM KHKPerioden WHERE Mandant = @p0 AND Periode = @p1", _helper.MandantId, periode)
    End Function

    ''' <summary>
    ''' The parts the query reads, each made new and filled from its row.
    ''' </summary>
    Private Function GetTeile(Of T As Buchungsteil)(ByVal sql As String, ByVal create As Func(Of T), ParamArray values() As Object) As List(Of T)
      Dim retVal As New List(Of T)
      For Each row As DataRow In _helper.GetDataTable(sql, values).Rows
        ' A fresh item per row. create decides the concrete type, for example an OffenerPosten
        ' bound to this service.
        Dim item = create()
        ' Fill uses the item's own column list to know which fields to take from the row.
        RepositoryHelper.Fill(item, row, item.GetAllSqlFieldValues)
        retVal.Add(item)
      Next
      Return retVal
    End Function

    ''' <summary>
    ''' "@p1, @p2, ..." for the values after the company in @p0.
    ''' </summary>
    Private Shared Function GetInList(ByVal count As Integer) As String
      ' For count 3 this gives "@p1, @p2, @p3". The callers return before calling it with zero.
      Return String.Join(", ", Enumerable.Range(1, count).Select(Function(i) "@p" & i))
    End Function
#End Region

    ''' <summary>
    ''' A period given by its number alone is one of the year.
    ''' </summary>
    Public Overrides Function GetNewBuchung(ByVal jahr As Short, ByVal periode As Integer, ByVal buchungsdatum As Date, ByVal journal As Short) As Entities.IBuchung
      ' For example, jahr 7 and periode 12 give 7012. A periode of 1000 or more is taken as
      ' already combined and passed on unchanged.
      Return New Buchung(Me, _userFields.GetNewCollection, _helper.MandantId, If(periode < 1000, jahr * 1000 + periode, periode), buchungsdatum, journal)
    End Function

    Public Overrides Function GetBuchungList(ByVal tanIDs As IEnumerable(Of Integer)) As IEnumerable(Of Entities.IBuchung)
      Dim retVal As New List(Of Entities.IBuchung)
      ' Duplicates are removed so the IN list has one parameter per Tan. An empty request returns
      ' an empty list without a query.
      Dim tans = tanIDs.Distinct.ToList
      If tans.Count = 0 Then Return retVal
      ' Parameters are the company as @p0 followed by the Tans. Results come back ordered by Tan,
      ' not in the order asked, and Tans without a row are simply absent.
      For Each row As DataRow In _helper.GetDataTable($"SELECT * FROM {TABLENAME} WHERE Mandant = @p0 AND Tan IN ({GetInList(tans.Count)}) ORDER BY Tan", {CObj(_helper.MandantId)}.Concat(tans.Cast(Of Object)).ToArray).Rows
        ' The constructor gets the stored key values, then Fill overwrites every stored field,
        ' including the document date the constructor defaulted.
        Dim item As New Buchung(Me, _userFields.GetNewCollection, CShort(row("Mandant")), CInt(row("Periode")), CDate(row("Buchungsdatum")), CShort(row("Journal")))
        RepositoryHelper.Fill(item, row, item.GetAllSqlFieldValues)
        ' User field values come from the same journal row, since they are columns of that table.
        UserFieldTable.Fill(item.UserFields, row)
        Dim tan = CInt(row("Tan"))
        ' Three queries per posting. Ordering by Position restores the order the parts had when
        ' they were inserted.
        item.AddTeile(GetTeile("SELECT * FROM KHKSdivBuchungen WHERE Mandant = @p0 AND Tan = @p1 ORDER BY Position", Function() New Sdiv, item.MandantID, tan),
                      GetTeile("SELECT * FROM KHKKostenbuchungen WHERE Mandant = @p0 AND Tan = @p1 ORDER BY Position", Function() New Kostenbuchung, item.MandantID, tan),
                      GetTeile("SELECT * FROM KHKOffenePosten WHERE Mandant = @p0 AND Tan = @p1 ORDER BY Position", Function() New OffenerPosten(Me), item.MandantID, tan))
        ' Sets the stored Tan, session and kind and resets the dirty state, so the loaded posting
        ' starts clean.
        item.SetSaved(tan, CInt(row("SitzungID")), row("Buchungsart").ToString)
        retVal.Add(item)
      Next
      Return retVal
    End Function

    ''' <summary>
    ''' Creates the session (the next SitzungID of the company) and saves the postings into it.
    ''' </summary>
    Public Overrides Function SaveIntoNewSitzung(ByVal bezeichnungSitzung As String, ByVal buchungsPeriode As Integer, ByVal buchungsDatum As Date, ByVal buchungsJournal As Short, ByVal sofortVerarbeiten As Boolean, ByVal buchungen As IEnumerable(Of Entities.IBuchung)) As SavedStatus
      ' The next session number of the company. When the lookup yields Nothing the count starts
      ' from 0, so the first session gets 1.
      Dim sitzungId = CInt(If(_helper.GetValue("SELECT MAX(SitzungID) FROM KHKBuchungssitzungen WHERE Mandant = @p0", _helper.MandantId), 0)) + 1
      ' The session starts unprocessed (0). Save may set it to -1 afterwards.
      _helper.ExecuteNonQuery("INSERT INTO KHKBuchungssitzungen (SitzungID, Mandant, Bezeichnung, Periode, Buchungsdatum, Journal, Verarbeitet) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 0)",
                              sitzungId, _helper.MandantId, bezeichnungSitzung, buchungsPeriode, buchungsDatum, buchungsJournal)
      Return Save(sitzungId, sofortVerarbeiten, buchungen)
    End Function

    ''' <summary>
    ''' Saves each valid new posting with the next Tan and its parts; the others are counted and their
    ''' errors listed. A handler may cancel through the meter. Processing at once marks the session
    ''' processed.
    ''' </summary>
    Public Overrides Function Save(ByVal sitzungID As Integer, ByVal sofortVerarbeiten As Boolean, ByVal buchungen As IEnumerable(Of Entities.IBuchung)) As SavedStatus
      ' The session must exist before anything is saved. A missing session returns at once with
      ' that one error and all counts at zero.
      Dim status As New SavedStatus With {.SitzungID = sitzungID, .Errors = New List(Of String)}
      status.SitzungBezeichnung = CStr(_helper.GetValue("SELECT Bezeichnung FROM KHKBuchungssitzungen WHERE Mandant = @p0 AND SitzungID = @p1", _helper.MandantId, sitzungID))
      If status.SitzungBezeichnung Is Nothing Then
        status.Errors.Add(String.Format(My.Resources.BuchungSitzungNotFoundError, sitzungID))
        Return status
      End If

      ' Materialised once, so the meter total and the loop see the same postings.
      Dim list = buchungen.ToList
      RaiseMeterInitEvent(New MeterInitEventArgs(list.Count))
      For Each item In list
        status.CountBuchungenTotal += 1
        ' Checked in order: foreign implementation, already saved, then invalid. Each rejected
        ' posting adds one error line and is not written.
        Dim buchung = TryCast(item, Buchung)
        If buchung Is Nothing Then
          status.Errors.Add(String.Format(My.Resources.UnknownType, item.GetType.ToString))
        ElseIf Not buchung.IsNew Then
          status.Errors.Add(String.Format(My.Resources.BuchungAlreadySavedError, buchung.TanID))
        ElseIf Not buchung.Validate Then
          status.Errors.Add(buchung.GetErrorSummary)
        Else
          Insert(buchung, sitzungID)
          status.CountBuchungenSuccessfullySaved += 1
        End If
        ' Recomputed after every posting, so the counts stay consistent even when a handler
        ' cancels midway.
        status.CountBuchungenErrorSaved = status.CountBuchungenTotal - status.CountBuchungenSuccessfullySaved

        Dim e As New MeterUpdateEventArgs(status.CountBuchungenTotal, list.Count)
        ' Raised after each posting is handled, so a cancel takes effect only after the current
        ' posting is already written.
        RaiseMeterUpdateEvent(e)
        ' After a cancel, CountBuchungenTotal counts only the postings handled so far, which can
        ' be fewer than the meter's total.
        If e.Canceled Then Exit For
      Next
      ' Raised after a cancel as well, so the meter is always removed.
      RaiseMeterRemoveEvent()

      ' The session is marked processed (-1) whenever asked, even if some postings failed or the
      ' run was cancelled.
      If sofortVerarbeiten Then _helper.ExecuteNonQuery("UPDATE KHKBuchungssitzungen SET Verarbeitet = -1 WHERE Mandant = @p0 AND SitzungID = @p1", _helper.MandantId, sitzungID)
      Return status
    End Function

    Private Sub Insert(ByVal buchung As Buchung, ByVal sitzungID As Integer)
      ' The Tan is read right before each posting's insert, so postings saved one after another
      ' get consecutive Tans.
      Dim tan = CInt(If(_helper.GetValue($"SELECT MAX(Tan) FROM {TABLENAME} WHERE Mandant = @p0", _helper.MandantId), 0)) + 1
      ' Set before the journal row is built, so the Tan and SitzungID columns carry the new
      ' values.
      buchung.TanID = tan
      buchung.SitzungID = sitzungID
      _helper.Insert(TABLENAME, buchung.GetAllSqlFieldValues)
      For Each teile In buchung.GetTeile
        ' Position is the 1-based index within each table's sequence. Openings and settlements
        ' share one numbering in KHKOffenePosten.
        For Each teil In teile.Value.Select(Function(t, i) New With {t, .Position = i + 1})
          ' Each part's own columns plus the posting's Mandant, Tan and Position make up the
          ' part's row and its key.
          _helper.Insert(teile.Key, teil.t.GetAllSqlFieldValues.Concat(
            {New [Shared].Data.PropertyValue With {.SqlFieldName = "Mandant", .SqlValue = buchung.MandantID},
             New [Shared].Data.PropertyValue With {.SqlFieldName = "Tan", .SqlValue = tan},
             New [Shared].Data.PropertyValue With {.SqlFieldName = "Position", .SqlValue = teil.Position}}))
        Next
      Next
      ' Called without a code, so the posting keeps its kind; its dirty state is reset.
      buchung.SetSaved(tan, sitzungID)
    End Sub

    ''' <summary>
    ''' Deletes the postings with their parts; True when each of them was there.
    ''' </summary>
    Public Overrides Function Delete(ByVal tanIDs As IEnumerable(Of Integer)) As Boolean
      Dim tans = tanIDs.Distinct.ToList
      ' An empty request counts as success without running any query.
      If tans.Count = 0 Then Return True
      Dim values = {CObj(_helper.MandantId)}.Concat(tans.Cast(Of Object)).ToArray
      ' Parts are deleted before the journal rows, table by table, with the same parameter list.
      For Each table In {"KHKSdivBuchungen", "KHKKostenbuchungen", "KHKOffenePosten"}
        _helper.ExecuteNonQuery($"DELETE FROM {table} WHERE Mandant = @p0 AND Tan IN ({GetInList(tans.Count)})", values)
      Next
      ' Compares deleted journal rows with the distinct Tans asked for. For example, three Tans of
      ' which one has no row delete two and return False, while the other two stay deleted.
      Return _helper.ExecuteNonQuery($"DELETE FROM {TABLENAME} WHERE Mandant = @p0 AND Tan IN ({GetInList(tans.Count)})", values) = tans.Count
    End Function

    ''' <summary>
    ''' Deletes the session's postings and the session; False when there is no such session.
    ''' </summary>
    Public Overrides Function DeleteSitzung(ByVal sitzungID As Integer) As Boolean
      ' Deletes the session's postings by their Tans first. The result of that Delete is not used;
      ' a session without postings reaches Delete with an empty list, which runs no query.
      Delete(_helper.GetDataTable($"SELECT Tan FROM {TABLENAME} WHERE Mandant = @p0 AND SitzungID = @p1", _helper.MandantId, sitzungID).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToList)
      ' Only the deletion of the session row decides the result.
      Return _helper.ExecuteNonQuery("DELETE FROM KHKBuchungssitzungen WHERE Mandant = @p0 AND SitzungID = @p1", _helper.MandantId, sitzungID) > 0
    End Function

    Public Overrides Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition)
      ' The definition comes from the journal's user field table, the same one that makes each
      ' posting's user field collection.
      Return _userFields.GetDefinition
    End Function

  End Class

End Namespace
