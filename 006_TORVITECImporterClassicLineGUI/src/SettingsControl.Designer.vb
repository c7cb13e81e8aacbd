Partial Class SettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsControl))
        Me.tcSettings = New DevExpress.XtraTab.XtraTabControl()
        Me.tpAdresseSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabAdressen = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpAdrDefaults = New DevExpress.XtraTab.XtraTabPage()
        Me.gcAdrDefaults = New DevExpress.XtraEditors.GroupControl()
        Me.cboAdrMatchcode = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.bsAdrSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkAdrUpdateIfExists = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.cboAdrGruppe = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboAdrSprache = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboAdrLand = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.xtpAdrLaender = New DevExpress.XtraTab.XtraTabPage()
        Me.mgAdrLaender = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpAdrSprachen = New DevExpress.XtraTab.XtraTabPage()
        Me.mgAdrSprachen = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpAdrGruppen = New DevExpress.XtraTab.XtraTabPage()
        Me.mgAdrGruppen = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpAdrFormularvariante = New DevExpress.XtraTab.XtraTabPage()
        Me.mgAdrFormularvarianten = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpAdrZKD = New DevExpress.XtraTab.XtraTabPage()
        Me.mgAdrZKD = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.tpDebitorSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabDebitoren = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpDebDefaults = New DevExpress.XtraTab.XtraTabPage()
        Me.gcDebDefaults = New DevExpress.XtraEditors.GroupControl()
        Me.cboDebSepaMandat = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.bsDebSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.cboDebPreisliste = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboDebZKD = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboDebMatchcode = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboDebRabattgruppe = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboDebTour = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboDebFormularvariante = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboDebVertreter = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboDebGruppe = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboDebSammelkonto = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.chkDebUpdateIfExists = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.txtDebInitialPraefix = New TORVITEC.Importer.GUI.Controls.LabeledTextEdit()
        Me.chkDebUseCLKontoForSage = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.xtpDebSammelkonten = New DevExpress.XtraTab.XtraTabPage()
        Me.mgDebSammelkonten = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpDebGruppen = New DevExpress.XtraTab.XtraTabPage()
        Me.mgDebGruppen = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpDebVertreter = New DevExpress.XtraTab.XtraTabPage()
        Me.mgDebVertreter = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpDebTouren = New DevExpress.XtraTab.XtraTabPage()
        Me.mgDebTouren = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpDebPreislisten = New DevExpress.XtraTab.XtraTabPage()
        Me.mgDebPreislisten = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpDebRabattgruppen = New DevExpress.XtraTab.XtraTabPage()
        Me.mgDebRabattgruppen = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.tpKreditorSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabKreditoren = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpKredDefaults = New DevExpress.XtraTab.XtraTabPage()
        Me.gcKredDefaults = New DevExpress.XtraEditors.GroupControl()
        Me.cboKredZKD = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.bsKredSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.cboKredMatchcode = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboKredFormularvariante = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboKredGruppe = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboKredSammelkonto = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.chkKredUpdateIfExists = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.txtKredInitialPraefix = New TORVITEC.Importer.GUI.Controls.LabeledTextEdit()
        Me.chkKredUseCLKontoForSage = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.xtpKredSammelkonten = New DevExpress.XtraTab.XtraTabPage()
        Me.mgKredSammelkonten = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpKredGruppen = New DevExpress.XtraTab.XtraTabPage()
        Me.mgKredGruppen = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.tpKstSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabKostenstellen = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpKstDefaults = New DevExpress.XtraTab.XtraTabPage()
        Me.gcKstDefaults = New DevExpress.XtraEditors.GroupControl()
        Me.cboKstDefaultGruppe = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.bsKstSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkKstUpdateIfExists = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.txtKstInitialPraefix = New TORVITEC.Importer.GUI.Controls.LabeledTextEdit()
        Me.chkKstUseClKontoForSage = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.tpKtrSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabKostentraeger = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpKtrDefaults = New DevExpress.XtraTab.XtraTabPage()
        Me.gcKtrDefaults = New DevExpress.XtraEditors.GroupControl()
        Me.cboKtrDefaultGruppe = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.bsKtrSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkKtrUpdateIfExists = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.txtKtrInitialPraefix = New TORVITEC.Importer.GUI.Controls.LabeledTextEdit()
        Me.chkKtrUseClKontoForSage = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.tpBuchungenSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabBuchungen = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpBuchungDefaults = New DevExpress.XtraTab.XtraTabPage()
        Me.gcBuchungDefaults = New DevExpress.XtraEditors.GroupControl()
        Me.cboBuchungVerwendungszweck = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.bsBuchungSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.txtBuchungSammelKtr = New TORVITEC.Importer.GUI.Controls.LabeledTextEdit()
        Me.txtBuchungSammelKst = New TORVITEC.Importer.GUI.Controls.LabeledTextEdit()
        Me.txtBuchungDefaultBelegnummer = New TORVITEC.Importer.GUI.Controls.LabeledTextEdit()
        Me.txtBuchungKredVerrechnung = New TORVITEC.Importer.GUI.Controls.LabeledTextEdit()
        Me.txtBuchungDebVerrechnung = New TORVITEC.Importer.GUI.Controls.LabeledTextEdit()
        Me.chkBuchungUseSammelkostentraeger = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.chkBuchungUseSammelkostenstelle = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.chkBuchungUseClKontoForSage = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.xtpBuchungSteuercodes = New DevExpress.XtraTab.XtraTabPage()
        Me.mgBuchungSC = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpBuchungEinmalDeb = New DevExpress.XtraTab.XtraTabPage()
        Me.mgBuchungEinmalDeb = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpBuchungEinmalKred = New DevExpress.XtraTab.XtraTabPage()
        Me.mgBuchungEinmalKred = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpBuchungZahlungstyp = New DevExpress.XtraTab.XtraTabPage()
        Me.gcBuchungZKDInkassoKred = New DevExpress.XtraEditors.GroupControl()
        Me.cboBuchungNachnahmeKred = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboBuchungBankeinzugKred = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboBuchungSelbstzahlerKred = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.gcBuchungZKDInkassoDeb = New DevExpress.XtraEditors.GroupControl()
        Me.cboBuchungNachnahmeDeb = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboBuchungBankeinzugDeb = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboBuchungSelbstzahlerDeb = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.xtpBuchungMahnstufen = New DevExpress.XtraTab.XtraTabPage()
        Me.mgBuchungMahnstufen = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.tpDiverseSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabSonstiges = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpSonstiges = New DevExpress.XtraTab.XtraTabPage()
        Me.gcSonstiges = New DevExpress.XtraEditors.GroupControl()
        Me.txtDiverseTargetPath = New TORVITEC.Importer.GUI.Controls.LabeledButtonEdit()
        Me.bsDiverseSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.cboDiverseFileHandler = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.panButtons = New DevExpress.XtraEditors.PanelControl()
        Me.scSeparator = New DevExpress.XtraEditors.SeparatorControl()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.panSettings = New DevExpress.XtraEditors.PanelControl()
        Me.hlpConfluence = New System.Windows.Forms.HelpProvider()
        CType(Me.tcSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcSettings.SuspendLayout()
        Me.tpAdresseSettings.SuspendLayout()
        CType(Me.tabAdressen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAdressen.SuspendLayout()
        Me.xtpAdrDefaults.SuspendLayout()
        CType(Me.gcAdrDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcAdrDefaults.SuspendLayout()
        CType(Me.bsAdrSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.xtpAdrLaender.SuspendLayout()
        Me.xtpAdrSprachen.SuspendLayout()
        Me.xtpAdrGruppen.SuspendLayout()
        Me.xtpAdrFormularvariante.SuspendLayout()
        Me.xtpAdrZKD.SuspendLayout()
        Me.tpDebitorSettings.SuspendLayout()
        CType(Me.tabDebitoren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDebitoren.SuspendLayout()
        Me.xtpDebDefaults.SuspendLayout()
        CType(Me.gcDebDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcDebDefaults.SuspendLayout()
        CType(Me.bsDebSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.xtpDebSammelkonten.SuspendLayout()
        Me.xtpDebGruppen.SuspendLayout()
        Me.xtpDebVertreter.SuspendLayout()
        Me.xtpDebTouren.SuspendLayout()
        Me.xtpDebPreislisten.SuspendLayout()
        Me.xtpDebRabattgruppen.SuspendLayout()
        Me.tpKreditorSettings.SuspendLayout()
        CType(Me.tabKreditoren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabKreditoren.SuspendLayout()
        Me.xtpKredDefaults.SuspendLayout()
        CType(Me.gcKredDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcKredDefaults.SuspendLayout()
        CType(Me.bsKredSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.xtpKredSammelkonten.SuspendLayout()
        Me.xtpKredGruppen.SuspendLayout()
        Me.tpKstSettings.SuspendLayout()
        CType(Me.tabKostenstellen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabKostenstellen.SuspendLayout()
        Me.xtpKstDefaults.SuspendLayout()
        CType(Me.gcKstDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcKstDefaults.SuspendLayout()
        CType(Me.bsKstSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpKtrSettings.SuspendLayout()
        CType(Me.tabKostentraeger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabKostentraeger.SuspendLayout()
        Me.xtpKtrDefaults.SuspendLayout()
        CType(Me.gcKtrDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcKtrDefaults.SuspendLayout()
        CType(Me.bsKtrSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpBuchungenSettings.SuspendLayout()
        CType(Me.tabBuchungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBuchungen.SuspendLayout()
        Me.xtpBuchungDefaults.SuspendLayout()
        CType(Me.gcBuchungDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcBuchungDefaults.SuspendLayout()
        CType(Me.bsBuchungSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.xtpBuchungSteuercodes.SuspendLayout()
        Me.xtpBuchungEinmalDeb.SuspendLayout()
        Me.xtpBuchungEinmalKred.SuspendLayout()
        Me.xtpBuchungZahlungstyp.SuspendLayout()
        CType(Me.gcBuchungZKDInkassoKred, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcBuchungZKDInkassoKred.SuspendLayout()
        CType(Me.gcBuchungZKDInkassoDeb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcBuchungZKDInkassoDeb.SuspendLayout()
        Me.xtpBuchungMahnstufen.SuspendLayout()
        Me.tpDiverseSettings.SuspendLayout()
        CType(Me.tabSonstiges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSonstiges.SuspendLayout()
        Me.xtpSonstiges.SuspendLayout()
        CType(Me.gcSonstiges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcSonstiges.SuspendLayout()
        CType(Me.bsDiverseSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panButtons.SuspendLayout()
        CType(Me.scSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcSettings
        '
        resources.ApplyResources(Me.tcSettings, "tcSettings")
        Me.tcSettings.Name = "tcSettings"
        Me.tcSettings.SelectedTabPage = Me.tpAdresseSettings
        Me.tcSettings.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpAdresseSettings, Me.tpDebitorSettings, Me.tpKreditorSettings, Me.tpKstSettings, Me.tpKtrSettings, Me.tpBuchungenSettings, Me.tpDiverseSettings})
        '
        'tpAdresseSettings
        '
        Me.tpAdresseSettings.Controls.Add(Me.tabAdressen)
        Me.hlpConfluence.SetHelpKeyword(Me.tpAdresseSettings, resources.GetString("tpAdresseSettings.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tpAdresseSettings, CType(resources.GetObject("tpAdresseSettings.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tpAdresseSettings.Name = "tpAdresseSettings"
        Me.hlpConfluence.SetShowHelp(Me.tpAdresseSettings, CType(resources.GetObject("tpAdresseSettings.ShowHelp"), Boolean))
        resources.ApplyResources(Me.tpAdresseSettings, "tpAdresseSettings")
        '
        'tabAdressen
        '
        resources.ApplyResources(Me.tabAdressen, "tabAdressen")
        Me.tabAdressen.Name = "tabAdressen"
        Me.tabAdressen.SelectedTabPage = Me.xtpAdrDefaults
        Me.tabAdressen.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpAdrDefaults, Me.xtpAdrLaender, Me.xtpAdrSprachen, Me.xtpAdrGruppen, Me.xtpAdrFormularvariante, Me.xtpAdrZKD})
        '
        'xtpAdrDefaults
        '
        Me.xtpAdrDefaults.Controls.Add(Me.gcAdrDefaults)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpAdrDefaults, resources.GetString("xtpAdrDefaults.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpAdrDefaults, CType(resources.GetObject("xtpAdrDefaults.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpAdrDefaults.Name = "xtpAdrDefaults"
        Me.hlpConfluence.SetShowHelp(Me.xtpAdrDefaults, CType(resources.GetObject("xtpAdrDefaults.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpAdrDefaults, "xtpAdrDefaults")
        '
        'gcAdrDefaults
        '
        Me.gcAdrDefaults.Controls.Add(Me.cboAdrMatchcode)
        Me.gcAdrDefaults.Controls.Add(Me.chkAdrUpdateIfExists)
        Me.gcAdrDefaults.Controls.Add(Me.cboAdrGruppe)
        Me.gcAdrDefaults.Controls.Add(Me.cboAdrSprache)
        Me.gcAdrDefaults.Controls.Add(Me.cboAdrLand)
        resources.ApplyResources(Me.gcAdrDefaults, "gcAdrDefaults")
        Me.gcAdrDefaults.Name = "gcAdrDefaults"
        '
        'cboAdrMatchcode
        '
        resources.ApplyResources(Me.cboAdrMatchcode, "cboAdrMatchcode")
        Me.cboAdrMatchcode.ColumnValueVisible = False
        Me.cboAdrMatchcode.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsAdrSettings, "MatchcodeMode", True))
        Me.cboAdrMatchcode.EditValue = Nothing
        Me.cboAdrMatchcode.LabelWidth = 250
        Me.cboAdrMatchcode.Name = "cboAdrMatchcode"
        Me.cboAdrMatchcode.ShowColumnHeader = True
        '
        'bsAdrSettings
        '
        Me.bsAdrSettings.AllowNew = True
        Me.bsAdrSettings.DataMember = "AdresseSettings"
        Me.bsAdrSettings.DataSource = Me.bsSettings
        '
        'bsSettings
        '
        Me.bsSettings.AllowNew = True
        Me.bsSettings.DataSource = GetType(TORVITEC.Importer.ClassicLine.Logic.Settings.ISettings)
        '
        'chkAdrUpdateIfExists
        '
        resources.ApplyResources(Me.chkAdrUpdateIfExists, "chkAdrUpdateIfExists")
        Me.chkAdrUpdateIfExists.Checked = False
        Me.chkAdrUpdateIfExists.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsAdrSettings, "UpdateIfExists", True))
        Me.chkAdrUpdateIfExists.EditValue = False
        Me.chkAdrUpdateIfExists.Name = "chkAdrUpdateIfExists"
        '
        'cboAdrGruppe
        '
        resources.ApplyResources(Me.cboAdrGruppe, "cboAdrGruppe")
        Me.cboAdrGruppe.ColumnValueVisible = True
        Me.cboAdrGruppe.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsAdrSettings, "DefaultGruppe", True))
        Me.cboAdrGruppe.EditValue = Nothing
        Me.cboAdrGruppe.LabelWidth = 250
        Me.cboAdrGruppe.Name = "cboAdrGruppe"
        Me.cboAdrGruppe.ShowColumnHeader = True
        '
        'cboAdrSprache
        '
        resources.ApplyResources(Me.cboAdrSprache, "cboAdrSprache")
        Me.cboAdrSprache.ColumnValueVisible = True
        Me.cboAdrSprache.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsAdrSettings, "DefaultSprache", True))
        Me.cboAdrSprache.EditValue = Nothing
        Me.cboAdrSprache.LabelWidth = 250
        Me.cboAdrSprache.Name = "cboAdrSprache"
        Me.cboAdrSprache.ShowColumnHeader = True
        '
        'cboAdrLand
        '
        resources.ApplyResources(Me.cboAdrLand, "cboAdrLand")
        Me.cboAdrLand.ColumnValueVisible = True
        Me.cboAdrLand.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsAdrSettings, "DefaultLand", True))
        Me.cboAdrLand.EditValue = Nothing
        Me.cboAdrLand.LabelWidth = 250
        Me.cboAdrLand.Name = "cboAdrLand"
        Me.cboAdrLand.ShowColumnHeader = True
        '
        'xtpAdrLaender
        '
        Me.xtpAdrLaender.Controls.Add(Me.mgAdrLaender)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpAdrLaender, resources.GetString("xtpAdrLaender.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpAdrLaender, CType(resources.GetObject("xtpAdrLaender.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpAdrLaender.Name = "xtpAdrLaender"
        Me.hlpConfluence.SetShowHelp(Me.xtpAdrLaender, CType(resources.GetObject("xtpAdrLaender.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpAdrLaender, "xtpAdrLaender")
        '
        'mgAdrLaender
        '
        resources.ApplyResources(Me.mgAdrLaender, "mgAdrLaender")
        Me.mgAdrLaender.Name = "mgAdrLaender"
        '
        'xtpAdrSprachen
        '
        Me.xtpAdrSprachen.Controls.Add(Me.mgAdrSprachen)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpAdrSprachen, resources.GetString("xtpAdrSprachen.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpAdrSprachen, CType(resources.GetObject("xtpAdrSprachen.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpAdrSprachen.Name = "xtpAdrSprachen"
        Me.hlpConfluence.SetShowHelp(Me.xtpAdrSprachen, CType(resources.GetObject("xtpAdrSprachen.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpAdrSprachen, "xtpAdrSprachen")
        '
        'mgAdrSprachen
        '
        resources.ApplyResources(Me.mgAdrSprachen, "mgAdrSprachen")
        Me.mgAdrSprachen.Name = "mgAdrSprachen"
        '
        'xtpAdrGruppen
        '
        Me.xtpAdrGruppen.Controls.Add(Me.mgAdrGruppen)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpAdrGruppen, resources.GetString("xtpAdrGruppen.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpAdrGruppen, CType(resources.GetObject("xtpAdrGruppen.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpAdrGruppen.Name = "xtpAdrGruppen"
        Me.hlpConfluence.SetShowHelp(Me.xtpAdrGruppen, CType(resources.GetObject("xtpAdrGruppen.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpAdrGruppen, "xtpAdrGruppen")
        '
        'mgAdrGruppen
        '
        resources.ApplyResources(Me.mgAdrGruppen, "mgAdrGruppen")
        Me.mgAdrGruppen.Name = "mgAdrGruppen"
        '
        'xtpAdrFormularvariante
        '
        Me.xtpAdrFormularvariante.Controls.Add(Me.mgAdrFormularvarianten)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpAdrFormularvariante, resources.GetString("xtpAdrFormularvariante.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpAdrFormularvariante, CType(resources.GetObject("xtpAdrFormularvariante.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpAdrFormularvariante.Name = "xtpAdrFormularvariante"
        Me.hlpConfluence.SetShowHelp(Me.xtpAdrFormularvariante, CType(resources.GetObject("xtpAdrFormularvariante.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpAdrFormularvariante, "xtpAdrFormularvariante")
        '
        'mgAdrFormularvarianten
        '
        resources.ApplyResources(Me.mgAdrFormularvarianten, "mgAdrFormularvarianten")
        Me.mgAdrFormularvarianten.Name = "mgAdrFormularvarianten"
        '
        'xtpAdrZKD
        '
        Me.xtpAdrZKD.Controls.Add(Me.mgAdrZKD)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpAdrZKD, resources.GetString("xtpAdrZKD.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpAdrZKD, CType(resources.GetObject("xtpAdrZKD.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpAdrZKD.Name = "xtpAdrZKD"
        Me.hlpConfluence.SetShowHelp(Me.xtpAdrZKD, CType(resources.GetObject("xtpAdrZKD.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpAdrZKD, "xtpAdrZKD")
        '
        'mgAdrZKD
        '
        resources.ApplyResources(Me.mgAdrZKD, "mgAdrZKD")
        Me.mgAdrZKD.Name = "mgAdrZKD"
        '
        'tpDebitorSettings
        '
        Me.tpDebitorSettings.Controls.Add(Me.tabDebitoren)
        Me.hlpConfluence.SetHelpKeyword(Me.tpDebitorSettings, resources.GetString("tpDebitorSettings.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tpDebitorSettings, CType(resources.GetObject("tpDebitorSettings.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tpDebitorSettings.Name = "tpDebitorSettings"
        Me.hlpConfluence.SetShowHelp(Me.tpDebitorSettings, CType(resources.GetObject("tpDebitorSettings.ShowHelp"), Boolean))
        resources.ApplyResources(Me.tpDebitorSettings, "tpDebitorSettings")
        '
        'tabDebitoren
        '
        resources.ApplyResources(Me.tabDebitoren, "tabDebitoren")
        Me.tabDebitoren.Name = "tabDebitoren"
        Me.tabDebitoren.SelectedTabPage = Me.xtpDebDefaults
        Me.tabDebitoren.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpDebDefaults, Me.xtpDebSammelkonten, Me.xtpDebGruppen, Me.xtpDebVertreter, Me.xtpDebTouren, Me.xtpDebPreislisten, Me.xtpDebRabattgruppen})
        '
        'xtpDebDefaults
        '
        Me.xtpDebDefaults.Controls.Add(Me.gcDebDefaults)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpDebDefaults, resources.GetString("xtpDebDefaults.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpDebDefaults, CType(resources.GetObject("xtpDebDefaults.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpDebDefaults.Name = "xtpDebDefaults"
        Me.hlpConfluence.SetShowHelp(Me.xtpDebDefaults, CType(resources.GetObject("xtpDebDefaults.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpDebDefaults, "xtpDebDefaults")
        '
        'gcDebDefaults
        '
        Me.gcDebDefaults.Controls.Add(Me.cboDebSepaMandat)
        Me.gcDebDefaults.Controls.Add(Me.cboDebPreisliste)
        Me.gcDebDefaults.Controls.Add(Me.cboDebZKD)
        Me.gcDebDefaults.Controls.Add(Me.cboDebMatchcode)
        Me.gcDebDefaults.Controls.Add(Me.cboDebRabattgruppe)
        Me.gcDebDefaults.Controls.Add(Me.cboDebTour)
        Me.gcDebDefaults.Controls.Add(Me.cboDebFormularvariante)
        Me.gcDebDefaults.Controls.Add(Me.cboDebVertreter)
        Me.gcDebDefaults.Controls.Add(Me.cboDebGruppe)
        Me.gcDebDefaults.Controls.Add(Me.cboDebSammelkonto)
        Me.gcDebDefaults.Controls.Add(Me.chkDebUpdateIfExists)
        Me.gcDebDefaults.Controls.Add(Me.txtDebInitialPraefix)
        Me.gcDebDefaults.Controls.Add(Me.chkDebUseCLKontoForSage)
        resources.ApplyResources(Me.gcDebDefaults, "gcDebDefaults")
        Me.gcDebDefaults.Name = "gcDebDefaults"
        '
        'cboDebSepaMandat
        '
        resources.ApplyResources(Me.cboDebSepaMandat, "cboDebSepaMandat")
        Me.cboDebSepaMandat.ColumnValueVisible = False
        Me.cboDebSepaMandat.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "SepaMandatMode", True))
        Me.cboDebSepaMandat.EditValue = Nothing
        Me.cboDebSepaMandat.LabelWidth = 250
        Me.cboDebSepaMandat.Name = "cboDebSepaMandat"
        Me.cboDebSepaMandat.ShowColumnHeader = True
        '
        'bsDebSettings
        '
        Me.bsDebSettings.AllowNew = True
        Me.bsDebSettings.DataMember = "DebitorSettings"
        Me.bsDebSettings.DataSource = Me.bsSettings
        '
        'cboDebPreisliste
        '
        resources.ApplyResources(Me.cboDebPreisliste, "cboDebPreisliste")
        Me.cboDebPreisliste.ColumnValueVisible = True
        Me.cboDebPreisliste.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "DefaultPreisliste", True))
        Me.cboDebPreisliste.EditValue = Nothing
        Me.cboDebPreisliste.LabelWidth = 250
        Me.cboDebPreisliste.Name = "cboDebPreisliste"
        Me.cboDebPreisliste.ShowColumnHeader = True
        '
        'cboDebZKD
        '
        resources.ApplyResources(Me.cboDebZKD, "cboDebZKD")
        Me.cboDebZKD.ColumnValueVisible = True
        Me.cboDebZKD.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "DefaultZKD", True))
        Me.cboDebZKD.EditValue = Nothing
        Me.cboDebZKD.LabelWidth = 250
        Me.cboDebZKD.Name = "cboDebZKD"
        Me.cboDebZKD.ShowColumnHeader = True
        '
        'cboDebMatchcode
        '
        resources.ApplyResources(Me.cboDebMatchcode, "cboDebMatchcode")
        Me.cboDebMatchcode.ColumnValueVisible = False
        Me.cboDebMatchcode.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "MatchcodeMode", True))
        Me.cboDebMatchcode.EditValue = Nothing
        Me.cboDebMatchcode.LabelWidth = 250
        Me.cboDebMatchcode.Name = "cboDebMatchcode"
        Me.cboDebMatchcode.ShowColumnHeader = True
        '
        'cboDebRabattgruppe
        '
        resources.ApplyResources(Me.cboDebRabattgruppe, "cboDebRabattgruppe")
        Me.cboDebRabattgruppe.ColumnValueVisible = True
        Me.cboDebRabattgruppe.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "DefaultRabattgruppe", True))
        Me.cboDebRabattgruppe.EditValue = Nothing
        Me.cboDebRabattgruppe.LabelWidth = 250
        Me.cboDebRabattgruppe.Name = "cboDebRabattgruppe"
        Me.cboDebRabattgruppe.ShowColumnHeader = True
        '
        'cboDebTour
        '
        resources.ApplyResources(Me.cboDebTour, "cboDebTour")
        Me.cboDebTour.ColumnValueVisible = True
        Me.cboDebTour.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "DefaultTour", True))
        Me.cboDebTour.EditValue = Nothing
        Me.cboDebTour.LabelWidth = 250
        Me.cboDebTour.Name = "cboDebTour"
        Me.cboDebTour.ShowColumnHeader = True
        '
        'cboDebFormularvariante
        '
        resources.ApplyResources(Me.cboDebFormularvariante, "cboDebFormularvariante")
        Me.cboDebFormularvariante.ColumnValueVisible = True
        Me.cboDebFormularvariante.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "DefaultFormularvariante", True))
        Me.cboDebFormularvariante.EditValue = Nothing
        Me.cboDebFormularvariante.LabelWidth = 250
        Me.cboDebFormularvariante.Name = "cboDebFormularvariante"
        Me.cboDebFormularvariante.ShowColumnHeader = True
        '
        'cboDebVertreter
        '
        resources.ApplyResources(Me.cboDebVertreter, "cboDebVertreter")
        Me.cboDebVertreter.ColumnValueVisible = True
        Me.cboDebVertreter.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "DefaultVertreter", True))
        Me.cboDebVertreter.EditValue = Nothing
        Me.cboDebVertreter.LabelWidth = 250
        Me.cboDebVertreter.Name = "cboDebVertreter"
        Me.cboDebVertreter.ShowColumnHeader = True
        '
        'cboDebGruppe
        '
        resources.ApplyResources(Me.cboDebGruppe, "cboDebGruppe")
        Me.cboDebGruppe.ColumnValueVisible = True
        Me.cboDebGruppe.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "DefaultGruppe", True))
        Me.cboDebGruppe.EditValue = Nothing
        Me.cboDebGruppe.LabelWidth = 250
        Me.cboDebGruppe.Name = "cboDebGruppe"
        Me.cboDebGruppe.ShowColumnHeader = True
        '
        'cboDebSammelkonto
        '
        resources.ApplyResources(Me.cboDebSammelkonto, "cboDebSammelkonto")
        Me.cboDebSammelkonto.ColumnValueVisible = True
        Me.cboDebSammelkonto.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "DefaultSammelkonto", True))
        Me.cboDebSammelkonto.EditValue = Nothing
        Me.cboDebSammelkonto.LabelWidth = 250
        Me.cboDebSammelkonto.Name = "cboDebSammelkonto"
        Me.cboDebSammelkonto.ShowColumnHeader = True
        '
        'chkDebUpdateIfExists
        '
        resources.ApplyResources(Me.chkDebUpdateIfExists, "chkDebUpdateIfExists")
        Me.chkDebUpdateIfExists.Checked = False
        Me.chkDebUpdateIfExists.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "UpdateIfExists", True))
        Me.chkDebUpdateIfExists.EditValue = False
        Me.chkDebUpdateIfExists.Name = "chkDebUpdateIfExists"
        '
        'txtDebInitialPraefix
        '
        resources.ApplyResources(Me.txtDebInitialPraefix, "txtDebInitialPraefix")
        Me.txtDebInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "InitialPraefix", True))
        Me.txtDebInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ToolTip", Me.bsDebSettings, "InitialPraefixTooltip", True, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.txtDebInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ReadOnly", Me.bsDebSettings, "UseClKontoForSage", True))
        Me.txtDebInitialPraefix.EditValue = Nothing
        Me.txtDebInitialPraefix.LabelWidth = 250
        Me.txtDebInitialPraefix.Name = "txtDebInitialPraefix"
        '
        'chkDebUseCLKontoForSage
        '
        resources.ApplyResources(Me.chkDebUseCLKontoForSage, "chkDebUseCLKontoForSage")
        Me.chkDebUseCLKontoForSage.Checked = False
        Me.chkDebUseCLKontoForSage.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "UseClKontoForSage", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkDebUseCLKontoForSage.EditValue = False
        Me.chkDebUseCLKontoForSage.Name = "chkDebUseCLKontoForSage"
        '
        'xtpDebSammelkonten
        '
        Me.xtpDebSammelkonten.Controls.Add(Me.mgDebSammelkonten)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpDebSammelkonten, resources.GetString("xtpDebSammelkonten.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpDebSammelkonten, CType(resources.GetObject("xtpDebSammelkonten.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpDebSammelkonten.Name = "xtpDebSammelkonten"
        Me.hlpConfluence.SetShowHelp(Me.xtpDebSammelkonten, CType(resources.GetObject("xtpDebSammelkonten.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpDebSammelkonten, "xtpDebSammelkonten")
        '
        'mgDebSammelkonten
        '
        resources.ApplyResources(Me.mgDebSammelkonten, "mgDebSammelkonten")
        Me.mgDebSammelkonten.Name = "mgDebSammelkonten"
        '
        'xtpDebGruppen
        '
        Me.xtpDebGruppen.Controls.Add(Me.mgDebGruppen)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpDebGruppen, resources.GetString("xtpDebGruppen.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpDebGruppen, CType(resources.GetObject("xtpDebGruppen.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpDebGruppen.Name = "xtpDebGruppen"
        Me.hlpConfluence.SetShowHelp(Me.xtpDebGruppen, CType(resources.GetObject("xtpDebGruppen.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpDebGruppen, "xtpDebGruppen")
        '
        'mgDebGruppen
        '
        resources.ApplyResources(Me.mgDebGruppen, "mgDebGruppen")
        Me.mgDebGruppen.Name = "mgDebGruppen"
        '
        'xtpDebVertreter
        '
        Me.xtpDebVertreter.Controls.Add(Me.mgDebVertreter)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpDebVertreter, resources.GetString("xtpDebVertreter.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpDebVertreter, CType(resources.GetObject("xtpDebVertreter.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpDebVertreter.Name = "xtpDebVertreter"
        Me.hlpConfluence.SetShowHelp(Me.xtpDebVertreter, CType(resources.GetObject("xtpDebVertreter.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpDebVertreter, "xtpDebVertreter")
        '
        'mgDebVertreter
        '
        resources.ApplyResources(Me.mgDebVertreter, "mgDebVertreter")
        Me.mgDebVertreter.Name = "mgDebVertreter"
        '
        'xtpDebTouren
        '
        Me.xtpDebTouren.Controls.Add(Me.mgDebTouren)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpDebTouren, resources.GetString("xtpDebTouren.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpDebTouren, CType(resources.GetObject("xtpDebTouren.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpDebTouren.Name = "xtpDebTouren"
        Me.hlpConfluence.SetShowHelp(Me.xtpDebTouren, CType(resources.GetObject("xtpDebTouren.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpDebTouren, "xtpDebTouren")
        '
        'mgDebTouren
        '
        resources.ApplyResources(Me.mgDebTouren, "mgDebTouren")
        Me.mgDebTouren.Name = "mgDebTouren"
        '
        'xtpDebPreislisten
        '
        Me.xtpDebPreislisten.Controls.Add(Me.mgDebPreislisten)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpDebPreislisten, resources.GetString("xtpDebPreislisten.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpDebPreislisten, CType(resources.GetObject("xtpDebPreislisten.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpDebPreislisten.Name = "xtpDebPreislisten"
        Me.hlpConfluence.SetShowHelp(Me.xtpDebPreislisten, CType(resources.GetObject("xtpDebPreislisten.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpDebPreislisten, "xtpDebPreislisten")
        '
        'mgDebPreislisten
        '
        resources.ApplyResources(Me.mgDebPreislisten, "mgDebPreislisten")
        Me.mgDebPreislisten.Name = "mgDebPreislisten"
        '
        'xtpDebRabattgruppen
        '
        Me.xtpDebRabattgruppen.Controls.Add(Me.mgDebRabattgruppen)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpDebRabattgruppen, resources.GetString("xtpDebRabattgruppen.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpDebRabattgruppen, CType(resources.GetObject("xtpDebRabattgruppen.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpDebRabattgruppen.Name = "xtpDebRabattgruppen"
        Me.hlpConfluence.SetShowHelp(Me.xtpDebRabattgruppen, CType(resources.GetObject("xtpDebRabattgruppen.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpDebRabattgruppen, "xtpDebRabattgruppen")
        '
        'mgDebRabattgruppen
        '
        resources.ApplyResources(Me.mgDebRabattgruppen, "mgDebRabattgruppen")
        Me.mgDebRabattgruppen.Name = "mgDebRabattgruppen"
        '
        'tpKreditorSettings
        '
        Me.tpKreditorSettings.Controls.Add(Me.tabKreditoren)
        Me.hlpConfluence.SetHelpKeyword(Me.tpKreditorSettings, resources.GetString("tpKreditorSettings.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tpKreditorSettings, CType(resources.GetObject("tpKreditorSettings.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tpKreditorSettings.Name = "tpKreditorSettings"
        Me.hlpConfluence.SetShowHelp(Me.tpKreditorSettings, CType(resources.GetObject("tpKreditorSettings.ShowHelp"), Boolean))
        resources.ApplyResources(Me.tpKreditorSettings, "tpKreditorSettings")
        '
        'tabKreditoren
        '
        resources.ApplyResources(Me.tabKreditoren, "tabKreditoren")
        Me.tabKreditoren.Name = "tabKreditoren"
        Me.tabKreditoren.SelectedTabPage = Me.xtpKredDefaults
        Me.tabKreditoren.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpKredDefaults, Me.xtpKredSammelkonten, Me.xtpKredGruppen})
        '
        'xtpKredDefaults
        '
        Me.xtpKredDefaults.Controls.Add(Me.gcKredDefaults)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpKredDefaults, resources.GetString("xtpKredDefaults.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpKredDefaults, CType(resources.GetObject("xtpKredDefaults.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpKredDefaults.Name = "xtpKredDefaults"
        Me.hlpConfluence.SetShowHelp(Me.xtpKredDefaults, CType(resources.GetObject("xtpKredDefaults.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpKredDefaults, "xtpKredDefaults")
        '
        'gcKredDefaults
        '
        Me.gcKredDefaults.Controls.Add(Me.cboKredZKD)
        Me.gcKredDefaults.Controls.Add(Me.cboKredMatchcode)
        Me.gcKredDefaults.Controls.Add(Me.cboKredFormularvariante)
        Me.gcKredDefaults.Controls.Add(Me.cboKredGruppe)
        Me.gcKredDefaults.Controls.Add(Me.cboKredSammelkonto)
        Me.gcKredDefaults.Controls.Add(Me.chkKredUpdateIfExists)
        Me.gcKredDefaults.Controls.Add(Me.txtKredInitialPraefix)
        Me.gcKredDefaults.Controls.Add(Me.chkKredUseCLKontoForSage)
        resources.ApplyResources(Me.gcKredDefaults, "gcKredDefaults")
        Me.gcKredDefaults.Name = "gcKredDefaults"
        '
        'cboKredZKD
        '
        resources.ApplyResources(Me.cboKredZKD, "cboKredZKD")
        Me.cboKredZKD.ColumnValueVisible = True
        Me.cboKredZKD.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKredSettings, "DefaultZKD", True))
        Me.cboKredZKD.EditValue = Nothing
        Me.cboKredZKD.LabelWidth = 250
        Me.cboKredZKD.Name = "cboKredZKD"
        Me.cboKredZKD.ShowColumnHeader = True
        '
        'bsKredSettings
        '
        Me.bsKredSettings.AllowNew = True
        Me.bsKredSettings.DataMember = "KreditorSettings"
        Me.bsKredSettings.DataSource = Me.bsSettings
        '
        'cboKredMatchcode
        '
        resources.ApplyResources(Me.cboKredMatchcode, "cboKredMatchcode")
        Me.cboKredMatchcode.ColumnValueVisible = False
        Me.cboKredMatchcode.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKredSettings, "MatchcodeMode", True))
        Me.cboKredMatchcode.EditValue = Nothing
        Me.cboKredMatchcode.LabelWidth = 250
        Me.cboKredMatchcode.Name = "cboKredMatchcode"
        Me.cboKredMatchcode.ShowColumnHeader = True
        '
        'cboKredFormularvariante
        '
        resources.ApplyResources(Me.cboKredFormularvariante, "cboKredFormularvariante")
        Me.cboKredFormularvariante.ColumnValueVisible = True
        Me.cboKredFormularvariante.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKredSettings, "DefaultFormularvariante", True))
        Me.cboKredFormularvariante.EditValue = Nothing
        Me.cboKredFormularvariante.LabelWidth = 250
        Me.cboKredFormularvariante.Name = "cboKredFormularvariante"
        Me.cboKredFormularvariante.ShowColumnHeader = True
        '
        'cboKredGruppe
        '
        resources.ApplyResources(Me.cboKredGruppe, "cboKredGruppe")
        Me.cboKredGruppe.ColumnValueVisible = True
        Me.cboKredGruppe.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKredSettings, "DefaultGruppe", True))
        Me.cboKredGruppe.EditValue = Nothing
        Me.cboKredGruppe.LabelWidth = 250
        Me.cboKredGruppe.Name = "cboKredGruppe"
        Me.cboKredGruppe.ShowColumnHeader = True
        '
        'cboKredSammelkonto
        '
        resources.ApplyResources(Me.cboKredSammelkonto, "cboKredSammelkonto")
        Me.cboKredSammelkonto.ColumnValueVisible = True
        Me.cboKredSammelkonto.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKredSettings, "DefaultSammelkonto", True))
        Me.cboKredSammelkonto.EditValue = Nothing
        Me.cboKredSammelkonto.LabelWidth = 250
        Me.cboKredSammelkonto.Name = "cboKredSammelkonto"
        Me.cboKredSammelkonto.ShowColumnHeader = True
        '
        'chkKredUpdateIfExists
        '
        resources.ApplyResources(Me.chkKredUpdateIfExists, "chkKredUpdateIfExists")
        Me.chkKredUpdateIfExists.Checked = False
        Me.chkKredUpdateIfExists.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKredSettings, "UpdateIfExists", True))
        Me.chkKredUpdateIfExists.EditValue = False
        Me.chkKredUpdateIfExists.Name = "chkKredUpdateIfExists"
        '
        'txtKredInitialPraefix
        '
        resources.ApplyResources(Me.txtKredInitialPraefix, "txtKredInitialPraefix")
        Me.txtKredInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKredSettings, "InitialPraefix", True))
        Me.txtKredInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ReadOnly", Me.bsKredSettings, "UseClKontoForSage", True))
        Me.txtKredInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ToolTip", Me.bsKredSettings, "InitialPraefixTooltip", True, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.txtKredInitialPraefix.EditValue = Nothing
        Me.txtKredInitialPraefix.LabelWidth = 250
        Me.txtKredInitialPraefix.Name = "txtKredInitialPraefix"
        '
        'chkKredUseCLKontoForSage
        '
        resources.ApplyResources(Me.chkKredUseCLKontoForSage, "chkKredUseCLKontoForSage")
        Me.chkKredUseCLKontoForSage.Checked = False
        Me.chkKredUseCLKontoForSage.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKredSettings, "UseClKontoForSage", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkKredUseCLKontoForSage.EditValue = False
        Me.chkKredUseCLKontoForSage.Name = "chkKredUseCLKontoForSage"
        '
        'xtpKredSammelkonten
        '
        Me.xtpKredSammelkonten.Controls.Add(Me.mgKredSammelkonten)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpKredSammelkonten, resources.GetString("xtpKredSammelkonten.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpKredSammelkonten, CType(resources.GetObject("xtpKredSammelkonten.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpKredSammelkonten.Name = "xtpKredSammelkonten"
        Me.hlpConfluence.SetShowHelp(Me.xtpKredSammelkonten, CType(resources.GetObject("xtpKredSammelkonten.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpKredSammelkonten, "xtpKredSammelkonten")
        '
        'mgKredSammelkonten
        '
        resources.ApplyResources(Me.mgKredSammelkonten, "mgKredSammelkonten")
        Me.mgKredSammelkonten.Name = "mgKredSammelkonten"
        '
        'xtpKredGruppen
        '
        Me.xtpKredGruppen.Controls.Add(Me.mgKredGruppen)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpKredGruppen, resources.GetString("xtpKredGruppen.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpKredGruppen, CType(resources.GetObject("xtpKredGruppen.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpKredGruppen.Name = "xtpKredGruppen"
        Me.hlpConfluence.SetShowHelp(Me.xtpKredGruppen, CType(resources.GetObject("xtpKredGruppen.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpKredGruppen, "xtpKredGruppen")
        '
        'mgKredGruppen
        '
        resources.ApplyResources(Me.mgKredGruppen, "mgKredGruppen")
        Me.mgKredGruppen.Name = "mgKredGruppen"
        '
        'tpKstSettings
        '
        Me.tpKstSettings.Controls.Add(Me.tabKostenstellen)
        Me.hlpConfluence.SetHelpKeyword(Me.tpKstSettings, resources.GetString("tpKstSettings.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tpKstSettings, CType(resources.GetObject("tpKstSettings.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tpKstSettings.Name = "tpKstSettings"
        Me.hlpConfluence.SetShowHelp(Me.tpKstSettings, CType(resources.GetObject("tpKstSettings.ShowHelp"), Boolean))
        resources.ApplyResources(Me.tpKstSettings, "tpKstSettings")
        '
        'tabKostenstellen
        '
        resources.ApplyResources(Me.tabKostenstellen, "tabKostenstellen")
        Me.tabKostenstellen.Name = "tabKostenstellen"
        Me.tabKostenstellen.SelectedTabPage = Me.xtpKstDefaults
        Me.tabKostenstellen.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpKstDefaults})
        '
        'xtpKstDefaults
        '
        Me.xtpKstDefaults.Controls.Add(Me.gcKstDefaults)
        Me.xtpKstDefaults.Name = "xtpKstDefaults"
        resources.ApplyResources(Me.xtpKstDefaults, "xtpKstDefaults")
        '
        'gcKstDefaults
        '
        Me.gcKstDefaults.Controls.Add(Me.cboKstDefaultGruppe)
        Me.gcKstDefaults.Controls.Add(Me.chkKstUpdateIfExists)
        Me.gcKstDefaults.Controls.Add(Me.txtKstInitialPraefix)
        Me.gcKstDefaults.Controls.Add(Me.chkKstUseClKontoForSage)
        resources.ApplyResources(Me.gcKstDefaults, "gcKstDefaults")
        Me.gcKstDefaults.Name = "gcKstDefaults"
        '
        'cboKstDefaultGruppe
        '
        resources.ApplyResources(Me.cboKstDefaultGruppe, "cboKstDefaultGruppe")
        Me.cboKstDefaultGruppe.ColumnValueVisible = True
        Me.cboKstDefaultGruppe.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKstSettings, "DefaultGruppe", True))
        Me.cboKstDefaultGruppe.EditValue = Nothing
        Me.cboKstDefaultGruppe.LabelWidth = 250
        Me.cboKstDefaultGruppe.Name = "cboKstDefaultGruppe"
        Me.cboKstDefaultGruppe.ShowColumnHeader = True
        '
        'bsKstSettings
        '
        Me.bsKstSettings.AllowNew = True
        Me.bsKstSettings.DataMember = "KstSettings"
        Me.bsKstSettings.DataSource = Me.bsSettings
        '
        'chkKstUpdateIfExists
        '
        resources.ApplyResources(Me.chkKstUpdateIfExists, "chkKstUpdateIfExists")
        Me.chkKstUpdateIfExists.Checked = False
        Me.chkKstUpdateIfExists.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKstSettings, "UpdateIfExists", True))
        Me.chkKstUpdateIfExists.EditValue = False
        Me.chkKstUpdateIfExists.Name = "chkKstUpdateIfExists"
        '
        'txtKstInitialPraefix
        '
        resources.ApplyResources(Me.txtKstInitialPraefix, "txtKstInitialPraefix")
        Me.txtKstInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKstSettings, "InitialPraefix", True))
        Me.txtKstInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ReadOnly", Me.bsKstSettings, "UseClKontoForSage", True))
        Me.txtKstInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ToolTip", Me.bsKstSettings, "InitialPraefixTooltip", True, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.txtKstInitialPraefix.EditValue = Nothing
        Me.txtKstInitialPraefix.LabelWidth = 250
        Me.txtKstInitialPraefix.Name = "txtKstInitialPraefix"
        '
        'chkKstUseClKontoForSage
        '
        resources.ApplyResources(Me.chkKstUseClKontoForSage, "chkKstUseClKontoForSage")
        Me.chkKstUseClKontoForSage.Checked = False
        Me.chkKstUseClKontoForSage.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKstSettings, "UseClKontoForSage", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkKstUseClKontoForSage.EditValue = False
        Me.chkKstUseClKontoForSage.Name = "chkKstUseClKontoForSage"
        '
        'tpKtrSettings
        '
        Me.tpKtrSettings.Controls.Add(Me.tabKostentraeger)
        Me.hlpConfluence.SetHelpKeyword(Me.tpKtrSettings, resources.GetString("tpKtrSettings.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tpKtrSettings, CType(resources.GetObject("tpKtrSettings.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tpKtrSettings.Name = "tpKtrSettings"
        Me.hlpConfluence.SetShowHelp(Me.tpKtrSettings, CType(resources.GetObject("tpKtrSettings.ShowHelp"), Boolean))
        resources.ApplyResources(Me.tpKtrSettings, "tpKtrSettings")
        '
        'tabKostentraeger
        '
        resources.ApplyResources(Me.tabKostentraeger, "tabKostentraeger")
        Me.tabKostentraeger.Name = "tabKostentraeger"
        Me.tabKostentraeger.SelectedTabPage = Me.xtpKtrDefaults
        Me.tabKostentraeger.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpKtrDefaults})
        '
        'xtpKtrDefaults
        '
        Me.xtpKtrDefaults.Controls.Add(Me.gcKtrDefaults)
        Me.xtpKtrDefaults.Name = "xtpKtrDefaults"
        resources.ApplyResources(Me.xtpKtrDefaults, "xtpKtrDefaults")
        '
        'gcKtrDefaults
        '
        Me.gcKtrDefaults.Controls.Add(Me.cboKtrDefaultGruppe)
        Me.gcKtrDefaults.Controls.Add(Me.chkKtrUpdateIfExists)
        Me.gcKtrDefaults.Controls.Add(Me.txtKtrInitialPraefix)
        Me.gcKtrDefaults.Controls.Add(Me.chkKtrUseClKontoForSage)
        resources.ApplyResources(Me.gcKtrDefaults, "gcKtrDefaults")
        Me.gcKtrDefaults.Name = "gcKtrDefaults"
        '
        'cboKtrDefaultGruppe
        '
        resources.ApplyResources(Me.cboKtrDefaultGruppe, "cboKtrDefaultGruppe")
        Me.cboKtrDefaultGruppe.ColumnValueVisible = True
        Me.cboKtrDefaultGruppe.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKtrSettings, "DefaultGruppe", True))
        Me.cboKtrDefaultGruppe.EditValue = Nothing
        Me.cboKtrDefaultGruppe.LabelWidth = 250
        Me.cboKtrDefaultGruppe.Name = "cboKtrDefaultGruppe"
        Me.cboKtrDefaultGruppe.ShowColumnHeader = True
        '
        'bsKtrSettings
        '
        Me.bsKtrSettings.AllowNew = True
        Me.bsKtrSettings.DataMember = "KtrSettings"
        Me.bsKtrSettings.DataSource = Me.bsSettings
        '
        'chkKtrUpdateIfExists
        '
        resources.ApplyResources(Me.chkKtrUpdateIfExists, "chkKtrUpdateIfExists")
        Me.chkKtrUpdateIfExists.Checked = False
        Me.chkKtrUpdateIfExists.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKtrSettings, "UpdateIfExists", True))
        Me.chkKtrUpdateIfExists.EditValue = False
        Me.chkKtrUpdateIfExists.Name = "chkKtrUpdateIfExists"
        '
        'txtKtrInitialPraefix
        '
        resources.ApplyResources(Me.txtKtrInitialPraefix, "txtKtrInitialPraefix")
        Me.txtKtrInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKtrSettings, "InitialPraefix", True))
        Me.txtKtrInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ToolTip", Me.bsKtrSettings, "InitialPraefixTooltip", True, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.txtKtrInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ReadOnly", Me.bsKtrSettings, "UseClKontoForSage", True))
        Me.txtKtrInitialPraefix.EditValue = Nothing
        Me.txtKtrInitialPraefix.LabelWidth = 250
        Me.txtKtrInitialPraefix.Name = "txtKtrInitialPraefix"
        '
        'chkKtrUseClKontoForSage
        '
        resources.ApplyResources(Me.chkKtrUseClKontoForSage, "chkKtrUseClKontoForSage")
        Me.chkKtrUseClKontoForSage.Checked = False
        Me.chkKtrUseClKontoForSage.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKtrSettings, "UseClKontoForSage", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkKtrUseClKontoForSage.EditValue = False
        Me.chkKtrUseClKontoForSage.Name = "chkKtrUseClKontoForSage"
        '
        'tpBuchungenSettings
        '
        Me.tpBuchungenSettings.Controls.Add(Me.tabBuchungen)
        Me.hlpConfluence.SetHelpKeyword(Me.tpBuchungenSettings, resources.GetString("tpBuchungenSettings.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tpBuchungenSettings, CType(resources.GetObject("tpBuchungenSettings.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tpBuchungenSettings.Name = "tpBuchungenSettings"
        Me.hlpConfluence.SetShowHelp(Me.tpBuchungenSettings, CType(resources.GetObject("tpBuchungenSettings.ShowHelp"), Boolean))
        resources.ApplyResources(Me.tpBuchungenSettings, "tpBuchungenSettings")
        '
        'tabBuchungen
        '
        resources.ApplyResources(Me.tabBuchungen, "tabBuchungen")
        Me.tabBuchungen.Name = "tabBuchungen"
        Me.tabBuchungen.SelectedTabPage = Me.xtpBuchungDefaults
        Me.tabBuchungen.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpBuchungDefaults, Me.xtpBuchungSteuercodes, Me.xtpBuchungEinmalDeb, Me.xtpBuchungEinmalKred, Me.xtpBuchungZahlungstyp, Me.xtpBuchungMahnstufen})
        '
        'xtpBuchungDefaults
        '
        Me.xtpBuchungDefaults.Controls.Add(Me.gcBuchungDefaults)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpBuchungDefaults, resources.GetString("xtpBuchungDefaults.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpBuchungDefaults, CType(resources.GetObject("xtpBuchungDefaults.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpBuchungDefaults.Name = "xtpBuchungDefaults"
        Me.hlpConfluence.SetShowHelp(Me.xtpBuchungDefaults, CType(resources.GetObject("xtpBuchungDefaults.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpBuchungDefaults, "xtpBuchungDefaults")
        '
        'gcBuchungDefaults
        '
        Me.gcBuchungDefaults.Controls.Add(Me.cboBuchungVerwendungszweck)
        Me.gcBuchungDefaults.Controls.Add(Me.txtBuchungSammelKtr)
        Me.gcBuchungDefaults.Controls.Add(Me.txtBuchungSammelKst)
        Me.gcBuchungDefaults.Controls.Add(Me.txtBuchungDefaultBelegnummer)
        Me.gcBuchungDefaults.Controls.Add(Me.txtBuchungKredVerrechnung)
        Me.gcBuchungDefaults.Controls.Add(Me.txtBuchungDebVerrechnung)
        Me.gcBuchungDefaults.Controls.Add(Me.chkBuchungUseSammelkostentraeger)
        Me.gcBuchungDefaults.Controls.Add(Me.chkBuchungUseSammelkostenstelle)
        Me.gcBuchungDefaults.Controls.Add(Me.chkBuchungUseClKontoForSage)
        resources.ApplyResources(Me.gcBuchungDefaults, "gcBuchungDefaults")
        Me.gcBuchungDefaults.Name = "gcBuchungDefaults"
        '
        'cboBuchungVerwendungszweck
        '
        resources.ApplyResources(Me.cboBuchungVerwendungszweck, "cboBuchungVerwendungszweck")
        Me.cboBuchungVerwendungszweck.ColumnValueVisible = False
        Me.cboBuchungVerwendungszweck.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "Verwendungszweck", True))
        Me.cboBuchungVerwendungszweck.EditValue = Nothing
        Me.cboBuchungVerwendungszweck.LabelWidth = 250
        Me.cboBuchungVerwendungszweck.Name = "cboBuchungVerwendungszweck"
        Me.cboBuchungVerwendungszweck.ShowColumnHeader = True
        '
        'bsBuchungSettings
        '
        Me.bsBuchungSettings.AllowNew = True
        Me.bsBuchungSettings.DataMember = "BuchungSettings"
        Me.bsBuchungSettings.DataSource = Me.bsSettings
        '
        'txtBuchungSammelKtr
        '
        resources.ApplyResources(Me.txtBuchungSammelKtr, "txtBuchungSammelKtr")
        Me.txtBuchungSammelKtr.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "SammelKtrKonto", True))
        Me.txtBuchungSammelKtr.EditValue = Nothing
        Me.txtBuchungSammelKtr.LabelWidth = 250
        Me.txtBuchungSammelKtr.Name = "txtBuchungSammelKtr"
        '
        'txtBuchungSammelKst
        '
        resources.ApplyResources(Me.txtBuchungSammelKst, "txtBuchungSammelKst")
        Me.txtBuchungSammelKst.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "SammelKstKonto", True))
        Me.txtBuchungSammelKst.EditValue = Nothing
        Me.txtBuchungSammelKst.LabelWidth = 250
        Me.txtBuchungSammelKst.Name = "txtBuchungSammelKst"
        '
        'txtBuchungDefaultBelegnummer
        '
        resources.ApplyResources(Me.txtBuchungDefaultBelegnummer, "txtBuchungDefaultBelegnummer")
        Me.txtBuchungDefaultBelegnummer.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "StandardBelegnummer", True))
        Me.txtBuchungDefaultBelegnummer.EditValue = Nothing
        Me.txtBuchungDefaultBelegnummer.LabelWidth = 250
        Me.txtBuchungDefaultBelegnummer.Name = "txtBuchungDefaultBelegnummer"
        '
        'txtBuchungKredVerrechnung
        '
        resources.ApplyResources(Me.txtBuchungKredVerrechnung, "txtBuchungKredVerrechnung")
        Me.txtBuchungKredVerrechnung.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "KreditorVerrechnungskonto", True))
        Me.txtBuchungKredVerrechnung.EditValue = Nothing
        Me.txtBuchungKredVerrechnung.LabelWidth = 250
        Me.txtBuchungKredVerrechnung.Name = "txtBuchungKredVerrechnung"
        '
        'txtBuchungDebVerrechnung
        '
        resources.ApplyResources(Me.txtBuchungDebVerrechnung, "txtBuchungDebVerrechnung")
        Me.txtBuchungDebVerrechnung.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "DebitorVerrechnungskonto", True))
        Me.txtBuchungDebVerrechnung.EditValue = Nothing
        Me.txtBuchungDebVerrechnung.LabelWidth = 250
        Me.txtBuchungDebVerrechnung.Name = "txtBuchungDebVerrechnung"
        '
        'chkBuchungUseSammelkostentraeger
        '
        resources.ApplyResources(Me.chkBuchungUseSammelkostentraeger, "chkBuchungUseSammelkostentraeger")
        Me.chkBuchungUseSammelkostentraeger.Checked = False
        Me.chkBuchungUseSammelkostentraeger.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "UseSammelkostentraeger", True))
        Me.chkBuchungUseSammelkostentraeger.EditValue = False
        Me.chkBuchungUseSammelkostentraeger.Name = "chkBuchungUseSammelkostentraeger"
        '
        'chkBuchungUseSammelkostenstelle
        '
        resources.ApplyResources(Me.chkBuchungUseSammelkostenstelle, "chkBuchungUseSammelkostenstelle")
        Me.chkBuchungUseSammelkostenstelle.Checked = False
        Me.chkBuchungUseSammelkostenstelle.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "UseSammelkostenstelle", True))
        Me.chkBuchungUseSammelkostenstelle.EditValue = False
        Me.chkBuchungUseSammelkostenstelle.Name = "chkBuchungUseSammelkostenstelle"
        '
        'chkBuchungUseClKontoForSage
        '
        resources.ApplyResources(Me.chkBuchungUseClKontoForSage, "chkBuchungUseClKontoForSage")
        Me.chkBuchungUseClKontoForSage.Checked = False
        Me.chkBuchungUseClKontoForSage.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "UseClKontoForSage", True))
        Me.chkBuchungUseClKontoForSage.EditValue = False
        Me.chkBuchungUseClKontoForSage.Name = "chkBuchungUseClKontoForSage"
        '
        'xtpBuchungSteuercodes
        '
        Me.xtpBuchungSteuercodes.Controls.Add(Me.mgBuchungSC)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpBuchungSteuercodes, resources.GetString("xtpBuchungSteuercodes.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpBuchungSteuercodes, CType(resources.GetObject("xtpBuchungSteuercodes.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpBuchungSteuercodes.Name = "xtpBuchungSteuercodes"
        Me.hlpConfluence.SetShowHelp(Me.xtpBuchungSteuercodes, CType(resources.GetObject("xtpBuchungSteuercodes.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpBuchungSteuercodes, "xtpBuchungSteuercodes")
        '
        'mgBuchungSC
        '
        resources.ApplyResources(Me.mgBuchungSC, "mgBuchungSC")
        Me.mgBuchungSC.Name = "mgBuchungSC"
        '
        'xtpBuchungEinmalDeb
        '
        Me.xtpBuchungEinmalDeb.Controls.Add(Me.mgBuchungEinmalDeb)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpBuchungEinmalDeb, resources.GetString("xtpBuchungEinmalDeb.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpBuchungEinmalDeb, CType(resources.GetObject("xtpBuchungEinmalDeb.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpBuchungEinmalDeb.Name = "xtpBuchungEinmalDeb"
        Me.hlpConfluence.SetShowHelp(Me.xtpBuchungEinmalDeb, CType(resources.GetObject("xtpBuchungEinmalDeb.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpBuchungEinmalDeb, "xtpBuchungEinmalDeb")
        '
        'mgBuchungEinmalDeb
        '
        resources.ApplyResources(Me.mgBuchungEinmalDeb, "mgBuchungEinmalDeb")
        Me.mgBuchungEinmalDeb.Name = "mgBuchungEinmalDeb"
        '
        'xtpBuchungEinmalKred
        '
        Me.xtpBuchungEinmalKred.Controls.Add(Me.mgBuchungEinmalKred)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpBuchungEinmalKred, resources.GetString("xtpBuchungEinmalKred.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpBuchungEinmalKred, CType(resources.GetObject("xtpBuchungEinmalKred.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpBuchungEinmalKred.Name = "xtpBuchungEinmalKred"
        Me.hlpConfluence.SetShowHelp(Me.xtpBuchungEinmalKred, CType(resources.GetObject("xtpBuchungEinmalKred.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpBuchungEinmalKred, "xtpBuchungEinmalKred")
        '
        'mgBuchungEinmalKred
        '
        resources.ApplyResources(Me.mgBuchungEinmalKred, "mgBuchungEinmalKred")
        Me.mgBuchungEinmalKred.Name = "mgBuchungEinmalKred"
        '
        'xtpBuchungZahlungstyp
        '
        Me.xtpBuchungZahlungstyp.Controls.Add(Me.gcBuchungZKDInkassoKred)
        Me.xtpBuchungZahlungstyp.Controls.Add(Me.gcBuchungZKDInkassoDeb)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpBuchungZahlungstyp, resources.GetString("xtpBuchungZahlungstyp.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpBuchungZahlungstyp, CType(resources.GetObject("xtpBuchungZahlungstyp.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpBuchungZahlungstyp.Name = "xtpBuchungZahlungstyp"
        Me.hlpConfluence.SetShowHelp(Me.xtpBuchungZahlungstyp, CType(resources.GetObject("xtpBuchungZahlungstyp.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpBuchungZahlungstyp, "xtpBuchungZahlungstyp")
        '
        'gcBuchungZKDInkassoKred
        '
        Me.gcBuchungZKDInkassoKred.Controls.Add(Me.cboBuchungNachnahmeKred)
        Me.gcBuchungZKDInkassoKred.Controls.Add(Me.cboBuchungBankeinzugKred)
        Me.gcBuchungZKDInkassoKred.Controls.Add(Me.cboBuchungSelbstzahlerKred)
        resources.ApplyResources(Me.gcBuchungZKDInkassoKred, "gcBuchungZKDInkassoKred")
        Me.gcBuchungZKDInkassoKred.Name = "gcBuchungZKDInkassoKred"
        '
        'cboBuchungNachnahmeKred
        '
        resources.ApplyResources(Me.cboBuchungNachnahmeKred, "cboBuchungNachnahmeKred")
        Me.cboBuchungNachnahmeKred.ColumnValueVisible = True
        Me.cboBuchungNachnahmeKred.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "InkassoNachnahmeKred", True))
        Me.cboBuchungNachnahmeKred.EditValue = Nothing
        Me.cboBuchungNachnahmeKred.LabelWidth = 250
        Me.cboBuchungNachnahmeKred.Name = "cboBuchungNachnahmeKred"
        Me.cboBuchungNachnahmeKred.ShowColumnHeader = True
        '
        'cboBuchungBankeinzugKred
        '
        resources.ApplyResources(Me.cboBuchungBankeinzugKred, "cboBuchungBankeinzugKred")
        Me.cboBuchungBankeinzugKred.ColumnValueVisible = True
        Me.cboBuchungBankeinzugKred.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "InkassoBankeinzugKred", True))
        Me.cboBuchungBankeinzugKred.EditValue = Nothing
        Me.cboBuchungBankeinzugKred.LabelWidth = 250
        Me.cboBuchungBankeinzugKred.Name = "cboBuchungBankeinzugKred"
        Me.cboBuchungBankeinzugKred.ShowColumnHeader = True
        '
        'cboBuchungSelbstzahlerKred
        '
        resources.ApplyResources(Me.cboBuchungSelbstzahlerKred, "cboBuchungSelbstzahlerKred")
        Me.cboBuchungSelbstzahlerKred.ColumnValueVisible = True
        Me.cboBuchungSelbstzahlerKred.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "InkassoSelbstzahlerKred", True))
        Me.cboBuchungSelbstzahlerKred.EditValue = Nothing
        Me.cboBuchungSelbstzahlerKred.LabelWidth = 250
        Me.cboBuchungSelbstzahlerKred.Name = "cboBuchungSelbstzahlerKred"
        Me.cboBuchungSelbstzahlerKred.ShowColumnHeader = True
        '
        'gcBuchungZKDInkassoDeb
        '
        Me.gcBuchungZKDInkassoDeb.Controls.Add(Me.cboBuchungNachnahmeDeb)
        Me.gcBuchungZKDInkassoDeb.Controls.Add(Me.cboBuchungBankeinzugDeb)
        Me.gcBuchungZKDInkassoDeb.Controls.Add(Me.cboBuchungSelbstzahlerDeb)
        resources.ApplyResources(Me.gcBuchungZKDInkassoDeb, "gcBuchungZKDInkassoDeb")
        Me.gcBuchungZKDInkassoDeb.Name = "gcBuchungZKDInkassoDeb"
        '
        'cboBuchungNachnahmeDeb
        '
        resources.ApplyResources(Me.cboBuchungNachnahmeDeb, "cboBuchungNachnahmeDeb")
        Me.cboBuchungNachnahmeDeb.ColumnValueVisible = True
        Me.cboBuchungNachnahmeDeb.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "InkassoNachnahmeDeb", True))
        Me.cboBuchungNachnahmeDeb.EditValue = Nothing
        Me.cboBuchungNachnahmeDeb.LabelWidth = 250
        Me.cboBuchungNachnahmeDeb.Name = "cboBuchungNachnahmeDeb"
        Me.cboBuchungNachnahmeDeb.ShowColumnHeader = True
        '
        'cboBuchungBankeinzugDeb
        '
        resources.ApplyResources(Me.cboBuchungBankeinzugDeb, "cboBuchungBankeinzugDeb")
        Me.cboBuchungBankeinzugDeb.ColumnValueVisible = True
        Me.cboBuchungBankeinzugDeb.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "InkassoBankeinzugDeb", True))
        Me.cboBuchungBankeinzugDeb.EditValue = Nothing
        Me.cboBuchungBankeinzugDeb.LabelWidth = 250
        Me.cboBuchungBankeinzugDeb.Name = "cboBuchungBankeinzugDeb"
        Me.cboBuchungBankeinzugDeb.ShowColumnHeader = True
        '
        'cboBuchungSelbstzahlerDeb
        '
        resources.ApplyResources(Me.cboBuchungSelbstzahlerDeb, "cboBuchungSelbstzahlerDeb")
        Me.cboBuchungSelbstzahlerDeb.ColumnValueVisible = True
        Me.cboBuchungSelbstzahlerDeb.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungSettings, "InkassoSelbstzahlerDeb", True))
        Me.cboBuchungSelbstzahlerDeb.EditValue = Nothing
        Me.cboBuchungSelbstzahlerDeb.LabelWidth = 250
        Me.cboBuchungSelbstzahlerDeb.Name = "cboBuchungSelbstzahlerDeb"
        Me.cboBuchungSelbstzahlerDeb.ShowColumnHeader = True
        '
        'xtpBuchungMahnstufen
        '
        Me.xtpBuchungMahnstufen.Controls.Add(Me.mgBuchungMahnstufen)
        Me.hlpConfluence.SetHelpKeyword(Me.xtpBuchungMahnstufen, resources.GetString("xtpBuchungMahnstufen.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.xtpBuchungMahnstufen, CType(resources.GetObject("xtpBuchungMahnstufen.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.xtpBuchungMahnstufen.Name = "xtpBuchungMahnstufen"
        Me.hlpConfluence.SetShowHelp(Me.xtpBuchungMahnstufen, CType(resources.GetObject("xtpBuchungMahnstufen.ShowHelp"), Boolean))
        resources.ApplyResources(Me.xtpBuchungMahnstufen, "xtpBuchungMahnstufen")
        '
        'mgBuchungMahnstufen
        '
        resources.ApplyResources(Me.mgBuchungMahnstufen, "mgBuchungMahnstufen")
        Me.mgBuchungMahnstufen.Name = "mgBuchungMahnstufen"
        '
        'tpDiverseSettings
        '
        Me.tpDiverseSettings.Controls.Add(Me.tabSonstiges)
        Me.hlpConfluence.SetHelpKeyword(Me.tpDiverseSettings, resources.GetString("tpDiverseSettings.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tpDiverseSettings, CType(resources.GetObject("tpDiverseSettings.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tpDiverseSettings.Name = "tpDiverseSettings"
        Me.hlpConfluence.SetShowHelp(Me.tpDiverseSettings, CType(resources.GetObject("tpDiverseSettings.ShowHelp"), Boolean))
        resources.ApplyResources(Me.tpDiverseSettings, "tpDiverseSettings")
        '
        'tabSonstiges
        '
        resources.ApplyResources(Me.tabSonstiges, "tabSonstiges")
        Me.tabSonstiges.Name = "tabSonstiges"
        Me.tabSonstiges.SelectedTabPage = Me.xtpSonstiges
        Me.tabSonstiges.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpSonstiges})
        '
        'xtpSonstiges
        '
        Me.xtpSonstiges.Controls.Add(Me.gcSonstiges)
        Me.xtpSonstiges.Name = "xtpSonstiges"
        resources.ApplyResources(Me.xtpSonstiges, "xtpSonstiges")
        '
        'gcSonstiges
        '
        Me.gcSonstiges.Controls.Add(Me.txtDiverseTargetPath)
        Me.gcSonstiges.Controls.Add(Me.cboDiverseFileHandler)
        resources.ApplyResources(Me.gcSonstiges, "gcSonstiges")
        Me.gcSonstiges.Name = "gcSonstiges"
        '
        'txtDiverseTargetPath
        '
        resources.ApplyResources(Me.txtDiverseTargetPath, "txtDiverseTargetPath")
        Me.txtDiverseTargetPath.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDiverseSettings, "TargetFolder", True))
        Me.txtDiverseTargetPath.DataBindings.Add(New System.Windows.Forms.Binding("ReadOnly", Me.bsDiverseSettings, "IsTargetFolderReadOnly", True))
        Me.txtDiverseTargetPath.EditValue = Nothing
        Me.txtDiverseTargetPath.LabelWidth = 250
        Me.txtDiverseTargetPath.Name = "txtDiverseTargetPath"
        '
        'bsDiverseSettings
        '
        Me.bsDiverseSettings.AllowNew = True
        Me.bsDiverseSettings.DataMember = "DiverseSettings"
        Me.bsDiverseSettings.DataSource = Me.bsSettings
        '
        'cboDiverseFileHandler
        '
        resources.ApplyResources(Me.cboDiverseFileHandler, "cboDiverseFileHandler")
        Me.cboDiverseFileHandler.ColumnValueVisible = False
        Me.cboDiverseFileHandler.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDiverseSettings, "FileHandler", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.cboDiverseFileHandler.EditValue = Nothing
        Me.cboDiverseFileHandler.LabelWidth = 250
        Me.cboDiverseFileHandler.Name = "cboDiverseFileHandler"
        Me.cboDiverseFileHandler.ShowColumnHeader = True
        '
        'panButtons
        '
        Me.panButtons.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panButtons.Controls.Add(Me.scSeparator)
        Me.panButtons.Controls.Add(Me.btnOk)
        Me.panButtons.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.panButtons, "panButtons")
        Me.panButtons.Name = "panButtons"
        '
        'scSeparator
        '
        resources.ApplyResources(Me.scSeparator, "scSeparator")
        Me.scSeparator.Name = "scSeparator"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'panSettings
        '
        Me.panSettings.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panSettings.Controls.Add(Me.tcSettings)
        resources.ApplyResources(Me.panSettings, "panSettings")
        Me.panSettings.Name = "panSettings"
        '
        'hlpConfluence
        '
        resources.ApplyResources(Me.hlpConfluence, "hlpConfluence")
        '
        'SettingsControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panSettings)
        Me.Controls.Add(Me.panButtons)
        Me.hlpConfluence.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.Name = "SettingsControl"
        Me.hlpConfluence.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        CType(Me.tcSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcSettings.ResumeLayout(False)
        Me.tpAdresseSettings.ResumeLayout(False)
        CType(Me.tabAdressen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAdressen.ResumeLayout(False)
        Me.xtpAdrDefaults.ResumeLayout(False)
        CType(Me.gcAdrDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcAdrDefaults.ResumeLayout(False)
        CType(Me.bsAdrSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.xtpAdrLaender.ResumeLayout(False)
        Me.xtpAdrSprachen.ResumeLayout(False)
        Me.xtpAdrGruppen.ResumeLayout(False)
        Me.xtpAdrFormularvariante.ResumeLayout(False)
        Me.xtpAdrZKD.ResumeLayout(False)
        Me.tpDebitorSettings.ResumeLayout(False)
        CType(Me.tabDebitoren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDebitoren.ResumeLayout(False)
        Me.xtpDebDefaults.ResumeLayout(False)
        CType(Me.gcDebDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcDebDefaults.ResumeLayout(False)
        CType(Me.bsDebSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.xtpDebSammelkonten.ResumeLayout(False)
        Me.xtpDebGruppen.ResumeLayout(False)
        Me.xtpDebVertreter.ResumeLayout(False)
        Me.xtpDebTouren.ResumeLayout(False)
        Me.xtpDebPreislisten.ResumeLayout(False)
        Me.xtpDebRabattgruppen.ResumeLayout(False)
        Me.tpKreditorSettings.ResumeLayout(False)
        CType(Me.tabKreditoren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabKreditoren.ResumeLayout(False)
        Me.xtpKredDefaults.ResumeLayout(False)
        CType(Me.gcKredDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcKredDefaults.ResumeLayout(False)
        CType(Me.bsKredSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.xtpKredSammelkonten.ResumeLayout(False)
        Me.xtpKredGruppen.ResumeLayout(False)
        Me.tpKstSettings.ResumeLayout(False)
        CType(Me.tabKostenstellen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabKostenstellen.ResumeLayout(False)
        Me.xtpKstDefaults.ResumeLayout(False)
        CType(Me.gcKstDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcKstDefaults.ResumeLayout(False)
        CType(Me.bsKstSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpKtrSettings.ResumeLayout(False)
        CType(Me.tabKostentraeger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabKostentraeger.ResumeLayout(False)
        Me.xtpKtrDefaults.ResumeLayout(False)
        CType(Me.gcKtrDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcKtrDefaults.ResumeLayout(False)
        CType(Me.bsKtrSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpBuchungenSettings.ResumeLayout(False)
        CType(Me.tabBuchungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBuchungen.ResumeLayout(False)
        Me.xtpBuchungDefaults.ResumeLayout(False)
        CType(Me.gcBuchungDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcBuchungDefaults.ResumeLayout(False)
        CType(Me.bsBuchungSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.xtpBuchungSteuercodes.ResumeLayout(False)
        Me.xtpBuchungEinmalDeb.ResumeLayout(False)
        Me.xtpBuchungEinmalKred.ResumeLayout(False)
        Me.xtpBuchungZahlungstyp.ResumeLayout(False)
        CType(Me.gcBuchungZKDInkassoKred, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcBuchungZKDInkassoKred.ResumeLayout(False)
        CType(Me.gcBuchungZKDInkassoDeb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcBuchungZKDInkassoDeb.ResumeLayout(False)
        Me.xtpBuchungMahnstufen.ResumeLayout(False)
        Me.tpDiverseSettings.ResumeLayout(False)
        CType(Me.tabSonstiges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSonstiges.ResumeLayout(False)
        Me.xtpSonstiges.ResumeLayout(False)
        CType(Me.gcSonstiges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcSonstiges.ResumeLayout(False)
        CType(Me.bsDiverseSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panButtons.ResumeLayout(False)
        CType(Me.scSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panSettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
