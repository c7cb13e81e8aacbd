' Mahnwesen setting stored as Short, with Nein (0) as the default value.
Namespace Sys.Entities
Public Enum Mahnwesen As Short
    Nein = 0
    Teilnahme = 1
    TeilnahmeMitRueckfrage = 2
End Enum
End Namespace
