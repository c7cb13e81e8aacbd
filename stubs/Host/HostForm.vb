' Does the host's part: opens the company database, builds the importer on it, creates FormController
' and calls its three import commands; lists each ExecuteCommand and ImportCompleted it hears.

Public Class HostForm
    Inherits Form

    Private ReadOnly _connection As SqlServerConnection
    Private WithEvents _controller As New FormController
    Private ReadOnly _log As New ListBox With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Host"
        Width = 500
        _connection = CompanyDatabase.Open(ConfigurationManager.AppSettings("Firmendatenbank"))
        _controller.Create(New SageImporter(Me, _connection, 1, 2026, Date.Today, Environment.UserName,
                                            New MandantProperties("D", "D", {"D", "A", "F"}, "EUR", "0000-0000", "9.0"), DevExpressVersion.DX_17_2_6))

        Dim commands As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        For Each entry In {("Stammdatenimport Rewe", New Action(AddressOf _controller.OpenStammdatenimportRewe)),
                             ("Stammdatenimport Wawi", New Action(AddressOf _controller.OpenStammdatenimportWawi)),
                             ("Buchungsimport", New Action(AddressOf _controller.OpenBuchungsimport))}
            Dim button As New Button With {.Text = entry.Item1, .AutoSize = True}
            AddHandler button.Click, Sub() entry.Item2()
            commands.Controls.Add(button)
        Next
        Controls.Add(_log)
        Controls.Add(commands)
    End Sub

    Private Sub _controller_ExecuteCommand(sender As Object, e As ExecuteCommandArgs) Handles _controller.ExecuteCommand
        _log.Items.Add($"ExecuteCommand {e.Command} {e.ID}")
    End Sub

    Private Sub _controller_ImportCompleted(sender As Object, e As EventArgs) Handles _controller.ImportCompleted
        _log.Items.Add("ImportCompleted")
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        _controller.Dispose()
        _connection.Dispose()
        MyBase.OnFormClosed(e)
    End Sub

    Public Shared Sub Main()
        Application.Run(New HostForm)
    End Sub

End Class
