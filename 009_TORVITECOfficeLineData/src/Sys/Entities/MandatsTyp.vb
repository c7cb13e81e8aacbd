' Mandate types stored as Short, with no member equal to 0, the default.
Namespace Sys.Entities
Public Enum MandatsTyp As Short
    Einmalmandat = 1
    Dauermandat = 2
End Enum
End Namespace
