' Supplier-side account contract. It extends IKontokorrentShared with a read-only Liefermoral, a
' Short goods-receipt code and an invoice-issuer string.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.ErrorHandling
Imports TORVITEC.OfficeLine.Data.Rewe.Entities

Namespace Sys.Entities

    Public Interface IKontokorrentKreditor
        Inherits IKontokorrentShared

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Liefermoral As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Wareneingangscode As Short

        <Bindable(True, BindingDirection.TwoWay)>
        Property Rechnungsersteller As String

    End Interface

End Namespace
