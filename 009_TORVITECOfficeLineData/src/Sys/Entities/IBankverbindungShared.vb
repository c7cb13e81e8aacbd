' Members shared by the domestic and foreign bank-connection contracts. They cover read-only keys,
' IBAN and BIC, payment and direct-debit flags with their standard markers, account-holder fields
' and the SEPA mandates attached to the connection. Mandates are read through SepaMandatList and
' obtained through the two Add functions.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.ErrorHandling

Namespace Sys.Entities

    Public Interface IBankverbindungShared
        Inherits IEntityWithErrorCollection

        ReadOnly Property Id As Integer

        ReadOnly Property MandantId As Short

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property AdresseId As Integer

        ''' <summary>
        ''' Read-only. Its values Inlandszahlungsverkehr (1) and Auslandszahlungsverkehr (2)
        ''' correspond by name to the Inland and Ausland sub-interfaces.
        ''' </summary>
        ReadOnly Property Attribut As BankverbindungAttribut

        ''' <summary>
        ''' Matchcode can only be read, while MatchcodeIBAN has a setter.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Matchcode As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property MatchcodeIBAN As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property IBAN As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property BicSwift As String

        ''' <summary>
        ''' Four independent Booleans. The interface does not tie the Standard flags to IsZahlung or
        ''' IsLastschrift.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property IsZahlung As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsLastschrift As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsZahlungStandard As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsLastschriftStandard As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        Property Bemerkung As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property KontoinhaberName As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property KontoinhaberStrasse As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property KontoinhaberPLZ As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property KontoinhaberOrt As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property KontoinhaberLand As String

        ''' <summary>
        ''' Exposed as IEnumerable, so callers can iterate but cannot add through this property.
        ''' </summary>
        ReadOnly Property SepaMandatList As IEnumerable(Of ISepaMandat)

        ''' <summary>
        ''' Takes a mandate reference and returns an ISepaMandat. AddNewSepaMandat, in contrast,
        ''' takes no reference.
        ''' </summary>
        Function AddOrGetSepaMandat(mandatsreferenz As String) As ISepaMandat

        Function AddNewSepaMandat() As ISepaMandat

        Function Validate() As Boolean

    End Interface

End Namespace
