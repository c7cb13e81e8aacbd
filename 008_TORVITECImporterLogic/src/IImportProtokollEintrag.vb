''' <summary>
''' The outcome of a record of a master-data import as the formats' logs keep it
''' (WizardBase.ImportRecords sets it).
''' </summary>
Public Interface IImportProtokollEintrag
    Property Kontonummer As String
    ''' <summary>
    ''' 0 error, 1 ignored, 2 updated, 3 imported.
    ''' </summary>
    Property Status As Short
    Property Message As String
    ''' <summary>
    ''' The number of the record in the company database; empty when none was saved or found.
    ''' </summary>
    Property ImportedID As String
End Interface
