' Zahlungsavis setting stored as Short, with AbhaengigVonOPAnzahl (0) as the default value.
Namespace Sys.Entities
Public Enum Zahlungsavis As Short
    AbhaengigVonOPAnzahl = 0
    Ja = 1
    Nein = 2
End Enum
End Namespace
