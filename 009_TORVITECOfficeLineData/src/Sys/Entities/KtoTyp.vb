' Account types stored as Short, with Standard at 0 as the default value.
Namespace Sys.Entities
Public Enum KtoTyp As Short
    Standard = 0
    Einmalkto = 1
    VorlageInteressent = 2
End Enum
End Namespace
