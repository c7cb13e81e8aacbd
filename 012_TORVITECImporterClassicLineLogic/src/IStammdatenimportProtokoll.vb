''' <summary>
''' One record of the master-data import as its log shows it.
''' </summary>
Public Interface IStammdatenimportProtokoll
    ''' <summary>
    ''' The record's line in the file.
    ''' </summary>
    ReadOnly Property Index As Integer
    ''' <summary>
    ''' 1 debtor, 2 creditor, 4 cost centre, 5 cost unit (0 when the file's value is no number).
    ''' </summary>
    ReadOnly Property Satzart As Short
    ReadOnly Property Kontonummer As String
    ReadOnly Property Bezeichnung As String
    ''' <summary>
    ''' 0 error, 1 ignored, 2 updated, 3 imported.
    ''' </summary>
    ReadOnly Property Status As Short
    ReadOnly Property Message As String
    ''' <summary>
    ''' The number of the record in the company database; empty when none was saved or found.
    ''' </summary>
    ReadOnly Property ImportedID As String
    ReadOnly Property Command As ExecuteCommand
End Interface

Friend Class StammdatenimportProtokoll
    Implements IStammdatenimportProtokoll, IImportProtokollEintrag

    Public Property Index As Integer Implements IStammdatenimportProtokoll.Index
    Public Property Satzart As Short Implements IStammdatenimportProtokoll.Satzart
    Public Property Kontonummer As String Implements IStammdatenimportProtokoll.Kontonummer, IImportProtokollEintrag.Kontonummer
    Public Property Bezeichnung As String Implements IStammdatenimportProtokoll.Bezeichnung
    Public Property Status As Short Implements IStammdatenimportProtokoll.Status, IImportProtokollEintrag.Status
    Public Property Message As String Implements IStammdatenimportProtokoll.Message, IImportProtokollEintrag.Message
    Public Property ImportedID As String Implements IStammdatenimportProtokoll.ImportedID, IImportProtokollEintrag.ImportedID
    Public Property Command As ExecuteCommand Implements IStammdatenimportProtokoll.Command
End Class
