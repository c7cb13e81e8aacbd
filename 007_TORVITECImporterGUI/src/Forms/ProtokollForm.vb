Imports TORVITEC.Importer.Logic

Namespace Forms
Friend Class ProtokollForm

    Private WithEvents _prokotoll As IProtokollControl

    Friend Sub New(protokoll As IProtokollControl)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Icon = My.Resources.TORVITEC
        Me.Text = "TORVITEC Importer Plus+ - Importprotokoll"

        _prokotoll = protokoll

        ' Adds the frame thickness to the log view size so the client area fits the view exactly,
        ' e.g. a 600-wide view with a 16-pixel frame gives a 616-wide window.
        Dim initialWidth As Integer = _prokotoll.Control.Width + (Me.Width - Me.ClientSize.Width)
        Dim initialHeight As Integer = _prokotoll.Control.Height + (Me.Height - Me.ClientSize.Height)
        Me.Width = initialWidth
        Me.Height = initialHeight
        Me.panMain.Controls.Add(_prokotoll.Control)
        Me.panMain.Controls(0).Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Bei Ausführung eines Kommandos
    ''' </summary>
    Public Event ExecuteCommand(ByVal sender As Object, ByVal e As ExecuteCommandArgs)

    ''' <summary>
    ''' Bei Beenden der Dialoges
    ''' </summary>
    Private Sub _prokotoll_Close(ByVal sender As Object, ByVal e As EventArgs) Handles _prokotoll.Close
        Me.Close()
    End Sub


    ''' <summary>
    ''' Bei Ausführung eines Kommandos
    ''' </summary>
    Private Sub _prokotoll_ExecuteCommand(ByVal sender As Object, ByVal e As ExecuteCommandArgs) Handles _prokotoll.ExecuteCommand
        ' Passes the form as sender, not the log view.
        RaiseEvent ExecuteCommand(Me, e)
    End Sub

End Class
End Namespace
