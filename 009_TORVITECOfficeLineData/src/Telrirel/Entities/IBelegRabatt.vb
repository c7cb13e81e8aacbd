Namespace Telrirel.Entities
''' <summary>
''' Each document carries three of these, Rabatt1 to Rabatt3.
''' </summary>
Public Interface IBelegRabatt

    ''' <summary>
    ''' Basis für diese Rabattberechnung
    ''' </summary>
    ReadOnly Property Rabattbasis() As Decimal
    Property Rabattsatz() As Decimal
    Property Rabattbetrag() As Decimal
    Property Text() As String

End Interface
End Namespace
