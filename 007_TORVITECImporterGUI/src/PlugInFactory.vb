''' <summary>
''' Finds the installed import formats: the IWizard classes in the assemblies beside this one.
''' </summary>
Friend Class PlugInFactory

    ''' <summary>
    ''' A new instance of each format that supports the data type. Assemblies that cannot be loaded
    ''' are skipped and named in message, one line each.
    ''' </summary>
    Friend Shared Function GetImportFormate(ByVal type As IWizard.DataType, ByRef message As String) As List(Of IWizard)
        Dim formats As New List(Of IWizard)
        Dim logicName As String = GetType(IWizard).Assembly.GetName().Name
        Dim folder As String = IO.Path.GetDirectoryName(GetType(PlugInFactory).Assembly.Location)

        For Each file As String In IO.Directory.GetFiles(folder, "*.dll")
            Try
                ' Files that are no .NET assembly, and assemblies that do not reference the logic part, hold no format.
                Try
                    Reflection.AssemblyName.GetAssemblyName(file)
                Catch ex As BadImageFormatException
                    Continue For
                End Try
                Dim assembly As Reflection.Assembly = Reflection.Assembly.LoadFrom(file)
                If Not assembly.GetReferencedAssemblies().Any(Function(reference) reference.Name = logicName) Then Continue For

                For Each candidate As Type In assembly.GetTypes()
                    If candidate.IsClass AndAlso Not candidate.IsAbstract AndAlso candidate.IsPublic AndAlso GetType(IWizard).IsAssignableFrom(candidate) Then
                        Dim wizard As IWizard = CType(Activator.CreateInstance(candidate), IWizard)
                        If wizard.SupportsDataType(type) Then formats.Add(wizard)
                    End If
                Next
            Catch ex As Exception
                message &= String.Format("Das Import-Format in {0} konnte nicht geladen werden: {1}", IO.Path.GetFileName(file), ex.Message) & Environment.NewLine
            End Try
        Next
        Return formats
    End Function

End Class
