Imports System.ComponentModel
Imports TORVITEC.Shared.Data

Namespace Rewe.Entities
    ''' <summary>
    ''' Tax code record with every member read-only. The two-way binding attributes cannot write
    ''' through it.
    ''' </summary>
    Public Interface ISteuercode

        Inherits IEntityWithErrorCollection

#Region "Properties"
        ''' <summary>
        ''' SteuercodeId is a Short with no binding attribute. It has the same type as
        ''' IBuchung.Steuercode (Short), while IVertreter.Steuercode is Nullable(Of Short).
        ''' </summary>
        ReadOnly Property SteuercodeId As Short

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Land As String
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Bezeichnung As String
        ''' <summary>
        ''' In VB, comparing one of these Nullable(Of Short) codes with = against a value gives
        ''' Nothing when the code is Nothing, and If treats that as False. Use HasValue or
        ''' GetValueOrDefault to handle the empty case explicitly.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Steuertyp As Nullable(Of Short)
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Steuerberechnung As Nullable(Of Short)
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Steuerattribut As Nullable(Of Short)
        ''' <summary>
        ''' Steuersatz and most other fields are nullable. Nothing is not the same as a 0 percent
        ''' rate, so check HasValue first.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Steuersatz As Nullable(Of Decimal)
        ''' <summary>
        ''' GueltigAb is a nullable Date. Nothing here means the record holds no date, which is
        ''' different from Date's default value.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property GueltigAb As Nullable(Of Date)
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property AltBuchenAuf As Nullable(Of Short)
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property AltBuchenVariante As Nullable(Of Short)
        ''' <summary>
        ''' The four UVa fields are Strings, so their contents are not checked by type.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property UVaUStUmsatz As String
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property UVaUStSteuer As String
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property UVaVStUmsatz As String
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property UVaVStSteuer As String
        ''' <summary>
        ''' Lieferschwelle, ZM and Moss are not nullable. An unset value reads as False or 0 and
        ''' cannot be told apart from a stored False or 0.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Lieferschwelle As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property ZM As Short
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Sonderfunktion As Nullable(Of Short)
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Sortierung As Nullable(Of Short)

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Moss As Short

#End Region 'Properties

    End Interface
End Namespace
