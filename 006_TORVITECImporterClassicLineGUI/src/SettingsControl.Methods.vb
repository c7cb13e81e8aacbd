' A settings editor control loads one settings object from the injected service, fills its combo
' boxes and grids with value lists from that service, and then binds one binding source to each
' settings section. All edits land in that single object, so the dirty check and save see changes
' made on any tab. The OK button saves when dirty and raises Close, Cancel raises Close directly,
' and IsAllowedToClose asks the host through ShowMessageBox whether to save. Failures are not
' thrown to the caller but passed on through ShowErrorMessage. Prefix text boxes are checked by
' the matching section's own validation.
Imports TORVITEC.Importer.ClassicLine.Logic
Imports TORVITEC.Importer.ClassicLine.Logic.Settings
Imports TORVITEC.Importer.Logic
Imports TORVITEC.Importer.GUI.Controls

Partial Class SettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements ISettingsControl

#Region "Fields and properties"

#End Region

    ''' <summary>
    ''' InitializeComponent must run first so the designer controls exist. The settings must be
    ''' loaded before SetDatasources, because every init method reads a section of _settings.
    ''' </summary>
    Friend Sub New(ByVal settingsService As ISettingsService, ByVal type As IWizard.DataType)
        InitializeComponent()
        _settingsService = settingsService
        _type = type

        ' The grids and binding sources below all share this one instance, and it is also what
        ' IsDirty and Save later receive.
        _settings = _settingsService.GetSettings()

        SetDatasources()
    End Sub

    ''' <summary>
    ''' Hands the control itself to a host that only knows the ISettingsControl interface.
    ''' </summary>
    Public ReadOnly Property Control As Control Implements ISettingsControl.Control
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Saves only when there are changes. Close is raised only after the save succeeds; if IsDirty
    ''' or Save throws, the control stays open and only the message goes to the host.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            If _settingsService.IsDirty(_settings) Then
                _settingsService.Save(_settings)
            End If
            RaiseEvent Close(Me, New EventArgs)
        Catch ex As Exception
            RaiseEvent ShowErrorMessage(Me, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes without a dirty check or a prompt.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        RaiseEvent Close(Me, New EventArgs)
    End Sub

    Private Sub txtDiverseTargetPath_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtDiverseTargetPath.ButtonClick
        ' The Using block disposes the dialog after each click.
        Using dialog As New FolderBrowserDialog
            ' The dialog starts at the current path only when it names an existing folder;
            ' otherwise it opens at its default.
            If Not String.IsNullOrWhiteSpace(txtDiverseTargetPath.Text) _
                    AndAlso IO.Directory.Exists(txtDiverseTargetPath.Text) Then
                dialog.SelectedPath = txtDiverseTargetPath.Text
            End If
            If dialog.ShowDialog = DialogResult.OK Then
                txtDiverseTargetPath.Text = dialog.SelectedPath
                ' Forces validation of the editor so the chosen folder is checked and committed as
                ' if the user had typed it and left the field.
                txtDiverseTargetPath.DoValidate()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Returns True at once when nothing has changed. Otherwise the host decides through the
    ''' message box event, and an error always blocks closing.
    ''' </summary>
    Public Function IsAllowedToClose() As Boolean Implements ISettingsControl.IsAllowedToClose
        Try
            If _settingsService.IsDirty(_settings) Then
                Dim msg As New MessageBoxEventArgs With {
                    .Message = "Möchten Sie die Änderungen speichern?",
                    .Caption = "Grundlagen",
                    .Buttons = MessageBoxButtons.YesNoCancel,
                    .Icon = MessageBoxIcon.Question
                }
                ' The result is read right after the event returns, so a handler must show the box
                ' and set msg.Result synchronously.
                RaiseEvent ShowMessageBox(Me, msg)

                ' Yes saves and then allows closing, and No allows closing without saving. Cancel,
                ' or any other result including one a handler never set, falls through and returns
                ' False, which keeps the control open.
                Select Case msg.Result
                    Case DialogResult.Yes
                        _settingsService.Save(_settings)
                        Return True
                    Case DialogResult.No
                        Return True
                End Select
                Return False
            End If
            Return True
        Catch ex As Exception
            RaiseEvent ShowErrorMessage(Me, ex.Message)
            Return False
        End Try
    End Function

#Region "Set Datasource"

    ''' <summary>
    ''' Each init method prepares the editors of one section before any binding is attached.
    ''' </summary>
    Private Sub SetDatasources()
        InitControlsAdressen()
        InitControlsDebitoren()
        InitControlsKreditoren()
        InitControlsKst()
        InitControlsKtr()
        InitControlsBuchung()
        InitControlsDiverse()

        ' The data source is set only after every lookup and grid is initialised, so bound values
        ' arrive in editors whose value lists are already filled.
        ' Under Mono a BindingSource drops a DataMember that its data source does not offer when it is
        ' set (here before bsSettings has its type), so each section's source gets its section itself.
        bsAdrSettings.DataSource = _settings.AdresseSettings
        bsDebSettings.DataSource = _settings.DebitorSettings
        bsKredSettings.DataSource = _settings.KreditorSettings
        bsKstSettings.DataSource = _settings.KstSettings
        bsKtrSettings.DataSource = _settings.KtrSettings
        bsBuchungSettings.DataSource = _settings.BuchungSettings
        bsDiverseSettings.DataSource = _settings.DiverseSettings
        bsSettings.DataSource = _settings
    End Sub

    ''' <summary>
    ''' Single-value combos get a value list from GetComboBoxValues. Here the Boolean argument is
    ''' True only for the group combo. Each grid receives its collection from the address section
    ''' along with the service and the value type it uses for lookups.
    ''' </summary>
    Private Sub InitControlsAdressen()
        cboAdrMatchcode.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Adressen_Matchcode, False))
        cboAdrLand.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Laender, False))
        cboAdrSprache.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Sprachen, False))
        cboAdrGruppe.InitControl(_settingsService.GetComboBoxValues(ComboBoxValueType.Adressgruppen, True))

        mgAdrLaender.InitControl(_settings.AdresseSettings.Laender, _settingsService, ComboBoxValueType.Laender)
        mgAdrSprachen.InitControl(_settings.AdresseSettings.Sprachen, _settingsService, ComboBoxValueType.Sprachen)
        mgAdrGruppen.InitControl(_settings.AdresseSettings.Gruppen, _settingsService, ComboBoxValueType.Adressgruppen)
        mgAdrFormularvarianten.InitControl(_settings.AdresseSettings.Formularvarianten, _settingsService, ComboBoxValueType.Formularvarianten)
        mgAdrZKD.InitControl(_settings.AdresseSettings.Zahlungskonditionen, _settingsService, ComboBoxValueType.Zahlungskonditionen)
    End Sub

    Private Sub InitControlsDebitoren()
        ' The same pattern as the addresses applies, with more single-value combos. The Debitor
        ' section's collections go to six grids.
        cboDebMatchcode.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Kreditoren_Matchcode, False))
        cboDebSepaMandat.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Debitoren_SepaMandat, False))
        cboDebSammelkonto.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.SammelkontoDeb, False))
        cboDebGruppe.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Kundengruppen, True))
        cboDebZKD.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Zahlungskonditionen, True))
        cboDebFormularvariante.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Formularvarianten, True))

        cboDebVertreter.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Vertreter, True))
        cboDebTour.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Touren, True))
        cboDebPreisliste.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Preislisten, True))
        cboDebRabattgruppe.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Rabattgruppen, True))

        mgDebSammelkonten.InitControl(_settings.DebitorSettings.Sammelkonten, _settingsService, ComboBoxValueType.SammelkontoDeb)
        mgDebGruppen.InitControl(_settings.DebitorSettings.Gruppen, _settingsService, ComboBoxValueType.Kundengruppen)
        mgDebVertreter.InitControl(_settings.DebitorSettings.Vertreter, _settingsService, ComboBoxValueType.Vertreter)
        mgDebTouren.InitControl(_settings.DebitorSettings.Touren, _settingsService, ComboBoxValueType.Touren)
        mgDebPreislisten.InitControl(_settings.DebitorSettings.Preislisten, _settingsService, ComboBoxValueType.Preislisten)
        mgDebRabattgruppen.InitControl(_settings.DebitorSettings.Rabattgruppen, _settingsService, ComboBoxValueType.Rabattgruppen)

    End Sub

    ''' <summary>
    ''' The pattern mirrors the Debitoren section, with only two grids for Sammelkonten and Gruppen.
    ''' </summary>
    Private Sub InitControlsKreditoren()
        cboKredMatchcode.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Kreditoren_Matchcode, False))
        cboKredSammelkonto.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.SammelkontoKred, False))
        cboKredGruppe.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Lieferantengruppen, True))
        cboKredZKD.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Zahlungskonditionen, True))
        cboKredFormularvariante.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Formularvarianten, True))

        mgKredSammelkonten.InitControl(_settings.KreditorSettings.Sammelkonten, _settingsService, ComboBoxValueType.SammelkontoKred)
        mgKredGruppen.InitControl(_settings.KreditorSettings.Gruppen, _settingsService, ComboBoxValueType.Lieferantengruppen)
    End Sub

    ''' <summary>
    ''' Only the default group combo needs a value list here.
    ''' </summary>
    Private Sub InitControlsKst()
        cboKstDefaultGruppe.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Kostenstellengruppen, True))
    End Sub

    ''' <summary>
    ''' Only the default group combo needs a value list here.
    ''' </summary>
    Private Sub InitControlsKtr()
        cboKtrDefaultGruppe.InitControl(
            _settingsService.GetComboBoxValues(ComboBoxValueType.Kostentraegergruppen, True))
    End Sub

    ''' <summary>
    ''' The four grids edit the Buchung collections. The combos then take extended value lists, with
    ''' the Boolean argument set to False only for the Verwendungszweck combo.
    ''' </summary>
    Private Sub InitControlsBuchung()
        mgBuchungSC.InitControl(_settings.BuchungSettings.Steuercodes, _settingsService, ComboBoxValueType.Steuercodes)
        mgBuchungEinmalDeb.InitControl(_settings.BuchungSettings.Einmaldebitoren, _settingsService, ComboBoxValueType.Einmaldebitoren)
        mgBuchungEinmalKred.InitControl(_settings.BuchungSettings.Einmalkreditoren, _settingsService, ComboBoxValueType.Einmalkreditoren)
        mgBuchungMahnstufen.InitControl(_settings.BuchungSettings.Mahnstufen, _settingsService, ComboBoxValueType.Mahnstufen)

        cboBuchungVerwendungszweck.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Buchungen_Verwendungszweck, False))
        cboBuchungSelbstzahlerDeb.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Debitoren_Selbstzahler, True))
        cboBuchungBankeinzugDeb.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Debitoren_Bankeinzug, True))
        cboBuchungNachnahmeDeb.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Debitoren_Nachnahme, True))
        cboBuchungSelbstzahlerKred.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Kreditoren_Selbstzahler, True))
        cboBuchungBankeinzugKred.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Kreditoren_Bankeinzug, True))
        cboBuchungNachnahmeKred.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Kreditoren_Nachnahme, True))
    End Sub

    ''' <summary>
    ''' Only the file handler combo is filled here; the target path text box needs no list.
    ''' </summary>
    Private Sub InitControlsDiverse()
        cboDiverseFileHandler.InitControl(
            _settingsService.GetComboBoxValues(ExtendedComboBoxType.Diverse_FileHandler, False))

    End Sub

#End Region

    ''' <summary>
    ''' One handler serves the four prefix editors. The sender chooses which settings section
    ''' validates the new value. A failed check sets e.Cancel, so the value is rejected, and the
    ''' section can fill e.ErrorMessage. If the sender is none of the four, e.Cancel is left as it
    ''' was.
    ''' </summary>
    Private Sub ValidateInitialPraefix(sender As Object, e As ValueChangingEventArgs) Handles txtDebInitialPraefix.Validating, txtKredInitialPraefix.Validating, txtKstInitialPraefix.Validating, txtKtrInitialPraefix.Validating
        Dim praefix As String = e.NewValue.ToString
        Select Case True
            Case sender Is txtDebInitialPraefix
                e.Cancel = Not _settings.DebitorSettings.ValidateInitialPraefix(praefix, e.ErrorMessage)
            Case sender Is txtKredInitialPraefix
                e.Cancel = Not _settings.KreditorSettings.ValidateInitialPraefix(praefix, e.ErrorMessage)
            Case sender Is txtKstInitialPraefix
                e.Cancel = Not _settings.KstSettings.ValidateInitialPraefix(praefix, e.ErrorMessage)
            Case sender Is txtKtrInitialPraefix
                e.Cancel = Not _settings.KtrSettings.ValidateInitialPraefix(praefix, e.ErrorMessage)
        End Select
        ' The comparison with the original text shows that the section's method can change the
        ' prefix through its argument. When it does, the adjusted prefix is written back into the
        ' editor, so the user sees the value that was accepted.
        If e.NewValue.ToString <> praefix Then
            CType(sender, LabeledTextEdit).EditValue = praefix
        End If
    End Sub

    Private Sub mgAdrGruppen_Load(sender As Object, e As EventArgs) Handles mgAdrGruppen.Load

    End Sub

    Private Sub chkKredUpdateIfExists_Load(sender As Object, e As EventArgs) Handles chkKredUpdateIfExists.Load

    End Sub
End Class
