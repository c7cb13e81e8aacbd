' Header shared by purchase and sale documents: identity, addresses, dates, pricing parameters,
' totals, discounts, texts, payment terms and positions. Identity fields, account, currency code
' and all totals are read-only. Callers therefore change a document through its writable header
' fields and the objects it returns.
Imports TORVITEC.Shared.Data

Namespace Telrirel.Entities
Public Interface IBelegShared
    Inherits IEntityWithErrorCollection

    ReadOnly Property BelegId As Integer
    ReadOnly Property MandantId As Short

    ReadOnly Property Belegart As IBelegart
    ReadOnly Property Belegjahr As Short
    ReadOnly Property Belegnummer As Integer
    ReadOnly Property BelegnummerFormatiert As String
    Property BelegMatchcode As String

    ReadOnly Property Periode As Integer
    ReadOnly Property VorId As Integer
    ReadOnly Property Vorgangsnummer As String

    ReadOnly Property Kto As String
    ReadOnly Property KtoMatchcode As String

    ''' <summary>
    ''' Three address blocks, each an IBelegAdresse whose lines are edited in place.
    ''' </summary>
    ReadOnly Property A0Adresse As IBelegAdresse
    ReadOnly Property A1Adresse As IBelegAdresse
    ReadOnly Property A2Adresse As IBelegAdresse

    Property Bearbeiter As String
    Property Belegdatum() As Date
    Property Liefertermin() As Date
    ReadOnly Property Lieferwoche() As Integer
    Property IhrZeichen() As String
    Property IhreBelegnummer() As String
    Property Versandart() As String
    Property Sprache() As String
    ''' <summary>GLB</summary>
    Property Buchungskreis() As Short
    Property Memo() As String

    'Preisbildungsparameter
    Property Besteuerungsart As Short
    Property Preiskennzeichen As Preiskennzeichen
    Property EUUstIdNr As String
    Property EULand As String

    ReadOnly Property WKz() As String
    ''' <summary>
    ''' The exchange rate is a Double, while all amounts below are Decimal.
    ''' </summary>
    Property WKzKurs() As Double


    ReadOnly Property Bruttobetrag() As Decimal
    ReadOnly Property BruttobetragEW() As Decimal

    ReadOnly Property Nettobetrag() As Decimal
    ReadOnly Property NettobetragEW() As Decimal

    ReadOnly Property Steuerbetrag() As Decimal

    ''' <summary>
    ''' The three discount slots are fixed references; rate, amount and text are set on the returned
    ''' IBelegRabatt.
    ''' </summary>
    ReadOnly Property Rabatt1() As IBelegRabatt
    ReadOnly Property Rabatt2() As IBelegRabatt
    ReadOnly Property Rabatt3() As IBelegRabatt

    ReadOnly Property Kopftext As ITextFormatiert
    ReadOnly Property Fusstext As ITextFormatiert

    Property Kostenstelle() As String
    Property Kostentraeger() As String

    ''' <summary>
    ''' Payment terms are exposed as a plain enumeration, so entries cannot be added or removed
    ''' through this property.
    ''' </summary>
    ReadOnly Property ZKD As IEnumerable(Of IBelegZKD)

    ReadOnly Property Positionen As IPositionenShared

End Interface
End Namespace
