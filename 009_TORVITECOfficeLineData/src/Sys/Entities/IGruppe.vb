' Contract for one entry of a group table. It has read-only type, client and Integer key, plus an
' editable String code, description, tag and memo.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.ErrorHandling

Namespace Sys.Entities

    Public Interface IGruppe
        Inherits IEntityWithErrorCollection

        ''' <summary>
        ''' Typ is a GruppenTyp. For example, Touren is 40012 and Rabattgruppen is 40013.
        ''' </summary>
        ReadOnly Property Typ As GruppenTyp

        ReadOnly Property MandantId As Short

        ReadOnly Property GruppeInt As Integer

        <Bindable(True, BindingDirection.TwoWay)>
        Property Gruppe As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Bezeichnung As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Tag As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Memo As String

        Function Validate() As Boolean

    End Interface

End Namespace
