''' <summary>
''' A format's update module: the embedded scripts *.sql of the format's assembly, the same for every
''' company.
''' </summary>
Public Class FormatUpdate
    Inherits Core.Updater.[Shared].BaseEmbeddedDBUpdate

    ''' <summary>
    ''' The name the base updater asks for through ModulName, given by the format that creates this
    ''' update.
    ''' </summary>
    Private ReadOnly _modulName As String

    Public Sub New(ByVal modulName As String, ByVal assembly As Reflection.Assembly)
        ' The base class receives the format's assembly, whose embedded scripts it runs.
        MyBase.New(assembly)
        _modulName = modulName
    End Sub

    Public Overrides ReadOnly Property ModulName As String
        Get
            Return _modulName
        End Get
    End Property

    ''' <summary>
    ''' This is the factory hook of the base class: each script found in the assembly becomes a
    ''' FormatUpdateScript for the given company.
    ''' </summary>
    Protected Overrides Function CreateNewEmbeddedUpdateScript(ByVal scriptName As String, ByRef assembly As Reflection.Assembly, ByVal mandant As Short) As Core.Updater.[Shared].BaseEmbeddedDBUpdateScript
        Return New FormatUpdateScript(scriptName, assembly, mandant)
    End Function

    Private Class FormatUpdateScript
        Inherits Core.Updater.[Shared].BaseEmbeddedDBUpdateScript

        Public Sub New(ByVal scriptName As String, ByRef assembly As Reflection.Assembly, ByVal mandant As Short)
            ' Passes everything on unchanged, so a format script behaves exactly like the base
            ' embedded script.
            MyBase.New(scriptName, assembly, mandant)
        End Sub
    End Class
End Class
