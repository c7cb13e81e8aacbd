' Price flag stored as Short, with Brutto at -1 and Netto at the default of 0.
Namespace Sys.Entities
Public Enum Preiskennzeichen As Short
    Netto = 0
    Brutto = -1
End Enum
End Namespace
