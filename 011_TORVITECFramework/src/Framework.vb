''' <summary>
''' Helpers of the GUI parts: where referenced assemblies are looked for, and enum descriptions.
''' </summary>
Public Module Framework

    Private ReadOnly _paths As New List(Of String)

    ''' <summary>
    ''' Adds a folder in which an assembly that cannot be found otherwise is looked for (its name plus
    ''' .dll); Nothing, empty and missing folders are skipped.
    ''' </summary>
    Public Sub AddAssemblyResolveEvent(ByVal path As String)
        If String.IsNullOrWhiteSpace(path) OrElse Not IO.Directory.Exists(path) Then Return
        SyncLock _paths
            If _paths.Count = 0 Then AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveAssembly
            If Not _paths.Contains(path) Then _paths.Add(path)
        End SyncLock
    End Sub

    Private Function ResolveAssembly(ByVal sender As Object, ByVal args As ResolveEventArgs) As Reflection.Assembly
        Dim fileName = New Reflection.AssemblyName(args.Name).Name & ".dll"
        Dim file = _paths.Select(Function(p) IO.Path.Combine(p, fileName)).FirstOrDefault(AddressOf IO.File.Exists)
        Return If(file Is Nothing, Nothing, Reflection.Assembly.LoadFrom(file))
    End Function

    ''' <summary>
    ''' The text of the member's Description attribute, else the member's name.
    ''' </summary>
    <Extension>
    Public Function GetDescription(ByVal value As [Enum]) As String
        Dim attribute = value.GetType.GetField(value.ToString)?.GetCustomAttributes(GetType(DescriptionAttribute), False).OfType(Of DescriptionAttribute).FirstOrDefault
        Return If(attribute?.Description, value.ToString)
    End Function

End Module
