''' <summary>
''' Tab nach einem abgelehnten Wert (004 LabeledTextEdit, wie beim Initial der Einstellungen) und die drei
''' Ausgänge des DBUpdater (002), auf dem der Update-Dialog steht, auf einer temporären Datenbank des
''' SQL-Server-Stand-ins. Unter Xvfb.
''' </summary>
<Collection("Controls")>
Public Class GuiControlsTests
    Implements IDisposable

    ''' <summary>
    ''' Every DBUpdater gets this caption, and the newer-database test expects its one message
    ''' window to carry it.
    ''' </summary>
    Private Const Titel As String = "Datenbank Update"
    Private ReadOnly _file As String = IO.Path.GetTempFileName()
    Private ReadOnly _dbConnection As New SqlServerConnection("Data Source=" & _file)
    Private ReadOnly _connection As MsSqlConnection

    Public Sub New()
        ' The connection is opened before it is wrapped, so the updaters receive a live
        ' connection.
        _dbConnection.Open()
        _connection = New MsSqlConnection(_dbConnection)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The connection is closed first, so the file is no longer held open when it is deleted.
        _dbConnection.Dispose()
        IO.File.Delete(_file)
    End Sub

    <Fact>
    Public Sub Tab_nach_abgelehntem_Wert_prueft_den_neuen_und_verlaesst_das_Feld()
        Using form As New Windows.Forms.Form()
            Dim initial As New TORVITEC.Importer.GUI.Controls.LabeledTextEdit() With {.Dock = Windows.Forms.DockStyle.Top}
            Dim naechstes As New TORVITEC.Importer.GUI.Controls.LabeledTextEdit() With {.Dock = Windows.Forms.DockStyle.Top}
            ' Validation refuses exactly the value X1 and accepts everything else.
            AddHandler initial.Validating, Sub(sender, e) e.Cancel = "X1".Equals(e.NewValue)
            form.Controls.AddRange({naechstes, initial})
            form.Show()
            ' Find is called without searching children, so txtValue has to be a direct child of
            ' the LabeledTextEdit.
            Dim feld = DirectCast(initial.Controls.Find("txtValue", False)(0), Windows.Forms.TextBox)
            ' Tab, wie die Nachrichtenschleife ihn dem Feld mit dem Fokus gibt
            Dim tab = Sub()
                          ' &H100 is WM_KEYDOWN. PreProcessMessage gives the control the same
                          ' chance to handle Tab as navigation that the message loop gives it
                          ' before dispatching.
                          Dim message = Windows.Forms.Message.Create(feld.Handle, &H100, New IntPtr(Windows.Forms.Keys.Tab), IntPtr.Zero)
                          feld.PreProcessMessage(message)
                      End Sub
            feld.Focus()

            feld.Text = "X1"
            tab()
            ' While the value is refused, the focus stays in the field.
            Assert.True(feld.Focused)
            ' Der neue Wert wird geprüft und angenommen; der Fokus geht ins nächste Feld, die Fenster bleiben offen.
            feld.Text = "D1"
            tab()
            Assert.True(naechstes.ContainsFocus)
            Assert.Equal("D1", initial.EditValue)
        End Using
    End Sub

    <Fact>
    Public Sub DBUpdater_ohne_ausstehende_Skripte_gibt_True_ohne_Dialog()
        ' The scripts are run first, so the DBUpdater below has nothing left to do.
        Call New Updater(_connection, New GutModul()).UpdateDB()
        ' A DialogWatch with Nothing closes any window it sees, and here none may open at all.
        Using watch As New DialogWatch(Nothing)
            Assert.True(New TORVITEC.Core.Updater.GUI.DBUpdater(_connection, New List(Of IUpdate) From {New GutModul()}, Titel).UpdateDB())
            Assert.Empty(watch.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub DBUpdater_fuehrt_die_Skripte_nach_Start_im_Dialog_aus_und_gibt_True()
        ' The watch clicks btnStartUpdate on the update dialog, whose form type is recorded as
        ' WaitDialog.
        Using watch As New DialogWatch("btnStartUpdate")
            Assert.True(New TORVITEC.Core.Updater.GUI.DBUpdater(_connection, New List(Of IUpdate) From {New GutModul()}, Titel).UpdateDB())
            Assert.Equal({"WaitDialog"}, watch.Seen)
        End Using
        ' A fresh Updater confirms the scripts were actually run.
        Assert.Equal(Updater.UpdateRequiredEnum.NoUpdateRequired, New Updater(_connection, New GutModul()).IsUpdateRequired)
    End Sub

    <Fact>
    Public Sub DBUpdater_gibt_False_wenn_der_Dialog_abgebrochen_wird()
        Using watch As New DialogWatch("btnCancel")
            Assert.False(New TORVITEC.Core.Updater.GUI.DBUpdater(_connection, New List(Of IUpdate) From {New GutModul()}, Titel).UpdateDB())
            Assert.Equal({"WaitDialog"}, watch.Seen)
        End Using
        ' Cancelling leaves the database still in need of the update.
        Assert.Equal(Updater.UpdateRequiredEnum.DatabaseUpdateRequired, New Updater(_connection, New GutModul()).IsUpdateRequired)
    End Sub

    <Fact>
    Public Sub DBUpdater_meldet_eine_neuere_Datenbank_und_gibt_False()
        Call New Updater(_connection, New GutModul()).UpdateDB()
        ' Raising the stored script version above the module's makes the database newer than the
        ' code.
        _connection.ExecuteNonQuery("UPDATE TORVITECScriptVersion SET ScriptVersion = ScriptVersion + 1", Nothing)
        Using watch As New DialogWatch(Nothing)
            Assert.False(New TORVITEC.Core.Updater.GUI.DBUpdater(_connection, New List(Of IUpdate) From {New GutModul()}, Titel).UpdateDB())
            ' Exactly one window is expected, the message, and it carries the DBUpdater's caption.
            Assert.Equal(1, watch.Seen.Count)
            Assert.Equal(Titel, watch.Captions.Single())
        End Using
    End Sub

    ''' <summary>
    ''' Bedient die Fenster, die sich während eines Aufrufs öffnen: klickt den genannten Knopf, ohne
    ''' ihn schließt sie das Fenster; merkt sich Typ und Titel.
    ''' </summary>
    Friend Class DialogWatch
        Implements IDisposable

        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, so it keeps running while the code under
        ''' test shows a modal dialog and pumps messages.
        ''' </summary>
        Private ReadOnly _timer As New Windows.Forms.Timer() With {.Interval = 100}
        Public ReadOnly Seen As New List(Of String)
        Public ReadOnly Captions As New List(Of String)
        ''' <summary>
        ''' HashSet.Add returns False for a form already seen, so each window is handled only once.
        ''' </summary>
        Private ReadOnly _handled As New HashSet(Of Windows.Forms.Form)

        Public Sub New(buttonName As String)
            AddHandler _timer.Tick,
                Sub()
                    ' ToList copies OpenForms first, because closing a form inside the loop
                    ' changes that collection.
                    For Each form As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToList()
                        If Not form.Visible OrElse Not _handled.Add(form) Then Continue For
                        Seen.Add(form.GetType().Name)
                        Captions.Add(form.Text)
                        ' Passing True makes Controls.Find search nested containers too.
                        Dim buttons = If(buttonName Is Nothing, {}, form.Controls.Find(buttonName, True))
                        If buttons.Length = 0 Then
                            form.Close()
                        Else
                            ' BeginInvoke posts the click, so it runs after this tick has returned
                            ' rather than inside the timer handler.
                            form.BeginInvoke(New Action(AddressOf DirectCast(buttons(0), Windows.Forms.Button).PerformClick))
                        End If
                    Next
                End Sub
            _timer.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing the timer stops it, so no further windows are handled after the test.
            _timer.Dispose()
        End Sub
    End Class

    Private Class GutModul
        Inherits BaseEmbeddedDBUpdate

        Public Sub New()
            MyBase.New(GetType(GutModul).Assembly, New List(Of Short) From {1})
        End Sub

        Public Overrides ReadOnly Property ModulName As String
            Get
                Return "Gut"
            End Get
        End Property

        Protected Overrides Function CreateNewEmbeddedUpdateScript(scriptName As String, ByRef assembly As Reflection.Assembly, mandant As Short) As BaseEmbeddedDBUpdateScript
            Return New Skript(scriptName, assembly, mandant)
        End Function

        Protected Overrides Function GetEmbeddededRessources(ByRef assembly As Reflection.Assembly) As String()
            ' Only resources whose names contain ".Gut_" count as this module's scripts.
            Return MyBase.GetEmbeddededRessources(assembly).Where(Function(name) name.Contains(".Gut_")).ToArray()
        End Function
    End Class

    ''' <summary>
    ''' Skript passes its arguments straight to the base script and adds nothing of its own.
    ''' </summary>
    Private Class Skript
        Inherits BaseEmbeddedDBUpdateScript

        Public Sub New(scriptName As String, ByRef assembly As Reflection.Assembly, mandant As Short)
            MyBase.New(scriptName, assembly, mandant)
        End Sub
    End Class

End Class
