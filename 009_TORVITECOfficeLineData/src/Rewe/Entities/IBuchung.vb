Imports System.ComponentModel
Imports TORVITEC.Shared.Data

Namespace Rewe.Entities
    ''' <summary>
    ''' One posting. According to the service notes, a posting cannot be changed once it is saved.
    ''' </summary>
    Public Interface IBuchung
        Inherits IEntityWithErrorCollection

#Region "Properties"
        ''' <summary>
        ''' TanID, MandantID, SitzungID and Journal have no setter, so code that holds an IBuchung
        ''' cannot assign them. Only the implementing class can supply these values.
        ''' </summary>
        ReadOnly Property TanID As Integer
        ReadOnly Property MandantID As Short
        ReadOnly Property SitzungID As Integer
        ''' <summary>
        ''' Benutzer and Periode can be written but have no Bindable attribute, unlike Buchungsdatum
        ''' below. A designer that reads BindableAttribute therefore does not offer them for two-way
        ''' binding.
        ''' </summary>
        Property Benutzer As String
        ReadOnly Property Journal As Short
        Property Periode As Integer
        <Bindable(True, BindingDirection.TwoWay)>
        Property Buchungsdatum As DateTime
        ''' <summary>
        ''' KtoSoll and KtoHaben are read-only despite the binding attribute. Set both sides
        ''' together through SetKonten.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property KtoSoll As String
        ''' <summary>
        ''' The account type of each side has no setter either. The sollKontoTyp and habenKontoTyp
        ''' arguments of SetKonten are the only way this interface offers to supply them.
        ''' </summary>
        ReadOnly Property KtoSollTyp As KontoTyp
        <Bindable(True, BindingDirection.TwoWay)>
        Property KtoSollSammelkto As Short
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property KtoHaben As String
        ReadOnly Property KtoHabenTyp As KontoTyp
        <Bindable(True, BindingDirection.TwoWay)>
        Property KtoHabenSammelkto As Short
        <Bindable(True, BindingDirection.TwoWay)>
        Property Belegdatum As DateTime
        <Bindable(True, BindingDirection.TwoWay)>
        Property Belegnummer As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Buchungstext As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Buchungsmemo As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Buchungsbetrag As Decimal
        <Bindable(True, BindingDirection.TwoWay)>
        Property Buchungswaehrung As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property BuchungsbetragEW As Decimal
        <Bindable(True, BindingDirection.TwoWay)>
        Property Steuerart As Steuerart
        <Bindable(True, BindingDirection.TwoWay)>
        Property Steuercode As Short
        <Bindable(True, BindingDirection.TwoWay)>
        Property Steuerbetrag As Decimal
        ''' <summary>
        ''' Buchungsschluessel is read-only and carries no binding attribute. It cannot be set
        ''' through this interface or through two-way binding.
        ''' </summary>
        ReadOnly Property Buchungsschluessel As Integer
        <Bindable(True, BindingDirection.TwoWay)>
        Property AdresseID As Integer
        <Bindable(True, BindingDirection.TwoWay)>
        Property EULand As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property EUUStID As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property EUDreiecksgeschaeft As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        Property Steuernummer As String

        ''' <summary>
        ''' IsSdivBrutto has no setter. The optional isSdivBrutto argument of SetKonten is the only
        ''' input in this interface that reaches it.
        ''' </summary>
        ReadOnly Property IsSdivSoll As Boolean
        ReadOnly Property IsSdivHaben As Boolean
        ReadOnly Property IsSdivBrutto As Boolean
        ''' <summary>
        ''' The SDIV, open item and cost posting lists are exposed as IEnumerable, so callers cannot
        ''' add or remove items through them. New items go through AddSDIV, AddOpAnlage,
        ''' AddOpAusgleich or AddKostenbuchung, and each of these returns the created object.
        ''' </summary>
        ReadOnly Property SDIV As IEnumerable(Of ISdiv)
        ReadOnly Property IsOpAnlage As Boolean
        ReadOnly Property IsOpAusgleich As Boolean
        ReadOnly Property OpAnlagen As IEnumerable(Of IOpAnlage)
        ReadOnly Property OpAusgleiche As IEnumerable(Of IOpAusgleich)
        ReadOnly Property IsTdivSoll As Boolean
        ReadOnly Property IsTdivHaben As Boolean
        ReadOnly Property Kostenbuchungen As IEnumerable(Of IKostenbuchung)
        ''' <summary>
        ''' CurrentBuchungsart has no setter. It is changed only through SetCurrentBuchungsart, and
        ''' ValidBuchungsarten lists posting types alongside it.
        ''' </summary>
        ReadOnly Property CurrentBuchungsart As IBuchungsart
        ReadOnly Property ValidBuchungsarten As IEnumerable(Of IBuchungsart)
        ReadOnly Property ValidSteuerarten As IEnumerable(Of Steuerart)
        ''' <summary>
        ''' UserFields is read-only, so the collection object cannot be replaced. Only its contents
        ''' can be worked with.
        ''' </summary>
        ReadOnly Property UserFields As IUserFieldCollection
#End Region 'Properties

#Region "Functions"
        ''' <summary>
        ''' Sets account numbers and types for both sides in one call. isSdivBrutto defaults to True
        ''' when omitted.
        ''' </summary>
        Sub SetKonten(sollKontoNummer As String, sollKontoTyp As KontoTyp, habenKontoNummer As String, habenKontoTyp As KontoTyp, Optional isSdivBrutto As Boolean = True)
        ''' <summary>
        ''' SetCurrentBuchungsart is a Sub, so the caller gets no return value telling whether the
        ''' posting type was accepted.
        ''' </summary>
        Sub SetCurrentBuchungsart(buchungsart As IBuchungsart)

        ''' <summary>
        ''' AddSDIV returns the new ISdiv, which lets the caller work further with the entry it just
        ''' created.
        ''' </summary>
        Function AddSDIV(saKto As String, betrag As Decimal) As ISdiv
        ''' <summary>
        ''' isManuelleKursdifferenz defaults to False when omitted.
        ''' </summary>
        Function AddKostenbuchung(kostenstelle As String, kostentraeger As String, betrag As Decimal, Optional isManuelleKursdifferenz As Boolean = False) As IKostenbuchung

        ''' <summary>
        ''' The second overload also takes a payment term id string.
        ''' </summary>
        Function AddOpAnlage(opNummer As String, opDatum As Date, rechnungsBetrag As Decimal) As IOpAnlage
        Function AddOpAnlage(opNummer As String, opDatum As Date, rechnungsBetrag As Decimal, zkd As String) As IOpAnlage
        ''' <summary>
        ''' The three arguments match the writable IOpAusgleich properties OpNummer, Zahlungsbetrag
        ''' and Skontobetrag. Memo, the fourth writable one, is set on the returned object.
        ''' </summary>
        Function AddOpAusgleich(opNummer As String, zahlungsBetrag As Decimal, skontoBetrag As Decimal) As IOpAusgleich

        ''' <summary>
        ''' Validate reports only pass or fail as a Boolean.
        ''' </summary>
        Function Validate() As Boolean
#End Region 'Functions

    End Interface
End Namespace
