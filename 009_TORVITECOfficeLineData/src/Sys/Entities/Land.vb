' Country codes stored as Short, whose values 1 and 4 are not consecutive.
Namespace Sys.Entities
Public Enum Land As Short
    DE = 1
    AT = 4
End Enum
End Namespace
