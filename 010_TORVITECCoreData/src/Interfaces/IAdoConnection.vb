Namespace Interfaces
''' <summary>
''' Die Datenbankverbindung, die ISageImporter.DBConnection weitergibt. Die Aufrufer wandeln sie
''' in die konkrete Verbindung (MsSql.MsSqlConnection) um und rufen deren Member auf.
''' </summary>
Public Interface IAdoConnection
End Interface
End Namespace
