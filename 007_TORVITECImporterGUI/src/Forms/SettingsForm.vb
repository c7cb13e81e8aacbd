Namespace Forms
''' <summary>
''' Shows a format's settings control; its messages go through the FormController's message boxes.
''' </summary>
Friend Class SettingsForm
    Inherits DevExpress.XtraEditors.XtraForm

    Private WithEvents _settingsControl As ISettingsControl

    Friend Sub New(ByVal settingsControl As ISettingsControl, ByVal wizardName As String)
        Icon = My.Resources.TORVITEC
        Text = "TORVITEC Importer Plus+ - Einstellungen " & wizardName
        FormBorderStyle = FormBorderStyle.Sizable
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ' The form opens at the control's design size but, unlike the info form, stays sizable,
        ' and the docked control grows with it.
        ClientSize = settingsControl.Control.Size

        _settingsControl = settingsControl
        settingsControl.Control.Dock = DockStyle.Fill
        Controls.Add(settingsControl.Control)
    End Sub

    Private Sub _settingsControl_Close(sender As Object, e As EventArgs) Handles _settingsControl.Close
        ' Close runs through FormClosing below, so even the control's own close request can still
        ' be refused by IsAllowedToClose.
        Close()
    End Sub

    ''' <summary>
    ''' The control may refuse to close, e.g. when the user cancels the question about unsaved changes.
    ''' </summary>
    Private Sub SettingsForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' This runs for every way of closing, the title bar included, and a Cancel of True keeps
        ' the form open.
        e.Cancel = Not _settingsControl.IsAllowedToClose()
    End Sub

    Private Sub _settingsControl_ShowErrorMessage(sender As Object, errorMsg As String) Handles _settingsControl.ShowErrorMessage
        ' The form passes itself as the first argument, so every message from the control is shown
        ' for this form.
        FormController.ShowErrorMessage(Me, errorMsg)
    End Sub

    Private Sub _settingsControl_ShowWarningMessageBox(sender As Object, warningMsg As String) Handles _settingsControl.ShowWarningMessageBox
        FormController.ShowWarningMessage(Me, warningMsg)
    End Sub

    Private Sub _settingsControl_ShowMessageBox(sender As Object, e As MessageBoxEventArgs) Handles _settingsControl.ShowMessageBox
        ' The user's answer travels back to the control through e.Result, as MessageBoxEventArgs
        ' expects of its handler.
        e.Result = FormController.ShowMessageBox(Me, e.Message, e.Caption, e.Buttons, e.Icon)
    End Sub

End Class
End Namespace
