' Specializes the generic import wizard for booking data. The constructor fixes the data type, and
' initialization prepares the booking extension control before the base wizard runs, then hooks
' validation of the file box. Leaving the file box proposes a session name taken from the file
' name. The extension control's preferences are loaded and saved alongside the base preferences,
' keyed by the current wizard's name and the type. The import passes the file path, session,
' selected period, date, Buchungskreis and immediate-processing flag to the current wizard.
Imports TORVITEC.Importer.Logic

Namespace Controls
''' <summary>
''' Wizard zum Importieren von Buchungen.
''' </summary>
Public Class WizardBuchungsimport
    Inherits TORVITEC.Importer.GUI.Controls.Wizard

    Public Sub New()
        InitializeComponent()

        ' The type is set after InitializeComponent and is later used as a key when the extension
        ' control loads and saves its settings.
        _type = IWizard.DataType.Buchungsdaten
    End Sub

    Public Overrides Function InitWizard(ByVal sageImporter As TORVITEC.Importer.Logic.ISageImporter) As Boolean
        ' Daten zu Sitzungen der Daten im SQL-Server laden:
        ctrBuchungExt.InitControl(sageImporter)

        ' The extension control is initialized before the base call, so it is prepared even when
        ' the base fails and False is returned; the file handler is attached only on success.
        If Not MyBase.InitWizard(sageImporter) Then
            Return False
        End If
        AddHandler txtFile.Validated, AddressOf FileSelected

        Return True
    End Function

    Protected Overrides Sub LoadUserPreferences()
        MyBase.LoadUserPreferences()

        ' Extension settings are restored only when a current wizard exists, because its name is
        ' part of the settings key.
        If _currentWizard IsNot Nothing Then
            ctrBuchungExt.LoadSettings(_sageImporter.UserPreferences, _currentWizard.Name, _type)
        End If
    End Sub

    Protected Overrides Sub SaveUserPreferences()
        MyBase.SaveUserPreferences()

        ctrBuchungExt.SaveSettings(_sageImporter.UserPreferences, _currentWizard.Name, _type)
    End Sub

    Private Sub FileSelected(sender As Object, e As EventArgs)
        ' An existing session name is never overwritten, so a name the user typed survives a
        ' change of file.
        If Not String.IsNullOrWhiteSpace(ctrBuchungExt.Sitzung) Then
            ' Sitzungsname bereits angegeben
            Return
        End If

        If System.IO.File.Exists(txtFile.Text) Then
            ' For example, a file Buchungen.csv gives the session name Buchungen, while a path
            ' that does not exist leaves the session empty.
            ctrBuchungExt.Sitzung = System.IO.Path.GetFileNameWithoutExtension(txtFile.Text)
        End If
    End Sub

    Protected Overrides Function ImportData() As TORVITEC.Importer.Logic.IProtokollControl
        With ctrBuchungExt
            ' A missing session name aborts the import with an exception before the current wizard
            ' is called.
            If String.IsNullOrWhiteSpace(.Sitzung) Then
                Throw New Exception("Bitte geben Sie einen Sitzungsnamen an.")
            End If

            Return _currentWizard.ImportBuchungen(txtFile.Text, .Sitzung, .SelectedBuchungsperiode, .SelectedBuchungsdatum, .SelectedBuchungskreis, .SofortVerarbeiten)
        End With
    End Function

    Private Sub ctrBuchungExt_Load(sender As Object, e As EventArgs) Handles ctrBuchungExt.Load
    End Sub

End Class
End Namespace
