' Purchase item position: adds a goods-receipt code and account, project, order number and
' reference texts to the shared position.
Namespace Telrirel.Entities
Public Interface IArtikelpositionEK
    Inherits IArtikelpositionShared

    Property Wareneingangscode() As Short
    Property Wareneingangskonto() As String

    Property Projektnummer() As String

    Property Bestellnummer() As String
    Property Referenzbezeichnung1() As String
    Property Referenzbezeichnung2() As String

End Interface
End Namespace
