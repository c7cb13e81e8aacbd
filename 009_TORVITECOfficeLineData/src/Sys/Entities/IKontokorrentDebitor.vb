' Customer-side account contract. It extends IKontokorrentShared with sales-representative,
' e-invoice, commission, pricing and discount, delivery and invoicing fields.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.ErrorHandling


Namespace Sys.Entities

    Public Interface IKontokorrentDebitor
        Inherits IKontokorrentShared

        <Bindable(True, BindingDirection.TwoWay)>
        Property VertreterId As String

        ''' <summary>
        ''' Marked Obsolete, so using it raises a compiler warning. The message points callers to
        ''' ERechnungTyp, which can hold kein (0), 100 or 200 instead of a single Boolean.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay),
         Obsolete("Diese Eingenschaft gibt es ab der Sage 8.1.2 nicht mehr. Bitte stattdessen ERechnungTyp verwenden.")>
        Property ZUGFeRD As Boolean

        Property ERechnungTyp As ERechnungTyp

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsProvisionsfaehig As Boolean

        ''' <summary>
        ''' Read-only, unlike the other sales settings in this interface.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Zahlungsmoral As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Erloescode As Short

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsLiefersperre As Boolean

        ''' <summary>
        ''' PreislisteId and RabattlisteId are non-nullable Integers. Rabattsatz is a nullable
        ''' Decimal, where Nothing is distinct from 0.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property PreislisteId As Integer

        <Bindable(True, BindingDirection.TwoWay)>
        Property RabattlisteId As Integer

        <Bindable(True, BindingDirection.TwoWay)>
        Property Rabattsatz As Decimal?

        <Bindable(True, BindingDirection.TwoWay)>
        Property RabattgruppeId As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Tour As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsTeillieferungErlaubt As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        Property Rechnungsempfaenger As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Rechnungskreis As String

    End Interface

End Namespace
