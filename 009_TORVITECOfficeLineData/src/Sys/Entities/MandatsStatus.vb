' Mandate states stored as Short, where the active states 2 and 4 are split by widerrufen (3), so
' both must be tested.
Namespace Sys.Entities

Public Enum MandatsStatus As Short
    ''' <summary>inaktiv</summary>
    inaktiv = 0
    ''' <summary>versendet</summary>
    versendet = 1
    ''' <summary>aktivStandard</summary>
    aktivStandard = 2
    ''' <summary>widerrufen</summary>
    widerrufen = 3
    ''' <summary>aktivZusatzmandat</summary>
    aktivZusatzmandat = 4
End Enum

End Namespace
