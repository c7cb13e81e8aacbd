' Declares a position with a settable number, label and Rabattsatz, plus a read-only Zwischensumme
' and Rabattbetrag supplied by the implementer.
Namespace Telrirel.Entities
    Public Interface IZwischensummenposition

        Inherits IBelegPositionShared

#Region "Properties"
        Property Positionsnummer As String
        Property Bezeichnung As String
        ReadOnly Property Zwischensumme As Decimal
        Property Rabattsatz As Decimal
        ReadOnly Property Rabattbetrag As Decimal
#End Region 'Properties

    End Interface
End Namespace
