''' <summary>
''' Fortschritt eines Datenbank-Updates: welches Skript von wie vielen gerade läuft und wie weit es ist.
''' </summary>
Public Class DatabaseUpdateProgressEventArgs
    Inherits EventArgs

    Public Property CurrentScriptName As String
    Public Property CurrentScriptNumber As Integer
    Public Property MaxScriptNumber As Integer
    Public Property MaxScriptSteps As Integer
    Public Property CurrentScriptStep As Integer
    Public Property MandantId As Short
End Class
