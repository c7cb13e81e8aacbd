' Defines two Short-backed enums, SammelkontoTyp in Rewe and FestkontoTyp in Rewe.Entities.
' SammelkontoTyp takes its values from FestkontoTyp, so a cast keeps the matching member; for
' example, FestkontoTyp.SammelkontoDebitor (11) casts to SammelkontoTyp.Debitor.
Namespace Rewe

    Public Enum SammelkontoTyp As Short
        Debitor = Entities.FestkontoTyp.SammelkontoDebitor
        Kreditor = Entities.FestkontoTyp.SammelkontoKreditor
        ''' <summary>
        ''' The literals 1300 and 1301 equal FestkontoTyp.SammelkontoHauptAnbu and
        ''' SammelkontoNebenAnbu but are not linked to them, so both sides must be kept equal by
        ''' hand.
        ''' </summary>
        AnlagenHauptAnbu = 1300
        AnlagenNebenAnbu = 1301
        Kostenstelle = Entities.FestkontoTyp.Sammelkostenstelle
        Kostentraeger = Entities.FestkontoTyp.Sammelkostentraeger
    End Enum

End Namespace

Namespace Rewe.Entities

    Public Enum FestkontoTyp As Short
        ''' <summary>
        ''' Values are explicit and out of declaration order, so the stored numbers, not positions,
        ''' identify the members.
        ''' </summary>
        UStAnzahlungen = 3
        UStErloese = 9
        UStSkonto = 2
        UStFaellig = 1
        UStNichtFaellig = 7
        VStAnzahlung = 6
        VStEinkauf = 10
        VStSkonto = 5
        VStFaellig = 4
        SammelkontoDebitor = 11
        SammelkontoKreditor = 12
        Sammelkostenstelle = 31
        Sammelkostentraeger = 32
        SammelkontoHauptAnbu = 1300
        SammelkontoNebenAnbu = 1301
        ERLOES = 20
        VERBINDLICHKEITEN = 21
    End Enum

End Namespace
