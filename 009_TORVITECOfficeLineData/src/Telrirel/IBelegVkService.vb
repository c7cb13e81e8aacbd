Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Namespace Telrirel
''' <summary>
''' This is the sales document service. One GetNewBeleg overload takes kto as String and another
''' takes interessentAdresseId as Integer. An Integer argument binds to the Integer overload, so
''' pass account numbers as strings. mitPositionen on the transform overloads defaults to True.
''' </summary>
Public Interface IBelegVkService
    ''' <summary>
    ''' Liefert neuen Beleg mit GGB = 1 und GGG = 0 zurück. 
    ''' Kopfdaten (Lieferdatum, WKz, Geschäftsbuchungskreis, Zahlungskonditionen) wird ggf. aus Kundenstammdaten oder 
    ''' entsprechenden Einstellungen gefüllt.
    ''' </summary>
    Function GetNewBeleg(belegkennzeichen As String, belegdatum As Date, kto As String) As IBelegVK
    ''' <summary>
    ''' Liefert neuen Beleg mit GGB = 1 und GGG = 0 zurück. 
    ''' Kopfdaten (Lieferdatum, WKz, Geschäftsbuchungskreis, Zahlungskonditionen) wird ggf. aus Kundenstammdaten oder 
    ''' entsprechenden Einstellungen gefüllt.
    ''' </summary>
    Function GetNewBeleg(belegart As IBelegart, belegdatum As Date, kto As String) As IBelegVK

    ''' <summary>
    ''' Liefert neuen Beleg mit GGB = 1 und GGG = 0 zurück. 
    ''' Kopfdaten (Lieferdatum, WKz, Geschäftsbuchungskreis, Zahlungskonditionen) werden aus Interessentenstammdaten gefüllt.
    ''' </summary>
    Function GetNewBeleg(belegkennzeichen As String, belegdatum As Date, interessentAdresseId As Integer) As IBelegVK

    ''' <summary>
    ''' Liefert neuen Beleg mit GGB = 1 und GGG = 0 zurück. 
    ''' Kopfdaten (Lieferdatum, WKz, Geschäftsbuchungskreis, Zahlungskonditionen) werden aus Interessentenstammdaten gefüllt.
    ''' </summary>
    Function GetNewBeleg(belegart As IBelegart, belegdatum As Date, interessentAdresseId As Integer) As IBelegVK

    ''' <summary>
    ''' Liefert transformierten Beleg zurück. Transformationen finden nur zwischen den gleichen Belegarten statt! Transformationsregeln werden berücksichtigt, Terminverfolgung und Leistungsfortschritt wird berücksichtigt.
    ''' </summary>
    ''' <param name="mitPositionen">Gibt an ob Positionen transformiert werden.</param>
    Function GetNewTransformedBeleg(quellbelegId As Integer, zielbelegkennzeichen As String, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegVK
    ''' <summary>
    ''' Liefert transformierten Beleg zurück. Transformationen finden nur zwischen den gleichen Belegarten statt! Transformationsregeln werden berücksichtigt, Terminverfolgung und Leistungsfortschritt wird berücksichtigt.
    ''' </summary>
    ''' <param name="mitPositionen">Gibt an ob Positionen transformiert werden.</param>
    Function GetNewTransformedBeleg(quellbelegId As Integer, zielbelegart As IBelegart, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegVK

    ''' <summary>
    ''' Liefert transformierten Beleg zurück. Transformationen finden nur zwischen den gleichen Belegarten statt! Transformationsregeln werden berücksichtigt, Terminverfolgung und Leistungsfortschritt wird berücksichtigt.
    ''' </summary>
    ''' <param name="mitPositionen">Gibt an ob Positionen transformiert werden.</param>
    Function GetNewTransformedBeleg(quellbeleg As IBelegVK, zielbelegkennzeichen As String, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegVK
    ''' <summary>
    ''' Liefert transformierten Beleg zurück. Transformationen finden nur zwischen den gleichen Belegarten statt! Transformationsregeln werden berücksichtigt, Terminverfolgung und Leistungsfortschritt wird berücksichtigt.
    ''' </summary>
    ''' <param name="mitPositionen">Gibt an ob Positionen transformiert werden.</param>
    Function GetNewTransformedBeleg(quellbeleg As IBelegVK, zielbelegart As IBelegart, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegVK

    ''' <summary>
    ''' Liefert den Beleg
    ''' </summary>
    Function GetBeleg(belID As Integer) As IBelegVK

    ''' <summary>
    ''' Save and Delete accept only IBelegVK. A purchase document does not fit even though both
    ''' inherit IBelegShared.
    ''' </summary>
    Sub Save(beleg As IBelegVK)
    Sub Delete(beleg As IBelegVK)

    ''' <summary>
    ''' The result is a read-only dictionary, so definitions cannot be added through it.
    ''' </summary>
    Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, TORVITEC.Shared.Data.IUserFieldDefinition)

    ''' <summary>
    ''' BelegartenVkFilter holds only the sales values 10 to 13 plus the shared values 0 to 2.
    ''' </summary>
    Function GetBelegarten(filter As BelegartenVkFilter) As IEnumerable(Of IBelegart)

End Interface
End Namespace
