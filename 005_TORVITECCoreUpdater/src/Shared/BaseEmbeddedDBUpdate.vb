Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace [Shared]

''' <summary>
''' Ein einzelner Skript Updater, hier DArf kein Ablauf vorhanden sein.
''' </summary>
Public MustInherit Class BaseEmbeddedDBUpdate
    Implements Interfaces.IUpdate


    Protected Sub New(ByRef myExecutableAssembly As Reflection.Assembly, Optional ByVal mandantIds As List(Of Short) = Nothing)
        Dim resourceNames As String()
        resourceNames = GetEmbeddededRessources(myExecutableAssembly)

        ' Nothing means tenant-independent, a single tenant 0. An empty list, unlike Nothing,
        ' produces no scripts at all.
        If (mandantIds Is Nothing) Then
            mandantIds = New List(Of Short)
            mandantIds.Add(0)
        End If

        For resourceNameIndex As Integer = 0 To resourceNames.Length - 1
            Dim curResourceName As String = resourceNames(resourceNameIndex)
            For Each mandantId As Short In mandantIds
                ' This override runs before the derived class's field initializers and constructor
                ' body, so it must not rely on that state.
                Dim newScript As BaseEmbeddedDBUpdateScript = CreateNewEmbeddedUpdateScript(curResourceName, myExecutableAssembly, mandantId)
                _scripts.Add(newScript)
                ' A script that reports tenant 0 is created once, and the remaining ids are
                ' skipped. For ids {1, 0, 2}, each resource yields scripts for tenants 1 and 0
                ' only.
                If newScript.MandantId = 0 Then Exit For
            Next
        Next
    End Sub

    ''' <summary>
    ''' Field initializers run before the constructor body, so this list already exists when the
    ''' constructor fills it.
    ''' </summary>
    Protected _scripts As New List(Of Interfaces.IUpdateScript)

#Region "Abstrakt und virtuelle"

    Public MustOverride ReadOnly Property ModulName As String Implements Interfaces.IUpdate.ModulName

    ''' <summary>
    ''' Erstellt beim Initialisieren jeden einzelnen Script.
    ''' </summary>
    ''' <param name="scriptName">Der Name des zu erstellenden Scripts</param>
    ''' <param name="assembly">Die Hauptassembly in welcher in einer ressourcen Eigenschaft, die Scriptdateien gespeichert worden sind.</param>
    ''' <param name="mandant">Die Mandanten-Id, für die das Script erstellt wird.</param>
    ''' <returns>Eine Instanz von dem Skript welches verwendet werden soll.</returns>
    ''' <remarks>
    ''' <example>
    ''' Protected Overrides Function CreateNewEmbeddedUpdateScript(ByVal scriptName As String, ByRef assembly as system.reflection.assembly, short mandant) As BaseEmbeddedDBUpdateScript
    '''     Return New EmbeddedTorvitecDBUpdateSkript(scriptName, Reflection.Assembly.GetExecutingAssembly, mandant)
    ''' End Function
    ''' </example>
    ''' </remarks>
    Protected MustOverride Function CreateNewEmbeddedUpdateScript(ByVal scriptName As String, ByRef assembly As Reflection.Assembly, ByVal mandant As Short) As BaseEmbeddedDBUpdateScript

#End Region


    Public ReadOnly Property UpdateScripts As List(Of Interfaces.IUpdateScript) Implements Interfaces.IUpdate.UpdateScripts
        Get
            Return _scripts
        End Get
    End Property


    ''' <summary>
    ''' Gibt alle Ressourcen zurück, welche als Skript dienen.
    ''' </summary>
    ''' <param name="assembly">Die Entsprechende Assembly in der Hauptanwendung</param>
    Protected Overridable Function GetEmbeddededRessources(ByRef assembly As Reflection.Assembly) As String()
        Dim resourceNames As String()
        resourceNames = assembly.GetManifestResourceNames
        ' The sort order is the execution order. Prefixes need equal width, because "10_a.sql"
        ' sorts before "2_a.sql".
        Return resourceNames.Where(Function(item) item.ToLower.EndsWith(".sql")).Select(Function(item) item).OrderBy(Function(item) item).ToArray
    End Function
End Class
End Namespace
