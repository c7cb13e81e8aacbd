''' <summary>
''' The settings panel returned by IWizard.SettingsControl: it supplies its Control, reports
''' messages through events, and IsAllowedToClose lets it refuse closing.
''' </summary>
Public Interface ISettingsControl

    Event ShowErrorMessage(ByVal sender As Object, ByVal errorMsg As String)
    Event ShowWarningMessageBox(ByVal sender As Object, ByVal warningMsg As String)
    Event ShowMessageBox(ByVal sender As Object, ByVal e As MessageBoxEventArgs)

    ReadOnly Property Control As Control

    Function IsAllowedToClose() As Boolean
    Event Close(ByVal sender As Object, ByVal e As EventArgs)
End Interface
