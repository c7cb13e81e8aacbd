' Declares an IEntity with two settable string references and two settable Decimal amounts.
Imports TORVITEC.Shared.Data

Namespace Rewe.Entities
    Public Interface IKostenbuchung
        Inherits IEntity

#Region "Properties"
        Property Kostenstelle As String
        Property Kostentraeger As String
        Property Buchungsbetrag As Decimal
        Property BuchungsbetragEW As Decimal
#End Region 'Properties

    End Interface
End Namespace
