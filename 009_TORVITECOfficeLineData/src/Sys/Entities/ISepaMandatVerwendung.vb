' Read-only record of one direct debit under a SEPA mandate, with its keys, date, amount and
' reference text.
Namespace Sys.Entities
Public Interface ISepaMandatVerwendung
    ReadOnly Property Id As Integer
    ReadOnly Property MandantId As Short
    ReadOnly Property SepaMandatId As Integer
    
    ReadOnly Property LastschriftDatum As Date
    ReadOnly Property LastschriftBetrag As Decimal
    ReadOnly Property Verwendungszweck As String
End Interface

End Namespace
