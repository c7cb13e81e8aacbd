' Contract for a foreign bank connection. It adds a bank street, place, country key, fee rule,
' transaction type and recipient to the members of IBankverbindungShared.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.ErrorHandling

Namespace Sys.Entities

    Public Interface IBankverbindungAusland
        Inherits IBankverbindungShared

        <Bindable(True, BindingDirection.TwoWay)>
        Property Strasse As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Ort As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Laenderschluessel As String

        ''' <summary>
        ''' A value of 0 means Entgeltteilung here. A 0 for Transaktionsart means
        ''' Auslandszahlungsverkehr.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Entgeltregelung As BankverbindungEntgeltregelung

        <Bindable(True, BindingDirection.TwoWay)>
        Property Transaktionsart As BankverbindungTransaktionsart

        <Bindable(True, BindingDirection.TwoWay)>
        Property Empfaenger As String

    End Interface

End Namespace
