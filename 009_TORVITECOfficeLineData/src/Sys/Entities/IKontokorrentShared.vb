' Members shared by the customer and supplier account contracts. They include read-only identity
' (KtoId, KtoArt, MandantId, AdresseId) and a read-only ZKD reference. They also cover posting,
' tax, dunning and payment settings, document defaults and user fields. The contract inherits
' IDisposable as well as IEntityWithErrorCollection, so callers should dispose each instance when
' done, for example in a Using block. The debtor and creditor interfaces add their own fields on
' top of these.
Imports System
Imports System.ComponentModel
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.ErrorHandling
Imports TORVITEC.OfficeLine.Data.Rewe.Entities


Namespace Sys.Entities

    Public Interface IKontokorrentShared
        Inherits IEntityWithErrorCollection
        Inherits IDisposable

        ''' <summary>
        ''' The account key is a String, unlike the Integer keys used for addresses and contacts.
        ''' </summary>
        ReadOnly Property KtoId As String

        ReadOnly Property KtoArt As KtoArt

        ReadOnly Property MandantId As Short

        ''' <summary>
        ''' Same Integer type as IAdresse.AdresseId, and readable only.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property AdresseId As Integer

        <Bindable(True, BindingDirection.TwoWay)>
        Property Matchcode As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Wkz As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property GruppeId As String

        ''' <summary>
        ''' Only a getter, so callers cannot swap the referenced object through this interface.
        ''' </summary>
        ReadOnly Property ZKD As IZkd
        ''' <summary>
        ''' Sammelkonto is a Short, while Kostenstelle and Kostentraeger below are Strings.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Sammelkonto As Short

        <Bindable(True, BindingDirection.TwoWay)>
        Property Kostenstelle As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Kostentraeger As String

        ''' <summary>
        ''' Nullable, so Nothing is distinct from a limit of 0.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Kreditlimit As Decimal?

        <Bindable(True, BindingDirection.TwoWay)>
        Property KtoTyp As KtoTyp

        ''' <summary>
        ''' Nullable Integer, where Nothing means no value, not 0.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property BebuchbarBis As Integer?

        ''' <summary>
        ''' A plain Short rather than one of the Rewe tax enumerations, so any Short can be
        ''' assigned.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Besteuerungsart As Short

        <Bindable(True, BindingDirection.TwoWay)>
        Property EUUStID As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property EULand As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsEUDreiecksgeschaeft As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        Property Steuernummer As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property ABCKlasse As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Auswertungskennzeichen As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Referenznummer As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsAktiv As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        Property Mahnwesen As Mahnwesen

        ''' <summary>
        ''' LetzteMahnung can only be read. LetzterUmsatz further down is also nullable but has a
        ''' setter.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property LetzteMahnung As Date?

        <Bindable(True, BindingDirection.TwoWay)>
        Property Zahlungsverkehr As Zahlungsverkehr

        <Bindable(True, BindingDirection.TwoWay)>
        Property Zahlungsavis As Zahlungsavis

        <Bindable(True, BindingDirection.TwoWay)>
        Property Preiskennzeichen As Preiskennzeichen

        <Bindable(True, BindingDirection.TwoWay)>
        Property Formularvariante As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Versandart As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Lieferbedingung As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property LetzterUmsatz As Date?

        ''' <summary>
        ''' Has only a getter, so the collection is used in place.
        ''' </summary>
        ReadOnly Property UserFields As IUserFieldCollection

        Function Validate() As Boolean

    End Interface

End Namespace
