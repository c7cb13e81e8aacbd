''' <summary>
''' Controller zur Steuerung des Buchhaltungsprogrammes.
''' </summary>
Public Interface IFormController
    Inherits IGuiVersion
    Inherits IDisposable

    ''' <summary>
    ''' Hands the controller its ISageImporter; the controller is also disposable and reports a
    ''' DevExpressVersion through IGuiVersion.
    ''' </summary>
    Sub Create(ByVal importer As ISageImporter)
    Event ImportCompleted(ByVal sender As Object, ByVal e As EventArgs)
    Event ExecuteCommand(ByVal sender As Object, ByVal e As ExecuteCommandArgs)

    Sub OpenStammdatenimportRewe()
    Sub OpenStammdatenimportWawi()
    Sub OpenBuchungsimport()
End Interface
