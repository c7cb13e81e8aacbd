' Direct-debit types stored as Short, with Basislastschrift at 0 as the default.
Namespace Sys.Entities
Public Enum LastschriftTyp As Short
    Basislastschrift = 0
    Firmenlastschrift = 1
    AusWandlung = 2
End Enum
End Namespace
