' A WinForms control for editing the importer's settings. The constructor gets one settings object
' from the injected service, fills the lookup combos and mapping grids, and then binds each
' settings section to its binding source, so edits change that object in place. OK saves only when
' the service reports the object as dirty, and then raises Close. Cancel raises Close without
' saving. The control never shows dialogs itself: messages, errors and the save question go to the
' host through events, and for the question the host writes the user's choice back into the event
' args.
Imports TORVITEC.Importer.Logic
Imports TORVITEC.Importer.Datev.Logic.Settings
Imports TORVITEC.Importer.GUI.Controls

Friend Class SettingsControl
    Implements ISettingsControl

#Region "Constructors"
    Friend Sub New(settingsService As Logic.Settings.ISettingsService)

        InitializeComponent()
        ' The service must be stored first, because GetSettings and every Init routine called from
        ' SetDatasources go through it.
        _settingsService = settingsService

        ' create settings
        _settings = _settingsService.GetSettings()
        ' Needs _settings already loaded, since the mapping grids and binding sources take their
        ' lists and sections from it.
        SetDatasources()

    End Sub
#End Region

#Region "Fields"
    Private _settingsService As ISettingsService
    ''' <summary>
    ''' The single instance that every binding and mapping grid edits; IsDirty and Save are always
    ''' called with it.
    ''' </summary>
    Private _settings As ISettings
#End Region

#Region "Properties for ISettingsControl"
    Public ReadOnly Property Control As Control Implements ISettingsControl.Control
        Get
            ' Returns the control itself so the host can place it in its own container.
            Return Me
        End Get
    End Property
#End Region

#Region "Events for ISettingsControl"
    Public Event Close(sender As Object, e As EventArgs) Implements ISettingsControl.Close
    Public Event ShowErrorMessage(sender As Object, message As String) Implements ISettingsControl.ShowErrorMessage
    Public Event ShowWarningMessageBox(sender As Object, warningMsg As String) Implements ISettingsControl.ShowWarningMessageBox
    ''' <summary>
    ''' The handler must set Result on the passed args, because IsAllowedToClose reads it right
    ''' after raising this event.
    ''' </summary>
    Public Event ShowMessageBox(sender As Object, e As MessageBoxEventArgs) Implements ISettingsControl.ShowMessageBox
#End Region


    'controls
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            ' Saving is skipped when nothing changed, but Close is raised either way. If IsDirty
            ' or Save throws, Close is never raised and the control stays open with the error
            ' reported.
            If _settingsService.IsDirty(_settings) Then
                _settingsService.Save(_settings)
            End If
            RaiseEvent Close(Me, New EventArgs())
        Catch ex As Exception
            RaiseEvent ShowErrorMessage(Me, ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Edits already written into _settings by the bindings are not undone here.
        RaiseEvent Close(Me, New EventArgs())
    End Sub

    Private Sub txtDiverseTargetPath_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtDiverseTargetPath.ButtonClick
        Using folderDialog = New FolderBrowserDialog
            ' The folder is only preselected when the field names a directory that exists, so an
            ' empty or stale path opens the dialog at its default location.
            If Not String.IsNullOrWhiteSpace(txtDiverseTargetPath.Text) AndAlso IO.Directory.Exists(txtDiverseTargetPath.Text) Then
                folderDialog.SelectedPath = txtDiverseTargetPath.Text
            End If

            If folderDialog.ShowDialog = DialogResult.OK Then
                txtDiverseTargetPath.Text = folderDialog.SelectedPath
                ' Setting Text from code does not run the editor's validation on its own, so it is
                ' started explicitly for the chosen folder.
                txtDiverseTargetPath.DoValidate()
            End If
        End Using
    End Sub


    'methods
    Public Function IsAllowedToClose() As Boolean Implements ISettingsControl.IsAllowedToClose
        Try
            If _settingsService.IsDirty(_settings) Then
                Dim mbEde = New MessageBoxEventArgs With {
                    .Message = "Möchten Sie die Änderungen speichern?",
                    .Caption = "Grundlagen",
                    .Buttons = MessageBoxButtons.YesNoCancel,
                    .Icon = MessageBoxIcon.Question
                }
                ' The handler runs synchronously, so mbEde.Result holds the user's answer once
                ' this line returns.
                RaiseEvent ShowMessageBox(Me, mbEde)

                Select Case mbEde.Result
                    Case Windows.Forms.DialogResult.Yes
                        ' Yes saves before allowing the close. No allows it without saving. Any
                        ' other result, such as Cancel, keeps the control open.
                        _settingsService.Save(_settings)
                        Return True
                    Case Windows.Forms.DialogResult.No
                        Return True
                    Case Else
                        Return False
                End Select
            Else
                Return True
            End If
        Catch ex As Exception
            RaiseEvent ShowErrorMessage(Me, ex.Message)
            ' A failure, including a failing Save, blocks closing so unsaved edits are not lost
            ' silently.
            Return False
        End Try
    End Function

#Region "private sub functions"
    Private Sub SetDatasources()

        ' Each Init routine fills only its own section's controls, so their order does not matter.
        ' They only have to finish before the binding below.
        InitControlsAdressen()
        InitControlsDebitoren()
        InitControlsKreditoren()
        InitControlsDiverse()

        ' Bind the settings only after every lookup and mapping grid has its value list, so bound
        ' values arrive at filled combos. Under Mono a BindingSource drops a DataMember that its data
        ' source does not offer when it is set, so each section's source gets its section itself.
        bsAdrSettings.DataSource = _settings.AdresseSettings
        bsDebSettings.DataSource = _settings.DebitorSettings
        bsKredSettings.DataSource = _settings.KreditorSettings
        bsDiverseSettings.DataSource = _settings.DiverseSettings
        bsSettings.DataSource = _settings
    End Sub

    ''' <summary>
    ''' The mapping grids get the live lists from AdresseSettings together with the service and the
    ''' value type, so their edits land directly in _settings.
    ''' </summary>
    Private Sub InitControlsAdressen()

        'Metchcodemodi
        cboAdrMatchcode.InitControl(_settingsService.GetComboBoxValues(ExtendedComboBoxType.AdrMatchcode, False))

        'Name1NatPerson
        cboAdrName1NatPerson.InitControl(_settingsService.GetComboBoxValues(ExtendedComboBoxType.AdrNameNatPerson, False))

        'Init Combobox Land
        cboAdrLand.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Laender, False))

        'Init ComboBox Sprache
        cboAdrSprache.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Sprachen, False))

        'Init ComboBox Gruppe
        cboAdrGruppe.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Adressgruppen, True))

        'init MappingGrid LaenderListe
        mgAdrLaender.InitControl(_settings.AdresseSettings.Laender, _settingsService, ComboBoxValueType.Laender)

        'init MappingGrid SpracheListe
        mgAdrSprachen.InitControl(_settings.AdresseSettings.Sprachen, _settingsService, ComboBoxValueType.Sprachen)

        'init MappingGrid ZKD
        mgAdrZKD.InitControl(_settings.AdresseSettings.Zahlungskonditionen, _settingsService, ComboBoxValueType.Zahlungskonditionen)

    End Sub

    ''' <summary>
    ''' The matchcode combo uses the same DebKredMatchcode value list as the creditor section.
    ''' </summary>
    Private Sub InitControlsDebitoren()

        'Metchcodemodi
        cboDebMatchcode.InitControl(_settingsService.GetComboBoxValues(ExtendedComboBoxType.DebKredMatchcode, False))

        'Init ComboBox Sammelkonten
        cboDebSammelkonto.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.SammelkontoDeb, False))

        'Init combobox Gruppe
        cboDebGruppe.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Kundengruppen, True))

        'Init ComboBox Zahlungskondition
        cboDebZKD.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Zahlungskonditionen, True))

        'Init ComboBox Formularvariante
        cboDebFormularvariante.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Formularvarianten, True))

        'Init ComboBox Vertereter
        cboDebVertreter.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Vertreter, True))

        'Init ComboBox Tour
        cboDebTour.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Touren, True))

        'Init ComboBox Preisliste
        cboDebPreisliste.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Preislisten, True))

        'Init Combobox Rabattgruppe
        cboDebRabattgruppe.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Rabattgruppen, True))

        'Init Mapping Grid Vertreter
        mgDebVertreter.InitControl(_settings.DebitorSettings.Vertreter, _settingsService, ComboBoxValueType.Vertreter)

    End Sub

    ''' <summary>
    ''' Mirrors the debtor setup with creditor account and group lists, without the representative,
    ''' tour, price list and discount combos.
    ''' </summary>
    Private Sub InitControlsKreditoren()

        'Metchcodemodi
        cboKredMatchcode.InitControl(_settingsService.GetComboBoxValues(ExtendedComboBoxType.DebKredMatchcode, False))

        'Init ComboBox Sammelkonten
        cboKredSammelkonto.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.SammelkontoKred, False))

        'Init combobox Gruppe
        cboKredGruppe.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Lieferantengruppen, True))

        'Init ComboBox Zahlungskondition
        cboKredZKD.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Zahlungskonditionen, True))

        'Init ComboBox Formularvariante
        cboKredFormularvariante.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Formularvarianten, True))

    End Sub

    ''' <summary>
    ''' Only the file handler choice needs a value list; the target path is a plain text field.
    ''' </summary>
    Private Sub InitControlsDiverse()

        'filehandler
        cboDiverseFileHandler.InitControl(_settingsService.GetComboBoxValues(ExtendedComboBoxType.DiverseFilehandler, False))

    End Sub

    ''' <summary>
    ''' One handler serves both prefix editors. The sender decides whether the debtor or the
    ''' creditor settings check the value, and a failed check cancels the change with e.ErrorMessage
    ''' passed along to the validator.
    ''' </summary>
    Private Sub ValidateInitialPraefix(sender As Object, e As ValueChangingEventArgs) Handles txtDebInitialPraefix.Validating, txtKredInitialPraefix.Validating
        ' NewValue must not be Nothing here, because ToString would then throw.
        Dim praefix As String = e.NewValue.ToString
        If sender Is txtDebInitialPraefix Then
            e.Cancel = Not _settings.DebitorSettings.ValidateInitialPraefix(praefix, e.ErrorMessage)
        ElseIf sender Is txtKredInitialPraefix Then
            e.Cancel = Not _settings.KreditorSettings.ValidateInitialPraefix(praefix, e.ErrorMessage)
        End If

        ' When praefix no longer equals the incoming text after validation, the editor is set to
        ' praefix so it shows that value.
        If Not String.Equals(e.NewValue.ToString, praefix) Then
            CType(sender, LabeledTextEdit).EditValue = praefix
        End If
    End Sub

#End Region

    Private Sub gcAdrDefaults_Paint(sender As Object, e As PaintEventArgs) Handles gcAdrDefaults.Paint

    End Sub
End Class
