' Read-only description of a collection method, made of a String identifier, a description and
' five Boolean usage flags. It inherits IEntity only and offers no Validate.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data

Namespace Sys.Entities

    Public Interface IInkassoart
        Inherits IEntity

        ''' <summary>
        ''' Every member here has only a getter.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property InkassoartId As String

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Bezeichnung As String

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property IsZahlungsverkehr As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property IsKreditkarte As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property IsMahnwesen As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property IsWeb As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property IsDruck As Boolean

    End Interface

End Namespace
