' Defines a read-only contract for one version of a SEPA mandate record, built on IEntity. It
' carries the record's keys plus its debtor, creditor and mandate fields. Implementers supply the
' values and callers only read them. The Bindable attributes flag almost every field for
' data-binding tools.
Imports System.ComponentModel

Namespace Sys.Entities
Public Interface ISepaMandatVersion
    Inherits TORVITEC.Shared.Data.IEntity

    ''' <summary>
    ''' Id identifies the record, while MandantId and SepaMandatId link it to a Mandant and to its
    ''' mandate.
    ''' </summary>
    ReadOnly Property Id As Integer
    ReadOnly Property MandantId As Short
    ReadOnly Property SepaMandatId As Integer


    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property DebitorName As String
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property DebitorName2 As String
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property DebitorKostenTraeger As String
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property DebitorIBAN As String
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property DebitorBIC As String
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property UCI As String
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property MandatsNummer As String
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property Aktuell As Boolean
    ''' <summary>
    ''' Both dates are nullable, so consumers must handle Nothing where no creation or validity date
    ''' is set.
    ''' </summary>
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property ErstelltAm As Date?
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property GueltigBis As Date?
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property DebitorStrasse As String
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property DebitorPlz As String
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property DebitorOrt As String
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property DebitorLand As String

    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property CreditorName As String
    ''' <summary>
    ''' OriginalVersionId and OriginalVersionState are nullable Integers, so Nothing means no value
    ''' was recorded.
    ''' </summary>
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property OriginalVersionId As Integer?
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property OriginalVersionState As Integer?

    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property CreditorName2 As String

End Interface
End Namespace
