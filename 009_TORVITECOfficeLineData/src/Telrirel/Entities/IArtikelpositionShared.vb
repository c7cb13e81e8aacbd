' Fields common to purchase and sale item positions, on top of the position id and type from
' IBelegPositionShared.
Imports TORVITEC.Shared.Data
Namespace Telrirel.Entities
Public Interface IArtikelpositionShared
    Inherits IBelegPositionShared


    Property Positionsnummer() As String

    ''' <summary>
    ''' Item number and variant id are read-only; IPositionenEK.AddArtikelposition takes exactly
    ''' these two values.
    ''' </summary>
    ReadOnly Property Artikelnummer() As String
    ReadOnly Property AuspraegungId As Integer

    ReadOnly Property Artikelgruppe() As String
    ReadOnly Property Vaterartikelgruppe() As String
    ReadOnly Property Hauptartikelgruppe() As String

    Property Bezeichnung1() As String
    Property Bezeichnung2() As String


    ''' <summary>Lieferwoche, berechnet aus Liefertermin.</summary>
    Property Lieferwoche() As Integer
    Property Liefertermin() As Date
    Property Kostenstelle() As String
    Property Kostentraeger() As String

    ''' <summary>
    ''' Price and discount rate are writable, while the discount amount, total and price decimals
    ''' are read-only values supplied by the implementation.
    ''' </summary>
    Property Einzelpreis() As Decimal
    ReadOnly Property EinzelpreisNks() As Short
    Property Rabattsatz() As Decimal
    ReadOnly Property Rabattbetrag() As Decimal
    ReadOnly Property Gesamtpreis() As Decimal

    ''' <summary>Dient als Basis zur Länderübergreifenden Internen Kostenaufstellung.</summary>
    ReadOnly Property GesamtpreisIntern() As Decimal
    ReadOnly Property GesamtpreisInternBrutto() As Decimal
    ReadOnly Property GesamtpreisInternEW() As Decimal

    ''' <summary>Stückzahl/Menge</summary>
    Property Menge() As Decimal
    ''' <summary>
    ''' Quantity is writable but its unit is read-only, so the unit cannot be changed through the
    ''' position.
    ''' </summary>
    ReadOnly Property Mengeneinheit() As String


    ReadOnly Property Dimensionstext As ITextFormatiert
    ReadOnly Property Langtext As ITextFormatiert

End Interface
End Namespace
