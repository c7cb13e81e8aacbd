''' <summary>
''' One record of the Datev master-data import as its log shows it.
''' </summary>
Public Interface IStammdatenimportProtokoll
    ''' <summary>
    ''' The record's line in the file.
    ''' </summary>
    ReadOnly Property Index As Integer
    ''' <summary>
    ''' The file's account number; the company's once the record is saved or found.
    ''' </summary>
    ReadOnly Property Kontonummer As String
    ReadOnly Property Bezeichnung As String
    ''' <summary>
    ''' 0 error, 1 ignored, 2 updated, 3 imported.
    ''' </summary>
    ReadOnly Property Status As Short
    ReadOnly Property Message As String
    ReadOnly Property ImportedID As String
    ''' <summary>
    ''' OpenDebitor or OpenKreditor.
    ''' </summary>
    ReadOnly Property Command As ExecuteCommand
End Interface

Friend Class StammdatenimportProtokoll
    Implements IStammdatenimportProtokoll, IImportProtokollEintrag

    Public Property Index As Integer Implements IStammdatenimportProtokoll.Index
    Public Property Kontonummer As String Implements IStammdatenimportProtokoll.Kontonummer, IImportProtokollEintrag.Kontonummer
    Public Property Bezeichnung As String Implements IStammdatenimportProtokoll.Bezeichnung
    Public Property Status As Short Implements IStammdatenimportProtokoll.Status, IImportProtokollEintrag.Status
    Public Property Message As String Implements IStammdatenimportProtokoll.Message, IImportProtokollEintrag.Message
    Public Property ImportedID As String Implements IStammdatenimportProtokoll.ImportedID, IImportProtokollEintrag.ImportedID
    Public Property Command As ExecuteCommand Implements IStammdatenimportProtokoll.Command
End Class
