' Editable payment-condition contract in which the id, name and Inkassoart are read-only, while
' the net and discount terms can be set directly.
Imports System.ComponentModel

Namespace Sys.Entities
Public Interface IZkd
    ReadOnly Property ZahlungskondId As String
    ReadOnly Property Bezeichnung As String
    ReadOnly Property InkassoartId As String
    ReadOnly Property Inkassoart As IInkassoart

    <Bindable(True, BindingDirection.TwoWay)>
    Property Nettobedingung As Short
    <Bindable(True, BindingDirection.TwoWay)>
    Property Skontobedingung1 As Short
    <Bindable(True, BindingDirection.TwoWay)>
    Property Skontobedingung2 As Short
    <Bindable(True, BindingDirection.TwoWay)>
    Property Skontoprozent1 As Decimal
    <Bindable(True, BindingDirection.TwoWay)>
    Property Skontoprozent2 As Decimal

    ''' <summary>
    ''' The SetZKD overloads take either a whole IZahlungskondition or only its id string, and
    ''' SetInkassoart does the same for IInkassoart.
    ''' </summary>
    Sub SetZKD(ByVal zkd As IZahlungskondition)
    Sub SetZKD(ByVal zahlungskondID As String)

    Sub SetInkassoart(ByVal inkassoart As IInkassoart)
    Sub SetInkassoart(ByVal inkassoartID As String)

End Interface
End Namespace
