''' <summary>
''' A fresh company database of the SQL Server stand-in in a temporary file, and the importer on it
''' as the host builds it, for a user of its own whose preferences file goes with it.
''' </summary>
Public Class TestCompany
    Implements IDisposable

    Private ReadOnly _file As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Public ReadOnly Connection As SqlServerConnection = CompanyDatabase.Open(_file)
    Public ReadOnly User As String = "Test" & Guid.NewGuid().ToString("N")
    Public ReadOnly Importer As SageImporter = NewImporter(User)

    Public Function NewImporter(benutzer As String) As SageImporter
        Return New SageImporter(Connection, Connection, 1, 2026, #2026-03-15#, benutzer,
                                New MandantProperties("D", "D", {"D", "A", "F"}, "EUR", "0000-TEST", "9.0"), DevExpressVersion.DX_17_2_6)
    End Function

    ''' <summary>The first value of the query's result.</summary>
    Public Function Scalar(sql As String) As Object
        Using command = Connection.CreateCommand()
            command.CommandText = sql
            Return command.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Importer.Dispose()
        Connection.Dispose()
        IO.File.Delete(_file)
        IO.File.Delete(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TORVITEC", "Importer", User & ".preferences"))
    End Sub

End Class

''' <summary>The settings' mapping lists of the format tests.</summary>
Public Module Mappings

    Public Sub AddMapping(list As IMappingValueList, externalValue As String, targetValue As String)
        Dim item = list.GetNewItem()
        item.ExternalValue = externalValue
        item.TargetValue = targetValue
        CType(list, ICollection(Of IMappingValue)).Add(item)
    End Sub

End Module
