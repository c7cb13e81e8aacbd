<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsControl))
        Me.bsAdrSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsDebSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsKredSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.panButtons = New DevExpress.XtraEditors.PanelControl()
        Me.scSeparator = New DevExpress.XtraEditors.SeparatorControl()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.panSettings = New DevExpress.XtraEditors.PanelControl()
        Me.tcSettings = New DevExpress.XtraTab.XtraTabControl()
        Me.tpAdresseSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabAdressen = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpAdrDefaults = New DevExpress.XtraTab.XtraTabPage()
        Me.gcAdrDefaults = New DevExpress.XtraEditors.GroupControl()
        Me.cboAdrName1NatPerson = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboAdrMatchcode = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.chkAdrUpdateIfExists = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.cboAdrGruppe = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboAdrSprache = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboAdrLand = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.xtpAdrLaender = New DevExpress.XtraTab.XtraTabPage()
        Me.mgAdrLaender = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpAdrSprachen = New DevExpress.XtraTab.XtraTabPage()
        Me.mgAdrSprachen = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.xtpAdrZKD = New DevExpress.XtraTab.XtraTabPage()
        Me.mgAdrZKD = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.tpDebitorSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabDebitoren = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpDebDefaults = New DevExpress.XtraTab.XtraTabPage()
        Me.gcDebDefaults = New DevExpress.XtraEditors.GroupControl()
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
        Me.chkDebUseDatevKontoForSage = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.xtpDebVertreter = New DevExpress.XtraTab.XtraTabPage()
        Me.mgDebVertreter = New TORVITEC.Importer.GUI.Controls.MappingGrid()
        Me.tpKreditorSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabKreditoren = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpKredDefaults = New DevExpress.XtraTab.XtraTabPage()
        Me.gcKredDefaults = New DevExpress.XtraEditors.GroupControl()
        Me.cboKredZKD = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboKredMatchcode = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboKredFormularvariante = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboKredGruppe = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.cboKredSammelkonto = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.chkKredUpdateIfExists = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.txtKredInitialPraefix = New TORVITEC.Importer.GUI.Controls.LabeledTextEdit()
        Me.chkKredUseDatevKontoForSage = New TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit()
        Me.tpDiverseSettings = New DevExpress.XtraTab.XtraTabPage()
        Me.tabSonstiges = New DevExpress.XtraTab.XtraTabControl()
        Me.xtpSonstiges = New DevExpress.XtraTab.XtraTabPage()
        Me.gcSonstiges = New DevExpress.XtraEditors.GroupControl()
        Me.txtDiverseTargetPath = New TORVITEC.Importer.GUI.Controls.LabeledButtonEdit()
        Me.bsDiverseSettings = New System.Windows.Forms.BindingSource(Me.components)
        Me.cboDiverseFileHandler = New TORVITEC.Importer.GUI.Controls.LabeledLookupEdit()
        Me.hlpConfluence = New System.Windows.Forms.HelpProvider()
        CType(Me.bsAdrSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsDebSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsKredSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panButtons.SuspendLayout()
        CType(Me.scSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panSettings.SuspendLayout()
        CType(Me.tcSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcSettings.SuspendLayout()
        Me.tpAdresseSettings.SuspendLayout()
        CType(Me.tabAdressen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAdressen.SuspendLayout()
        Me.xtpAdrDefaults.SuspendLayout()
        CType(Me.gcAdrDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcAdrDefaults.SuspendLayout()
        Me.xtpAdrLaender.SuspendLayout()
        Me.xtpAdrSprachen.SuspendLayout()
        Me.xtpAdrZKD.SuspendLayout()
        Me.tpDebitorSettings.SuspendLayout()
        CType(Me.tabDebitoren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDebitoren.SuspendLayout()
        Me.xtpDebDefaults.SuspendLayout()
        CType(Me.gcDebDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcDebDefaults.SuspendLayout()
        Me.xtpDebVertreter.SuspendLayout()
        Me.tpKreditorSettings.SuspendLayout()
        CType(Me.tabKreditoren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabKreditoren.SuspendLayout()
        Me.xtpKredDefaults.SuspendLayout()
        CType(Me.gcKredDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcKredDefaults.SuspendLayout()
        Me.tpDiverseSettings.SuspendLayout()
        CType(Me.tabSonstiges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSonstiges.SuspendLayout()
        Me.xtpSonstiges.SuspendLayout()
        CType(Me.gcSonstiges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcSonstiges.SuspendLayout()
        CType(Me.bsDiverseSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.bsSettings.DataSource = GetType(TORVITEC.Importer.Datev.Logic.Settings.ISettings)
        '
        'bsDebSettings
        '
        Me.bsDebSettings.AllowNew = True
        Me.bsDebSettings.DataMember = "DebitorSettings"
        Me.bsDebSettings.DataSource = Me.bsSettings
        '
        'bsKredSettings
        '
        Me.bsKredSettings.AllowNew = True
        Me.bsKredSettings.DataMember = "KreditorSettings"
        Me.bsKredSettings.DataSource = Me.bsSettings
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
        'tcSettings
        '
        resources.ApplyResources(Me.tcSettings, "tcSettings")
        Me.tcSettings.Name = "tcSettings"
        Me.tcSettings.SelectedTabPage = Me.tpAdresseSettings
        Me.tcSettings.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpAdresseSettings, Me.tpDebitorSettings, Me.tpKreditorSettings, Me.tpDiverseSettings})
        '
        'tpAdresseSettings
        '
        Me.tpAdresseSettings.Controls.Add(Me.tabAdressen)
        Me.tpAdresseSettings.Name = "tpAdresseSettings"
        resources.ApplyResources(Me.tpAdresseSettings, "tpAdresseSettings")
        '
        'tabAdressen
        '
        resources.ApplyResources(Me.tabAdressen, "tabAdressen")
        Me.hlpConfluence.SetHelpKeyword(Me.tabAdressen, resources.GetString("tabAdressen.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tabAdressen, CType(resources.GetObject("tabAdressen.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tabAdressen.Name = "tabAdressen"
        Me.tabAdressen.SelectedTabPage = Me.xtpAdrDefaults
        Me.hlpConfluence.SetShowHelp(Me.tabAdressen, CType(resources.GetObject("tabAdressen.ShowHelp"), Boolean))
        Me.tabAdressen.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpAdrDefaults, Me.xtpAdrLaender, Me.xtpAdrSprachen, Me.xtpAdrZKD})
        '
        'xtpAdrDefaults
        '
        Me.xtpAdrDefaults.Controls.Add(Me.gcAdrDefaults)
        Me.xtpAdrDefaults.Name = "xtpAdrDefaults"
        resources.ApplyResources(Me.xtpAdrDefaults, "xtpAdrDefaults")
        '
        'gcAdrDefaults
        '
        Me.gcAdrDefaults.Controls.Add(Me.cboAdrName1NatPerson)
        Me.gcAdrDefaults.Controls.Add(Me.cboAdrMatchcode)
        Me.gcAdrDefaults.Controls.Add(Me.chkAdrUpdateIfExists)
        Me.gcAdrDefaults.Controls.Add(Me.cboAdrGruppe)
        Me.gcAdrDefaults.Controls.Add(Me.cboAdrSprache)
        Me.gcAdrDefaults.Controls.Add(Me.cboAdrLand)
        resources.ApplyResources(Me.gcAdrDefaults, "gcAdrDefaults")
        Me.hlpConfluence.SetHelpKeyword(Me.gcAdrDefaults, resources.GetString("gcAdrDefaults.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.gcAdrDefaults, CType(resources.GetObject("gcAdrDefaults.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.gcAdrDefaults.Name = "gcAdrDefaults"
        Me.hlpConfluence.SetShowHelp(Me.gcAdrDefaults, CType(resources.GetObject("gcAdrDefaults.ShowHelp"), Boolean))
        '
        'cboAdrName1NatPerson
        '
        resources.ApplyResources(Me.cboAdrName1NatPerson, "cboAdrName1NatPerson")
        Me.cboAdrName1NatPerson.ColumnValueVisible = False
        Me.cboAdrName1NatPerson.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsAdrSettings, "NameNatPersonMode", True))
        Me.cboAdrName1NatPerson.EditValue = Nothing
        Me.cboAdrName1NatPerson.LabelWidth = 250
        Me.cboAdrName1NatPerson.Name = "cboAdrName1NatPerson"
        Me.cboAdrName1NatPerson.ShowColumnHeader = True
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
        Me.xtpAdrLaender.Name = "xtpAdrLaender"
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
        Me.xtpAdrSprachen.Name = "xtpAdrSprachen"
        resources.ApplyResources(Me.xtpAdrSprachen, "xtpAdrSprachen")
        '
        'mgAdrSprachen
        '
        resources.ApplyResources(Me.mgAdrSprachen, "mgAdrSprachen")
        Me.mgAdrSprachen.Name = "mgAdrSprachen"
        '
        'xtpAdrZKD
        '
        Me.xtpAdrZKD.Controls.Add(Me.mgAdrZKD)
        Me.xtpAdrZKD.Name = "xtpAdrZKD"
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
        Me.tpDebitorSettings.Name = "tpDebitorSettings"
        resources.ApplyResources(Me.tpDebitorSettings, "tpDebitorSettings")
        '
        'tabDebitoren
        '
        resources.ApplyResources(Me.tabDebitoren, "tabDebitoren")
        Me.hlpConfluence.SetHelpKeyword(Me.tabDebitoren, resources.GetString("tabDebitoren.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tabDebitoren, CType(resources.GetObject("tabDebitoren.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tabDebitoren.Name = "tabDebitoren"
        Me.tabDebitoren.SelectedTabPage = Me.xtpDebDefaults
        Me.hlpConfluence.SetShowHelp(Me.tabDebitoren, CType(resources.GetObject("tabDebitoren.ShowHelp"), Boolean))
        Me.tabDebitoren.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpDebDefaults, Me.xtpDebVertreter})
        '
        'xtpDebDefaults
        '
        Me.xtpDebDefaults.Controls.Add(Me.gcDebDefaults)
        Me.xtpDebDefaults.Name = "xtpDebDefaults"
        resources.ApplyResources(Me.xtpDebDefaults, "xtpDebDefaults")
        '
        'gcDebDefaults
        '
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
        Me.gcDebDefaults.Controls.Add(Me.chkDebUseDatevKontoForSage)
        resources.ApplyResources(Me.gcDebDefaults, "gcDebDefaults")
        Me.gcDebDefaults.Name = "gcDebDefaults"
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
        Me.txtDebInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ReadOnly", Me.bsDebSettings, "UseDatevKontoForSage", True))
        Me.txtDebInitialPraefix.EditValue = Nothing
        Me.txtDebInitialPraefix.LabelWidth = 250
        Me.txtDebInitialPraefix.Name = "txtDebInitialPraefix"
        '
        'chkDebUseDatevKontoForSage
        '
        resources.ApplyResources(Me.chkDebUseDatevKontoForSage, "chkDebUseDatevKontoForSage")
        Me.chkDebUseDatevKontoForSage.Checked = False
        Me.chkDebUseDatevKontoForSage.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsDebSettings, "UseDatevKontoForSage", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkDebUseDatevKontoForSage.EditValue = False
        Me.chkDebUseDatevKontoForSage.Name = "chkDebUseDatevKontoForSage"
        '
        'xtpDebVertreter
        '
        Me.xtpDebVertreter.Controls.Add(Me.mgDebVertreter)
        Me.xtpDebVertreter.Name = "xtpDebVertreter"
        resources.ApplyResources(Me.xtpDebVertreter, "xtpDebVertreter")
        '
        'mgDebVertreter
        '
        resources.ApplyResources(Me.mgDebVertreter, "mgDebVertreter")
        Me.mgDebVertreter.Name = "mgDebVertreter"
        '
        'tpKreditorSettings
        '
        Me.tpKreditorSettings.Controls.Add(Me.tabKreditoren)
        Me.tpKreditorSettings.Name = "tpKreditorSettings"
        resources.ApplyResources(Me.tpKreditorSettings, "tpKreditorSettings")
        '
        'tabKreditoren
        '
        resources.ApplyResources(Me.tabKreditoren, "tabKreditoren")
        Me.hlpConfluence.SetHelpKeyword(Me.tabKreditoren, resources.GetString("tabKreditoren.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tabKreditoren, CType(resources.GetObject("tabKreditoren.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tabKreditoren.Name = "tabKreditoren"
        Me.tabKreditoren.SelectedTabPage = Me.xtpKredDefaults
        Me.hlpConfluence.SetShowHelp(Me.tabKreditoren, CType(resources.GetObject("tabKreditoren.ShowHelp"), Boolean))
        Me.tabKreditoren.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.xtpKredDefaults})
        '
        'xtpKredDefaults
        '
        Me.xtpKredDefaults.Controls.Add(Me.gcKredDefaults)
        Me.xtpKredDefaults.Name = "xtpKredDefaults"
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
        Me.gcKredDefaults.Controls.Add(Me.chkKredUseDatevKontoForSage)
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
        Me.txtKredInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ReadOnly", Me.bsKredSettings, "UseDatevKontoForSage", True))
        Me.txtKredInitialPraefix.DataBindings.Add(New System.Windows.Forms.Binding("ToolTip", Me.bsKredSettings, "InitialPraefixTooltip", True, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.txtKredInitialPraefix.EditValue = Nothing
        Me.txtKredInitialPraefix.LabelWidth = 250
        Me.txtKredInitialPraefix.Name = "txtKredInitialPraefix"
        '
        'chkKredUseDatevKontoForSage
        '
        resources.ApplyResources(Me.chkKredUseDatevKontoForSage, "chkKredUseDatevKontoForSage")
        Me.chkKredUseDatevKontoForSage.Checked = False
        Me.chkKredUseDatevKontoForSage.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsKredSettings, "UseDatevKontoForSage", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkKredUseDatevKontoForSage.EditValue = False
        Me.chkKredUseDatevKontoForSage.Name = "chkKredUseDatevKontoForSage"
        '
        'tpDiverseSettings
        '
        Me.tpDiverseSettings.Controls.Add(Me.tabSonstiges)
        Me.tpDiverseSettings.Name = "tpDiverseSettings"
        resources.ApplyResources(Me.tpDiverseSettings, "tpDiverseSettings")
        '
        'tabSonstiges
        '
        resources.ApplyResources(Me.tabSonstiges, "tabSonstiges")
        Me.hlpConfluence.SetHelpKeyword(Me.tabSonstiges, resources.GetString("tabSonstiges.HelpKeyword"))
        Me.hlpConfluence.SetHelpNavigator(Me.tabSonstiges, CType(resources.GetObject("tabSonstiges.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.tabSonstiges.Name = "tabSonstiges"
        Me.tabSonstiges.SelectedTabPage = Me.xtpSonstiges
        Me.hlpConfluence.SetShowHelp(Me.tabSonstiges, CType(resources.GetObject("tabSonstiges.ShowHelp"), Boolean))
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
        CType(Me.bsAdrSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsDebSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsKredSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panButtons.ResumeLayout(False)
        CType(Me.scSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panSettings.ResumeLayout(False)
        CType(Me.tcSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcSettings.ResumeLayout(False)
        Me.tpAdresseSettings.ResumeLayout(False)
        CType(Me.tabAdressen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAdressen.ResumeLayout(False)
        Me.xtpAdrDefaults.ResumeLayout(False)
        CType(Me.gcAdrDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcAdrDefaults.ResumeLayout(False)
        Me.xtpAdrLaender.ResumeLayout(False)
        Me.xtpAdrSprachen.ResumeLayout(False)
        Me.xtpAdrZKD.ResumeLayout(False)
        Me.tpDebitorSettings.ResumeLayout(False)
        CType(Me.tabDebitoren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDebitoren.ResumeLayout(False)
        Me.xtpDebDefaults.ResumeLayout(False)
        CType(Me.gcDebDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcDebDefaults.ResumeLayout(False)
        Me.xtpDebVertreter.ResumeLayout(False)
        Me.tpKreditorSettings.ResumeLayout(False)
        CType(Me.tabKreditoren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabKreditoren.ResumeLayout(False)
        Me.xtpKredDefaults.ResumeLayout(False)
        CType(Me.gcKredDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcKredDefaults.ResumeLayout(False)
        Me.tpDiverseSettings.ResumeLayout(False)
        CType(Me.tabSonstiges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSonstiges.ResumeLayout(False)
        Me.xtpSonstiges.ResumeLayout(False)
        CType(Me.gcSonstiges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcSonstiges.ResumeLayout(False)
        CType(Me.bsDiverseSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panButtons As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tpKontokorrentSettings As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents bsSettings As BindingSource
    Friend WithEvents bsAdrSettings As BindingSource
    Friend WithEvents bsDebSettings As BindingSource
    Friend WithEvents bsKredSettings As BindingSource
    Friend WithEvents panSettings As DevExpress.XtraEditors.PanelControl
    Friend WithEvents tcSettings As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpAdresseSettings As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabAdressen As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents xtpAdrDefaults As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gcAdrDefaults As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cboAdrMatchcode As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents chkAdrUpdateIfExists As TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit
    Friend WithEvents cboAdrGruppe As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboAdrSprache As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboAdrLand As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents xtpAdrLaender As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents mgAdrLaender As TORVITEC.Importer.GUI.Controls.MappingGrid
    Friend WithEvents xtpAdrSprachen As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents mgAdrSprachen As TORVITEC.Importer.GUI.Controls.MappingGrid
    Friend WithEvents xtpAdrZKD As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents mgAdrZKD As TORVITEC.Importer.GUI.Controls.MappingGrid
    Friend WithEvents tpDebitorSettings As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabDebitoren As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents xtpDebDefaults As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gcDebDefaults As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cboDebPreisliste As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboDebZKD As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboDebMatchcode As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboDebRabattgruppe As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboDebTour As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboDebFormularvariante As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboDebVertreter As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboDebGruppe As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboDebSammelkonto As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents chkDebUpdateIfExists As TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit
    Friend WithEvents txtDebInitialPraefix As TORVITEC.Importer.GUI.Controls.LabeledTextEdit
    Friend WithEvents chkDebUseDatevKontoForSage As TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit
    Friend WithEvents tpKreditorSettings As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabKreditoren As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents xtpKredDefaults As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gcKredDefaults As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cboKredZKD As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboKredMatchcode As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboKredFormularvariante As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboKredGruppe As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboKredSammelkonto As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents chkKredUpdateIfExists As TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit
    Friend WithEvents txtKredInitialPraefix As TORVITEC.Importer.GUI.Controls.LabeledTextEdit
    Friend WithEvents chkKredUseDatevKontoForSage As TORVITEC.Importer.GUI.Controls.LabeledNearCheckEdit
    Friend WithEvents xtpDebVertreter As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents mgDebVertreter As TORVITEC.Importer.GUI.Controls.MappingGrid
    Friend WithEvents cboAdrName1NatPerson As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents tpDiverseSettings As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabSonstiges As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents xtpSonstiges As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gcSonstiges As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtDiverseTargetPath As TORVITEC.Importer.GUI.Controls.LabeledButtonEdit
    Friend WithEvents cboDiverseFileHandler As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents bsDiverseSettings As BindingSource
    Friend WithEvents scSeparator As DevExpress.XtraEditors.SeparatorControl
    Friend WithEvents hlpConfluence As HelpProvider
End Class
