' Tax and cost-accounting enumerations. Every member has an explicit value, so stored and compared
' numbers do not depend on the declaration order.
Namespace Rewe.Entities

    Public Enum KstPreset As Int16
        Kostenstelle = 0
        Kostentraeger = 1
    End Enum

    ''' <summary>
    ''' Steuerart
    ''' </summary>
    Public Enum Steuerart As Short
        KeineSteuer = 0
        UstSoll = 1
        UstHaben = 2
        VstSoll = 3
        VstHaben = 4
    End Enum

    ''' <summary>
    ''' Uses the same numbers 0 to 4 as Steuerart. A Steuerart cast to this type keeps its meaning,
    ''' so VstSoll (3) becomes VStSoll (3). Values 5 to 7 exist only here.
    ''' </summary>
    Public Enum Steuerauswahl As Integer
        KeineSteuer = 0
        UStSoll = 1
        UStHaben = 2
        VStSoll = 3
        VStHaben = 4
        xStSoll = 5
        xStHaben = 6
        Alle = 7
    End Enum

    Public Enum Steuerklasse As Short
        Normalsatz = 1
        ErmaessigterSatz = 2
        ''' <summary>
        ''' An unset Steuerklasse has value 0, which is Steuerfrei, not Undefined (99).
        ''' </summary>
        Steuerfrei = 0
        Undefined = 99
    End Enum

    Public Enum Teilnahme As Short
        LautKostenklasse = 0
        Nie = 1
        Immer = 2
    End Enum

End Namespace
