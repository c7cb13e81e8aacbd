' Contract for a SEPA direct-debit mandate tied to a bank connection. It has read-only keys and
' country, a settable signing date, mandate type, status and debit type, and a memo. It also gives
' read-only access to its version and usage entries. IBankverbindungShared hands out objects of
' this type through SepaMandatList and its two Add functions.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports TORVITEC.Shared.Data

Namespace Sys.Entities

    Public Interface ISepaMandat
        Inherits IEntity

        ReadOnly Property Id As Integer

        ReadOnly Property MandantId As Short

        ReadOnly Property BankverbindungId As Integer

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property Land As Land

        ''' <summary>
        ''' Both dates are nullable. Only SignierungsDatum can be set; LetzteAusfuehrungAm can only
        ''' be read.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property SignierungsDatum As Date?

        <Bindable(True, BindingDirection.TwoWay)>
        ReadOnly Property LetzteAusfuehrungAm As Date?

        <Bindable(True, BindingDirection.TwoWay)>
        Property MandatsTyp As MandatsTyp

        <Bindable(True, BindingDirection.TwoWay)>
        Property AktivierungsStatus As MandatsStatus

        <Bindable(True, BindingDirection.TwoWay)>
        Property LastschriftTyp As LastschriftTyp

        <Bindable(True, BindingDirection.TwoWay)>
        Property Memo As String

        ReadOnly Property MandatVersion As ISepaMandatVersion

        ''' <summary>
        ''' Exposed as IEnumerable, so entries can be enumerated but not added here.
        ''' </summary>
        ReadOnly Property VerwendungList As IEnumerable(Of ISepaMandatVerwendung)

    End Interface

End Namespace
