' Hosts a format-selection wizard for importing master data of one data type. A shared factory
' sets the type. InitWizard then loads all import formats, initialises each one, drops unlicensed
' ones, queues the distinct update modules for a single database update, and binds the remaining
' formats to bsWizard. Choosing a format initialises that IWizard, shows its configuration panel
' and restores its saved file path and filter index. The Import button saves preferences, runs the
' selected format's import and raises CloseForm, while progress, message box and demo events from
' the current format are handled through WithEvents. InitWizard must run first, because most
' members read _sageImporter and the bound format list.
Imports System.Windows.Forms
Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Lookup
Imports DevExpress.XtraSplashScreen
Imports TORVITEC.Core.Updater
Imports TORVITEC.Framework.Extensions
Imports TORVITEC.Importer.GUI.Forms
Imports TORVITEC.Importer.Logic

Namespace Controls
Public Class Wizard

    Public Event CloseForm(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Because the field is declared WithEvents, reassigning it in bsWizard_CurrentChanged moves
    ''' the meter, message box and demo handlers over to the newly selected format.
    ''' </summary>
    Protected WithEvents _currentWizard As IWizard
    ''' <summary>
    ''' Set only by the shared factory methods. It selects which formats the plug-in factory returns
    ''' and which preference group is read and written.
    ''' </summary>
    Protected _type As IWizard.DataType
    Protected _sageImporter As ISageImporter
    ''' <summary>
    ''' Used as the help target whenever the selected format supplies no help namespace of its own.
    ''' </summary>
    Const DEFAULTHELPNAMESPACE As String = "https://wiki.example/x/toEmAQ"

#Region "Init"

    ''' <summary>
    ''' Erzeugt ein UserControl für den Import und setzt alle nötigen Konfigurationen.
    ''' </summary>
    Public Shared Function GetWizardForStammdatenRewe() As Wizard
        ' The constructor is Protected, so outside code can only get an instance through these
        ' factories. The With block sets _type before InitWizard can be called.
        Dim view As Wizard = New Wizard() With {._type = IWizard.DataType.StammdatenRewe}
        Return view
    End Function

    ''' <summary>
    ''' Erzeugt ein UserControl für den Import und setzt alle nötigen Konfigurationen.
    ''' </summary>
    Public Shared Function GetWizardForStammdatenWawi() As Wizard
        Dim view As Wizard = New Wizard() With {._type = IWizard.DataType.StammdatenWawi}
        Return view
    End Function

    ''' <summary>
    ''' siehe:  <see cref="Wizard.GetWizardForStammdatenRewe()"></see>
    ''' </summary>
    Protected Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    ''' <summary>
    ''' Returns False when no usable format remains, so the caller can abandon the importer.
    ''' Preferences are loaded only after the format list has been bound.
    ''' </summary>
    Public Overridable Function InitWizard(sageImporter As ISageImporter) As Boolean
        _sageImporter = sageImporter
        If Not UpdateDBAndSetFormatDatasource() Then
            Return False
        End If

        LoadUserPreferences()
        Return True
    End Function

    ''' <summary>
    ''' Returns False when nothing is installed, nothing is licensed, or the update was not
    ''' completed and no up-to-date format remains. A non-empty message from the plug-in factory is
    ''' shown to the user but does not count as a failure.
    ''' </summary>
    Private Function UpdateDBAndSetFormatDatasource() As Boolean
        Dim msg As String = String.Empty

        'Ermittle alle geladenen Formate
        Dim formats = PlugInFactory.GetImportFormate(_type, msg)

        If Not String.IsNullOrWhiteSpace(msg) Then
            ShowError(msg)
        End If

        'Datenbank aktualisieren, sonst sind Importe ohne Absturz nicht möglich.
        Dim updater As New List(Of TORVITEC.Core.Updater.Interfaces.IUpdate)
        ' Tracks module names so that formats sharing one update module queue it only once. For
        ' example, three formats on module A and one on module B produce two updates.
        Dim updaterNames As New List(Of String)

        Dim availableWizards As New List(Of IWizard)
        For Each wizard As IWizard In formats
            ' Each format is initialised with the importer and data type before its licence and
            ' update state are read.
            wizard.Init(_sageImporter, _type)
            ' Formats whose licence result is IsNotLicensed are dropped entirely; they neither request a
            ' database update nor appear in the format list.
            If wizard.LicenseInfo.License <> LicenseResult.IsNotLicensed Then
                If wizard.IsUpdateRequired <> Core.Updater.Updater.UpdateRequiredEnum.NoUpdateRequired Then
                    If Not updaterNames.Contains(wizard.UpdateModule.ModulName) Then
                        updater.Add(wizard.UpdateModule)
                        updaterNames.Add(wizard.UpdateModule.ModulName)
                    End If
                End If
                availableWizards.Add(wizard)
            End If
        Next

        'Bei keinem installierten Wizard nachschauen, den Importer beenden.
        If formats.Count = 0 Then
            ' The empty check comes after the loop, so with no formats the loop simply does
            ' nothing and this error ends initialisation.
            ShowError("Es sind keine Import-Formate installiert.")
            Return False
        End If

        'Kein importierbares Format gefunden = Demoversion + kein Wizard lizensiert --> Importer beenden.
        If availableWizards.Count = 0 Then
            ShowError("Es sind keine Import-Formate lizenziert.")
            Return False
        End If


        If updater.Count > 0 Then
            Dim dbupdate As Boolean

            ' The connection is cast to the MsSql type. All collected modules are then handed to
            ' one updater run, which returns False when the update does not complete.
            Dim msSqlConnection As Core.Data.MsSql.MsSqlConnection = CType(_sageImporter.DBConnection, Core.Data.MsSql.MsSqlConnection)
            dbupdate = New Core.Updater.GUI.DBUpdater(msSqlConnection, updater, "TORVITEC Importer Plus+ - Datenbank Update").UpdateDB()

            ' On a failed or cancelled update, every format that still reports a required update
            ' is removed from the list. For example, with four licensed formats where one needs an
            ' update, three remain and the user is warned about the fourth.
            If Not dbupdate Then
                Dim notAvtualisedWizards = New List(Of String)
                Dim noUpdateWizards = New List(Of IWizard)
                For Each wizard As IWizard In availableWizards
                    If wizard.IsUpdateRequired <> Core.Updater.Updater.UpdateRequiredEnum.NoUpdateRequired Then
                        notAvtualisedWizards.Add(wizard.Name)
                    Else
                        noUpdateWizards.Add(wizard)
                    End If
                Next
                availableWizards = noUpdateWizards

                'Es ist kein Import möglich.
                If availableWizards.Count = 0 Then
                    ShowWarning("Die Datenbank entspricht nicht der aktuell installierten Version des Moduls. Bitte aktualisieren Sie zuerst die Datenbank, bevor der TORVITEC Importer verwendet werden kann.")
                    Return False
                End If

                ShowWarning("Sie haben die Aktualisierung der Datenbank abgebrochen. Folgende Formate können nicht verwendet werden, bis die Datenbank aktualisiert wurde:" & Environment.NewLine &
                        "     - " & String.Join(Environment.NewLine & "     - ", notAvtualisedWizards))
            End If
            ' Reloading happens whenever an update was attempted, whether or not it succeeded.
            _sageImporter.ReloadFactories()
        End If

        ' The combo, LoadUserPreferences and GetVersionInfo all read this bound list later.
        bsWizard.DataSource = availableWizards

        Return True
    End Function


    Protected Overridable Sub LoadUserPreferences()
        Dim preferedWizard As String = _sageImporter.UserPreferences.GetUserPreferences("ImportFormat", _type, "Wizard", String.Empty)
        ' When the stored format name matches no entry, the first entry is selected instead.
        Dim wizard = CType(bsWizard.DataSource, IEnumerable(Of IWizard)).FirstOrDefault(Function(item) item.Name = preferedWizard)
        If Not wizard Is Nothing Then
            bsWizard.Position = bsWizard.IndexOf(wizard)
            ' Setting EditValue to the current item keeps the combo in step with the binding
            ' source position.
            cboFormat.EditValue = bsWizard.Current
        Else
            bsWizard.Position = 0
            cboFormat.EditValue = bsWizard.Current
        End If
    End Sub

#End Region

#Region "Properties"
    Public ReadOnly Property ImportProtokoll As IProtokollControl
        Get
            Return _ImportProtokoll
        End Get
    End Property

    Friend ReadOnly Property SageKundennummer As String
        Get
            Return _sageImporter.MandantProperties.SageLizenznummer
        End Get
    End Property

    Friend ReadOnly Property SageVersionsnummer As String
        Get
            Return _sageImporter.MandantProperties.SageVersion
        End Get
    End Property

    Friend ReadOnly Property ImporterVersionsnummer As String
        Get
            Return _sageImporter.Version
        End Get
    End Property
#End Region

#Region "Events"
    Private Sub bsWizard_CurrentChanged(sender As Object, e As EventArgs) Handles bsWizard.CurrentChanged
        ' Skips re-initialisation when the current item is announced again without having changed.
        If bsWizard.Current.Equals(_currentWizard) Then
            Exit Sub
        End If
        _currentWizard = CType(bsWizard.Current, IWizard)

        With _currentWizard
            .Init(_sageImporter, _type)
            btnSettings.Visible = .HasSettings
            ' Clearing first leaves at most one format's panel visible. A format without a custom
            ' panel leaves the area empty.
            panWizardControl.Controls.Clear()

            If Not .CustomizedConfigPanel Is Nothing Then
                panWizardControl.Controls.Add(.CustomizedConfigPanel)
            End If
        End With

        If Not String.IsNullOrWhiteSpace(_currentWizard.HelpNamespace) Then
            hlpConfluence.HelpNamespace = _currentWizard.HelpNamespace
        Else
            hlpConfluence.HelpNamespace = DEFAULTHELPNAMESPACE
        End If
        ' The dialog's existing directory is the fallback, so a format with no saved path keeps
        ' the previous location.
        ofdOpenFileDialog.InitialDirectory = _sageImporter.
                                                UserPreferences.
                                                GetUserPreferences(_currentWizard.Name, _type, "FilePath", ofdOpenFileDialog.InitialDirectory)
        ' The filter index is stored as text by SaveUserPreferences and converted back here. The
        ' default "1" selects the first filter.
        ofdOpenFileDialog.FilterIndex = _sageImporter.
                                UserPreferences.
                                GetUserPreferences(_currentWizard.Name, _type, "FilterIndex", "1").ToInt32
    End Sub

    Private Sub cboFormat_EditValueChanged(sender As Object, e As EventArgs) Handles cboFormat.EditValueChanged
        'BindingsManager läuft nicht richtig!
        If cboFormat.ItemIndex >= 0 Then
            bsWizard.Position = cboFormat.ItemIndex
        End If
    End Sub

    Private Sub txtFile_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtFile.ButtonClick
        With _currentWizard
            ' The filter is taken from the current format on every click, because the selected
            ' format may have changed since the last click.
            ofdOpenFileDialog.Filter = .OpenFileDialogFilter
            Dim result As DialogResult = ofdOpenFileDialog.ShowDialog()
            If result = DialogResult.OK Then
                txtFile.Text = ofdOpenFileDialog.FileName
                ' DoValidate runs the editor's validation straight away, since a path set in code
                ' would otherwise not be validated.
                txtFile.DoValidate()
            End If
        End With
    End Sub

    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        Try
            ' Reads bsWizard.Current, which is the same format as _currentWizard once
            ' CurrentChanged has run.
            Dim wizard As IWizard = CType(bsWizard.Current, IWizard)
            Using form As New SettingsForm(wizard.SettingsControl, wizard.Name)
                form.ShowDialog()
            End Using
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Try
            ' Preferences are saved before the import, so the format and path are stored even if
            ' the import throws. The form closes only on success. DontContinueDemoException is
            ' swallowed, so a declined demo stops quietly without an error message or closing the
            ' form.
            SaveUserPreferences()
            ImportFile()
            CloseWizardForm()
        Catch ex As DontContinueDemoException
            'Demoentscheidung an dieser stelle, kostet zu viel Aufwand.
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        CloseWizardForm()
    End Sub

#End Region

#Region "EventHandlers"
    ''' <summary>
    ''' Shows the format's message box over the parent form and passes the user's choice back
    ''' through e.Result.
    ''' </summary>
    Private Sub CurrentWizard_ShowMessageBox(sender As Object, e As MessageBoxEventArgs) Handles _currentWizard.ShowMessageBox
        e.Result = FormController.ShowMessageBox(ParentForm, e.Message, e.Caption, e.Buttons, e.Icon)
    End Sub

    Private Sub _currentWizard_ShowDemoInfoForm(sender As Object, e As DemoInfoFormEventArgs) Handles _currentWizard.ShowDemoInfoForm
        ' The exception thrown below propagates back through the format's RaiseEvent to the code
        ' that raised it. When that happens during the import, btnImport_Click catches it and
        ' stops.
        Using demoControl As DemoInfoControl = New DemoInfoControl()
            demoControl.InitControl(_currentWizard.Name, _currentWizard.LicenseInfo.MaxDatensaetze, _sageImporter.MandantProperties.SageLizenznummer, _sageImporter.MandantProperties.SageVersion, _sageImporter.Version)
            Using infoForm As InfoForm = New InfoForm(demoControl)
                If infoForm.ShowDialog <> vbOK Then
                    Throw New DontContinueDemoException
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Zeigt einen Splashscreen-Screen. 
    ''' </summary>
    ''' <remarks>Workaround weil beim Öffnen des Splashscreen-Screens die Aktionen 
    ''' ohne Verzögerung ausgeführt werden. Auch gewollt wäre aber schlecht
    ''' für die Qualität.</remarks>
    Private Sub Import_MeterInit(sender As Object, e As MeterInitEventArgs) Handles _currentWizard.MeterInit
        ' Any visible wait form is closed before a new manager is created, so a repeated MeterInit
        ' restarts the progress display instead of stacking forms. The fade settings of the
        ' previous manager are carried over.
        If Not ssmSplashScreenMng Is Nothing AndAlso
            ssmSplashScreenMng.IsSplashFormVisible Then ssmSplashScreenMng.CloseWaitForm()

        ssmSplashScreenMng = New SplashScreenManager(Me, GetType(ProgressWaitForm), ssmSplashScreenMng.Properties.UseFadeInEffect, ssmSplashScreenMng.Properties.UseFadeOutEffect, GetType(UserControl))
        ssmSplashScreenMng.ShowWaitForm()
        ' The meter arguments are passed as the command argument, from which the progress form
        ' sets up its bar.
        ssmSplashScreenMng.SendCommand(ProgressWaitForm.WaitFormCommand.InitProgressBar, e)
    End Sub

    Private Sub Import_MeterUpdate(sender As Object, e As MeterUpdateEventArgs) Handles _currentWizard.MeterUpdate
        ' Sends each progress step to the wait form created in Import_MeterInit.
        ssmSplashScreenMng.SendCommand(ProgressWaitForm.WaitFormCommand.SetProgress, e)
    End Sub

    Private Sub Import_MeterRemove(sender As Object, e As EventArgs) Handles _currentWizard.MeterRemove
        ' Closes the wait form only when it is visible, so an extra remove call does nothing.
        If ssmSplashScreenMng.IsSplashFormVisible Then ssmSplashScreenMng.CloseWaitForm()
    End Sub

#End Region

#Region "SaveLoadUserPrefs"
    ''' <summary>
    ''' The chosen format is stored under the ImportFormat group for this data type. Path and filter
    ''' index are stored per format name, which is how bsWizard_CurrentChanged restores them.
    ''' </summary>
    Protected Overridable Sub SaveUserPreferences()
        'Speichere das aktuelle Format als Standardformat.
        _sageImporter.UserPreferences.SetUserPreferences("ImportFormat", _type, "Wizard", _currentWizard.Name)

        'Letzten Pfad speichern
        _sageImporter.UserPreferences.SetUserPreferences(_currentWizard.Name, _type, "FilePath", IO.Path.GetDirectoryName(txtFile.Text))
        ' Stored as text. bsWizard_CurrentChanged reads it back with ToInt32.
        _sageImporter.UserPreferences.SetUserPreferences(_currentWizard.Name, _type, "FilterIndex", ofdOpenFileDialog.FilterIndex.ToString)
    End Sub

#End Region

#Region "Methods"
    Private _ImportProtokoll As IProtokollControl

    Private Sub ImportFile()
        _ImportProtokoll = ImportData()
    End Sub

    ''' <summary>
    ''' For any data type other than the two master-data types, an error is shown and Nothing is
    ''' returned, so ImportProtokoll stays Nothing.
    ''' </summary>
    Protected Overridable Function ImportData() As IProtokollControl
        Select Case _type
            Case IWizard.DataType.StammdatenRewe, IWizard.DataType.StammdatenWawi
                Return _currentWizard.ImportStammdaten(txtFile.Text)
            Case Else
                ShowError("Der Import für den Datentyp '" & System.Enum.GetName(GetType(IWizard.DataType), _type) & "' ist nicht implementiert.")
        End Select
        Return Nothing
    End Function

    Protected Sub CloseWizardForm()
        RaiseEvent CloseForm(Me, New EventArgs())
    End Sub

    Protected Sub ShowWarning(warningMsg As String)
        FormController.ShowWarningMessage(ParentForm, warningMsg)
    End Sub

    Protected Sub ShowError(errorMsg As String)
        FormController.ShowErrorMessage(ParentForm, errorMsg)
    End Sub

    ''' <summary>
    ''' Produces one row for the base module followed by one row per bound format, in list order,
    ''' with each version prefixed by "v". For example, two bound formats give a table of three
    ''' rows.
    ''' </summary>
    Friend Function GetVersionInfo() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("ModuleName", GetType(String))
        dt.Columns.Add("ModuleVersion", GetType(String))
        dt.Rows.Add({"TORVITEC Importer Plus+ - Basismodul", "v" & _sageImporter.Version})

        For Each wizard As IWizard In bsWizard.DataSource
            dt.Rows.Add({wizard.AssemblyProductName, "v" & wizard.AssemblyVersion})
        Next
        Return dt
    End Function

#End Region

    Private Sub cboFormat_Load(sender As Object, e As EventArgs) Handles cboFormat.Load

    End Sub
End Class
End Namespace
