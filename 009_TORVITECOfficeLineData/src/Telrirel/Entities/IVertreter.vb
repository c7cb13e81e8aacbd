Imports System.ComponentModel
Imports TORVITEC.Shared.Data

Namespace Telrirel.Entities
    ''' <summary>
    ''' IVertreter inherits IDisposable, so holders should release each instance with Dispose, for
    ''' example in a Using block.
    ''' </summary>
    Public Interface IVertreter

        Inherits IEntityWithErrorCollection, IDisposable

#Region "Properties"
        ''' <summary>
        ''' The key VertreternummerId is a read-only String, and MandantId is read-only as well.
        ''' Neither can be reassigned through this interface.
        ''' </summary>
        ReadOnly Property VertreternummerId As String
        ReadOnly Property MandantId As Short

        <Bindable(True, BindingDirection.TwoWay)>
        Property Personalnummer As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Provisionsgruppe As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Kostenstelle As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsProvision As Boolean
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsHandelsvertreter As Boolean
        ''' <summary>
        ''' Steuercode is Nullable(Of Short), unlike the plain Short of IBuchung.Steuercode. Nothing
        ''' means no tax code is assigned.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Steuercode As Nullable(Of Short)
        <Bindable(True, BindingDirection.TwoWay)>
        Property Memo As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Matchcode As String
        ''' <summary>
        ''' Aufnahme is a nullable Date. Nothing means no date is stored.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Aufnahme As Nullable(Of Date)
        <Bindable(True, BindingDirection.TwoWay)>
        Property AdresseId As Integer
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsAktiv As Boolean

        ReadOnly Property UserFields As IUserFieldCollection
#End Region 'Properties

#Region "Functions"
        ''' <summary>
        ''' Validate reports only a Boolean result.
        ''' </summary>
        Function Validate() As Boolean
#End Region 'Functions

    End Interface
End Namespace
