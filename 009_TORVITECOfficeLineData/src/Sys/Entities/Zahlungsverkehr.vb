' Zahlungsverkehr setting stored as Short, where Nein is 0 and Teilnahme is 1.
Namespace Sys.Entities
Public Enum Zahlungsverkehr As Short
    Nein = 0
    Teilnahme = 1
End Enum
End Namespace
