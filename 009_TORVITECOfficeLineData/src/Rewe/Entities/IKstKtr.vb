' Declares an editable IEntityWithErrorCollection that is also IDisposable, so holders should
' dispose it when they are finished with it. KstStelleId, MandantId and KstPreset are read-only.
' Every other data property is settable and marked two-way Bindable for form binding. UserFields
' exposes further per-record values read-only, and Validate returns a Boolean so callers can check
' entered values.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data

Namespace Rewe.Entities
    Public Interface IKstKtr

        Inherits IEntityWithErrorCollection, IDisposable

#Region "Properties"
        ReadOnly Property KstStelleId As String
        ReadOnly Property MandantId As Short
        ReadOnly Property KstPreset As KstPreset

        <Bindable(True, BindingDirection.TwoWay)>
        Property Bezeichnung As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Memo As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property BebuchbarBis As Nullable(Of Integer)
        <Bindable(True, BindingDirection.TwoWay)>
        Property GruppeId As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Leiter As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Telefon As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Telefax As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property EMail As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsVerdichtung As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        Property VerdichtungAuf As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsAktiv As Boolean

        ReadOnly Property UserFields As IUserFieldCollection
#End Region 'Properties

#Region "Functions"
        Function Validate() As Boolean
#End Region 'Functions

    End Interface
End Namespace
