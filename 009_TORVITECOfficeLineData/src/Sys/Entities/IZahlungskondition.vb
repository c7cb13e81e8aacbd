' Read-only contract for a payment condition, identified by a string ZahlungskondId and inheriting
' IEntityWithErrorCollection. It carries a name, an Inkassoart and net and discount terms.
Imports System.ComponentModel

Namespace Sys.Entities
Public Interface IZahlungskondition
    Inherits TORVITEC.Shared.Data.IEntityWithErrorCollection

#Region "Propertys"
    ReadOnly Property ZahlungskondId As String

    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property Bezeichnung As String

    ReadOnly Property Inkassoart As IInkassoart

    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property Nettobedingung As Short
    ''' <summary>
    ''' Two Short terms and two Decimal percentages form two discount tiers, each pairing
    ''' Skontobedingung with the Skontoprozent of the same number.
    ''' </summary>
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property Skontobedingung1 As Short
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property Skontobedingung2 As Short
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property Skontoprozent1 As Decimal
    <Bindable(True, BindingDirection.TwoWay)>
    ReadOnly Property Skontoprozent2 As Decimal

#End Region

End Interface

End Namespace
