' A Short-backed enum with Brutto as 0, so an unset Preiskennzeichen reads as Brutto.
Namespace Telrirel.Entities
    Public Enum Preiskennzeichen As Short
        Brutto = 0
        Netto = 1
    End Enum
End Namespace
