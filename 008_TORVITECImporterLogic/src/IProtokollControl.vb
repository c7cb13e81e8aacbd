''' <summary>
''' Das Protokoll-Control gibt die Möglichkeit, dass die Form aufgrund der aufgetretenen
''' Fehler beim Einstellen der Sperre, oder einen User-inputs geschlossen wird.
''' </summary>
Public Interface IProtokollControl
    Event Close(ByVal sender As Object, ByVal e As EventArgs)
    Event ExecuteCommand(ByVal sender As Object, ByVal e As ExecuteCommandArgs)
    ''' <summary>
    ''' This is the log view returned by ImportStammdaten or ImportBuchungen, or Nothing when the
    ''' import did not run.
    ''' </summary>
    ReadOnly Property Control As Control
End Interface
