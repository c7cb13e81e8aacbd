' Declares a read-only IEntityWithErrorCollection contract with Typ, Steuercode, GueltigAb and
' MandantID, plus four further members that carry two-way Bindable attributes.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data

Namespace Rewe.Entities
    Public Interface IFestkonto

        Inherits IEntityWithErrorCollection

#Region "Properties"
        ReadOnly Property Typ As FestkontoTyp
        ReadOnly Property Steuercode As Short
        ReadOnly Property GueltigAb As Date
        ReadOnly Property MandantID As Short
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Bezeichnung As String
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Kto As String
        ''' <summary>
        ''' KtoTyp and Status are nullable Short, so having no value is a valid state that callers
        ''' must handle before using Value.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property KtoTyp As Nullable(Of Short)
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Status As Nullable(Of Short)
#End Region 'Properties

    End Interface
End Namespace
