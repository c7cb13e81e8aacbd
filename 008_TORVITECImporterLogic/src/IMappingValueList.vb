''' <summary>
''' Maps external values from an import file to target values, and all lookups go by ExternalValue.
''' Call Contains first when a value may be absent, before GetMappedValue or GetMappedItem.
''' </summary>
Public Interface IMappingValueList
    Inherits IEnumerable(Of IMappingValue)

    ''' <summary>
    ''' Prüft, ob bereits eine Kontenart mit einem bestimmten Kontenartwert existiert.
    ''' </summary>
    ''' <param name="externalValue">Der gewünschte Kontenartwert</param>
    ''' <returns>True, wenn eine Kontenart mit dem Wert gefunden wurde. </returns>
    Function Contains(ByVal externalValue As String) As Boolean

    ''' <summary>
    ''' Konvertiert einen externalen Kontenartwert in den zugehörigen telrirel-Kontenartwert.
    ''' </summary>
    ''' <param name="externalValue">Der zu konvertierende externale Kontenartwert</param>
    ''' <returns>Der zugehörige telrirel-Kontenartwert</returns>
    Function GetMappedValue(ByVal externalValue As String) As String

    ''' <summary>
    ''' Konvertiert einen externalen Kontenartwert in die zugehörige Kontenart.
    ''' </summary>
    ''' <param name="externalValue">Der zu konvertiernede externale Kontenartwert</param>
    ''' <returns>Die zugehörige telrirel-Kontenart</returns>
    Function GetMappedItem(ByVal externalValue As String) As IMappingValue


    ''' <summary>
    ''' Returns a fresh item for the caller to fill with ExternalValue and TargetValue.
    ''' </summary>
    Function GetNewItem() As IMappingValue

End Interface
