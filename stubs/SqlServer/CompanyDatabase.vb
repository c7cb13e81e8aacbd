' Stands in for SQL Server: the host's company database, created from the stand-in's schema and sample data.

Public Module CompanyDatabase

    ''' <summary>
    ''' Opens the company database in the file; a file that does not exist yet is created from the
    ''' scripts Company\*.sql (schema and sample data), in the order of their names.
    ''' </summary>
    Public Function Open(file As String) As SqlServerConnection
        Dim isNew As Boolean = Not IO.File.Exists(file)
        Dim connection As New SqlServerConnection("Data Source=" & file)
        connection.Open()
        If isNew Then
            Dim assembly = GetType(CompanyDatabase).Assembly
            For Each name As String In assembly.GetManifestResourceNames().Where(Function(n) n.EndsWith(".sql")).OrderBy(Function(n) n)
                Using reader As New IO.StreamReader(assembly.GetManifestResourceStream(name)), command As DbCommand = connection.CreateCommand()
                    command.CommandText = reader.ReadToEnd()
                    command.ExecuteNonQuery()
                End Using
            Next
        End If
        Return connection
    End Function

End Module
