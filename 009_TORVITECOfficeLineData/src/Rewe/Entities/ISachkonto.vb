' Declares an editable IEntityWithErrorCollection that is also IDisposable and is identified by
' the read-only MandantId and SaKtoId pair. Every other data property is settable and carries a
' two-way Bindable attribute, so forms can bind to it directly. UserFields exposes further
' per-record values read-only, and Validate returns a Boolean so callers can check edits. It
' follows the same disposal, binding, UserFields and Validate pattern as IKstKtr.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data

Namespace Rewe.Entities
    Public Interface ISachkonto

        Inherits IEntityWithErrorCollection, IDisposable

#Region "Properties"
        ReadOnly Property MandantId As Short
        ReadOnly Property SaKtoId As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Bezeichnung As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Kontenart As Kontenarten
        <Bindable(True, BindingDirection.TwoWay)>
        Property Steuerklasse As Steuerklasse
        ''' <summary>
        ''' Nullable Short: an account may carry no Steuercode, unlike IFestkonto, where Steuercode
        ''' is a plain Short.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Steuercode As Nullable(Of Short)
        <Bindable(True, BindingDirection.TwoWay)>
        Property WKz As String
        ''' <summary>
        ''' Nullable Integer, as in IKstKtr, so an empty value stays distinct from zero.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property BebuchbarBis As Nullable(Of Integer)
        <Bindable(True, BindingDirection.TwoWay)>
        Property TeilnahmeKostenrechnung As Teilnahme
        <Bindable(True, BindingDirection.TwoWay)>
        Property TeilnahmeKostenplanung As Teilnahme
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsBudgetplanung As Boolean
        ''' <summary>
        ''' Kostenstelle and Kostentraeger are plain strings, not IKstKtr objects, so the type
        ''' enforces no link between them.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Kostenstelle As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Kostentraeger As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Reagibilitaetsgrad As Short
        <Bindable(True, BindingDirection.TwoWay)>
        Property Verdichtungskostenart As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsKonsolidierung As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        Property Memo As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsAkz As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        Property DatevKto As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsDatevAutomatik As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        Property UVaKennziffer As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsFavorit As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsAktiv As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        Property GruppeId As String

        ReadOnly Property UserFields As IUserFieldCollection
#End Region 'Properties

#Region "Functions"
        Function Validate() As Boolean
#End Region 'Functions

    End Interface
End Namespace
