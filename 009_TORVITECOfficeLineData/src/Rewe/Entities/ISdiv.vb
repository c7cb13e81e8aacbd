' Declares an IEntity whose Sachkonto and Gegenkonto strings are read-only, while its amounts,
' text, tax fields and cost references stay settable.
Imports TORVITEC.Shared.Data

Namespace Rewe.Entities
    Public Interface ISdiv
        Inherits IEntity

#Region "Properties"
        ReadOnly Property Sachkonto As String
        ReadOnly Property Gegenkonto As String
        Property Buchungsbetrag As Decimal
        Property BuchungsbetragEW As Decimal
        Property Buchungstext As String
        Property Steuerbetrag As Decimal
        Property Steuercode As Short
        Property Kostenstelle As String
        Property Kostentraeger As String
#End Region 'Properties

    End Interface
End Namespace
