Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Namespace Telrirel
''' <summary>
''' Most operations come in two overloads that take the document type either as its code string or
''' as an IBelegart.
''' </summary>
Public Interface IBelegEkService
    ''' <summary>
    ''' Liefert neuen Beleg mit GGB = 1 und GGG = 0 zurück. 
    ''' Kopfdaten (Lieferdatum, WKz, Geschäftsbuchungskreis, Zahlungskonditionen) wird ggf. aus Kundenstammdaten oder 
    ''' entsprechenden Einstellungen gefüllt.
    ''' </summary>
    Function GetNewBeleg(belegkennzeichen As String, belegdatum As Date, kto As String) As IBelegEK

    ''' <summary>
    ''' Liefert neuen Beleg mit GGB = 1 und GGG = 0 zurück. 
    ''' Kopfdaten (Lieferdatum, WKz, Geschäftsbuchungskreis, Zahlungskonditionen) wird ggf. aus Kundenstammdaten oder 
    ''' entsprechenden Einstellungen gefüllt.
    ''' </summary>
    Function GetNewBeleg(belegart As IBelegart, belegdatum As Date, kto As String) As IBelegEK


    ''' <summary>
    ''' The source can be given by id or as a loaded document. mitPositionen defaults to True, so
    ''' line items are included unless False is passed.
    ''' </summary>
    Function GetNewTransformedBeleg(quellbelegId As Integer, zielbelegkennzeichen As String, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegEK
    Function GetNewTransformedBeleg(quellbelegId As Integer, zielbelegart As IBelegart, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegEK

    Function GetNewTransformedBeleg(quellbeleg As IBelegEK, zielbelegkennzeichen As String, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegEK
    Function GetNewTransformedBeleg(quellbeleg As IBelegEK, zielbelegart As IBelegart, belegdatum As Date, Optional mitPositionen As Boolean = True) As IBelegEK


    ''' <summary>
    ''' Liefert den Beleg
    ''' </summary>
    Function GetBeleg(belID As Integer) As IBelegEK

    ''' <summary>
    ''' Save and Delete accept only IBelegEK, so a sales document cannot be passed here even though
    ''' both share IBelegShared.
    ''' </summary>
    Sub Save(beleg As IBelegEK)
    Sub Delete(beleg As IBelegEK)

    ''' <summary>
    ''' The result is a read-only dictionary, so definitions cannot be added through it.
    ''' </summary>
    Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, TORVITEC.Shared.Data.IUserFieldDefinition)

    ''' <summary>
    ''' Only the purchase values and the shared values 0 to 2 exist in BelegartenEkFilter.
    ''' </summary>
    Function GetBelegarten(filter As BelegartenEkFilter) As IEnumerable(Of IBelegart)
End Interface
End Namespace
