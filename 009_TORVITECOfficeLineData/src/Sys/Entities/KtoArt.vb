' Account kinds stored as Short, with no member equal to 0, the default value.
Namespace Sys.Entities
Public Enum KtoArt As Short
    Kunde = 1
    Lieferant = 2
End Enum
End Namespace
