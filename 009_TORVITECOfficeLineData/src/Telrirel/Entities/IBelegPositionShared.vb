Namespace Telrirel.Entities

''' <summary>
''' Undefiniert is -99, so a BelPosTyp left at its default of 0 reads as Titel, not Undefiniert.
''' </summary>
Public Enum BelPosTyp
    Undefiniert = -99
    Titel = 0
    Artikel = 1
    Zwischensumme = 2
    Texte = 3
    Alternativ = 4
    AnzahlungFuerLeistung = 5
    AnzahlungOhneLeistung = 6
End Enum

Public Interface IBelegPositionShared
    ReadOnly Property BelPosId() As Integer

    ReadOnly Property PositionTyp() As BelPosTyp

End Interface

End Namespace
