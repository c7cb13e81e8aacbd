' Short-backed enums for item decimal places, proof obligations, price units and price-list
' decimals.
Namespace Telrirel.Entities
Public Enum ArtikelNKS As Short
    Nks0 = 0
    Nks1 = 1
    Nks2 = 2
    Nks3 = 3
    Nks4 = 4
End Enum

Public Enum ArtikelNachweispflicht As Short
    Keine = 0
    Verkaufsbereich = 1
    LagerfuehrungVerkauf = 2
End Enum

Public Enum ArtikelPreiseinheit As Short
    ''' <summary>
    ''' The stored value is the power of ten plus one: PE_1000 is 4.
    ''' </summary>
    PE_1 = 1
    PE_10 = 2
    PE_100 = 3
    PE_1000 = 4
    PE_10000 = 5
    PE_100000 = 6
End Enum

Public Enum DezimalstellenPreisliste As Short
    WieBeiWaehrung = 255
    Nks0 = 0
    Nks1 = 1
    Nks2 = 2
    Nks3 = 3
End Enum
End Namespace
