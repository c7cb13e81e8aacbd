Namespace Telrirel

''' <summary>Belegarten des Einkaufs</summary>
Public Enum BelegartenEkFilter
    ''' <summary>
    ''' These values match BelegartenFilter in Base, so a value can be cast between the two enums.
    ''' </summary>
    Alle = 0
    Initialbelege = 1
    FibuwirksameBelege = 2
    Preisanfragen = 20
    Bestellungen = 21
    Wareneingaenge = 22
    Rechnungseingaenge = 23 '{"ER", "ERR", "ERG"}
End Enum

''' <summary>Belegarten des Verkaufs</summary>
Public Enum BelegartenVkFilter
    ''' <summary>
    ''' These match the sales values of BelegartenFilter. Values 10 to 13 are sales types, and 20 to
    ''' 23 belong to purchasing.
    ''' </summary>
    Alle = 0
    Initialbelege = 1
    FibuwirksameBelege = 2
    Angebote = 10
    Auftraege = 11
    Lieferscheine = 12
    Rechnungsausgaenge = 13      ' {"RG", "RGR", "RGG"}
End Enum

Namespace Base

''' <summary>Stellt Belegarten für Ein- und Verkauf sowie Sonder dar.</summary>
Public Enum BelegartenFilter As Short

    ''' <summary>
    ''' Alle is 0, so an unset field of this type defaults to all document types.
    ''' </summary>
    Alle = 0

    Initialbelege = 1
    FibuwirksameBelege = 2

    'Verkauf
    Angebote = 10
    Auftraege = 11
    Lieferscheine = 12
    Rechnungsausgaenge = 13      ' {"RG", "RGR", "RGG"}

    'Einkauf
    Preisanfragen = 20
    Bestellungen = 21
    Wareneingaenge = 22
    Rechnungseingaenge = 23 '{"ER", "ERR", "ERG"}
End Enum

End Namespace
End Namespace
