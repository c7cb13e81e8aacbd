''' <summary>
''' Stellt Werte für Comboboxen zur Verfügung.
''' </summary>
Public Interface IComboBoxFactory

    ''' <summary>
    ''' Gibt die Werte der gewünschten Kategorie zurück.
    ''' </summary>
    ''' <param name="cboType">Die Kategorie</param>
    ''' <param name="includeEmptyItem">Bestimmt, ob ein leerer Wert hinzugefügt werden soll.</param>
    Function GetComboBoxValues(ByVal cboType As ComboBoxValueType, ByVal includeEmptyItem As Boolean) As IEnumerable(Of IComboBoxValue)
End Interface
