' Declares an editable IEntityWithErrorCollection identified by the read-only Id and MandantId.
' Its validity dates, price flags, Wkz, DezimalstellenPreis and Preislistentyp are settable and
' marked two-way Bindable. Unlike ISachkonto and IKstKtr it does not inherit IDisposable.
' UserFields exposes further per-record values, and Validate returns a Boolean for checking edits.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data

Namespace Telrirel.Entities
    Public Interface IPreisliste
        Inherits IEntityWithErrorCollection

        ReadOnly Property Id As Integer
        ReadOnly Property MandantId As Short

        <Bindable(True, BindingDirection.TwoWay)>
        Property Bezeichnung As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsAktion As Boolean
        ''' <summary>
        ''' BasispreislisteId and AktionspreislisteId are plain Integer, not nullable, so the
        ''' contract offers no null to mark an absent link.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property BasispreislisteId As Integer
        <Bindable(True, BindingDirection.TwoWay)>
        Property AktionspreislisteId As Integer
        ''' <summary>
        ''' GueltigVon and GueltigBis are nullable, so either end of the validity range may be left
        ''' open.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property GueltigVon As Nullable(Of DateTime)
        <Bindable(True, BindingDirection.TwoWay)>
        Property GueltigBis As Nullable(Of DateTime)
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsBruttopreis As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsRabattfaehig As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        Property Memo As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Wkz As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property DezimalstellenPreis As DezimalstellenPreisliste
        <Bindable(True, BindingDirection.TwoWay)>
        Property Preislistentyp As Preislistentyp
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsAktiv As Boolean
        ReadOnly Property UserFields As IUserFieldCollection

#Region "Functions"
        Function Validate() As Boolean
#End Region 'Functions

    End Interface
End Namespace
