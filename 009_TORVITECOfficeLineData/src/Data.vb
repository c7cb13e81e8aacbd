Imports System.Reflection
Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
''' <summary>
''' Delegate types let a caller hand in lookups for SQL field names, new ids and maximum lengths
''' without depending on a concrete service class.
''' </summary>
Public Module Delegators
    Public Delegate Function GetSqlFieldName(propertyName As String) As String
    Public Delegate Function GetNewId(initial As String) As String
    ''' <summary>
    ''' The result is nullable, so callers must handle Nothing as well as a length.
    ''' </summary>
    Public Delegate Function GetMaxLength(propertyName As String) As Integer?
End Module

''' <summary>
''' The values are stored as Short. Account and ledger masks use the 100 range, and Vertreter and
''' Artikel use the 400 range.
''' </summary>
Public Enum MaskType As Short
    Debitor = 101
    Kreditor = 102
    Sachkonto = 103
    Kostenstelle = 104
    Kostentraeger = 105
    Vertreter = 400
    Artikel = 401
End Enum

''' <summary>
''' Format returns the text and reports success through the ByRef isValid argument, so check isValid
''' even when a string comes back.
''' </summary>
Public Interface IMask
    ReadOnly Property Typ As MaskType
    ReadOnly Property Mask As String

    ''' <summary>
    ''' Liefert gültige Presets zurück.
    ''' </summary>
    ReadOnly Property ValidPresets As IEnumerable(Of String)

    ReadOnly Property PresetNewEntity As String

    ReadOnly Property Lenght As Short

    ''' <summary>
    ''' Gibt einen formatierten String aus
    ''' </summary>
    ''' <param name="expression">Zu formatierender String</param>
    ''' <param name="isPartial"> Gibt an ob Kontext bereits auf neues Segment weitergesprungen ist. Für partielle Prüfung.</param>
    ''' <param name="isValid">Gibt an ob Formatierung erfolgreich durchgeführt wurde.</param>
    Function Format(expression As String, isPartial As Boolean, ByRef isValid As Boolean) As String
End Interface
