' A Short-backed enum whose zero value, Standardpreisliste, is what an unset Preislistentyp holds.
Namespace Telrirel.Entities

    Public Enum Preislistentyp As Short
        Standardpreisliste = 0
        Aktionspreisliste = 1
        WebshopPreisliste = 2
        WebshopListenpreis = 3
        WebshopVergleichspreis = 4
    End Enum

End Namespace
