' Contract for a domestic bank connection. It adds account number, bank code, institute name and a
' direct-debit marker to IBankverbindungShared.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.ErrorHandling

Namespace Sys.Entities

    Public Interface IBankverbindungInland
        Inherits IBankverbindungShared

        <Bindable(True, BindingDirection.TwoWay)>
        Property Konto As String


        <Bindable(True, BindingDirection.TwoWay)>
        Property BLZ As String


        <Bindable(True, BindingDirection.TwoWay)>
        Property Institut As String

        ''' <summary>
        ''' Value 0 is Undefined, and the other listed codes are 4, 5 and 99.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Lastschriftkennzeichen As BankverbindungLastschriftKZ

    End Interface

End Namespace
