' A Short-backed enum whose zero member, Undefined, is what an uninitialised KontoTyp field holds.
Namespace Rewe.Entities

    Public Enum KontoTyp As Short
        Undefined = 0
        Debitor = 1
        Kreditor = 2
        Sachkonto = 3
        Kostenstelle = 4
        Kostentraeger = 5
        Anlage = 6
        SDIV = 7
        TDIV = 8
    End Enum

End Namespace
