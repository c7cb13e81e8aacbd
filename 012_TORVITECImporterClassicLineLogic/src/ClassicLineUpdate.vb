''' <summary>
''' The format's tables: the embedded scripts *.sql of this assembly, the same for every company.
''' </summary>
Public Class ClassicLineUpdate
    Inherits BaseEmbeddedDBUpdate

    Public Sub New()
        MyBase.New(GetType(ClassicLineUpdate).Assembly)
    End Sub

    Public Overrides ReadOnly Property ModulName As String
        Get
            Return "ClassicLine"
        End Get
    End Property

    Protected Overrides Function CreateNewEmbeddedUpdateScript(ByVal scriptName As String, ByRef assembly As Reflection.Assembly, ByVal mandant As Short) As BaseEmbeddedDBUpdateScript
        Return New ClassicLineUpdateScript(scriptName, assembly, mandant)
    End Function

    Private Class ClassicLineUpdateScript
        Inherits BaseEmbeddedDBUpdateScript

        Public Sub New(ByVal scriptName As String, ByRef assembly As Reflection.Assembly, ByVal mandant As Short)
            MyBase.New(scriptName, assembly, mandant)
        End Sub
    End Class
End Class
