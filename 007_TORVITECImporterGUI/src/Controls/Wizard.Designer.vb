Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Wizard
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wizard))
        Me.panMain = New DevExpress.XtraEditors.PanelControl()
        Me.txtFile = New TORVITEC.Importer.GUI.Controls.LabeledButtonEdit()
        Me.cboFormat = New TORVITEC.Importer.GUI.FormatLookupEdit()
        Me.bsWizard = New System.Windows.Forms.BindingSource(Me.components)
        Me.panWizardControl = New DevExpress.XtraEditors.PanelControl()
        Me.panButtons = New DevExpress.XtraEditors.PanelControl()
        Me.scSeparator = New DevExpress.XtraEditors.SeparatorControl()
        Me.btnSettings = New DevExpress.XtraEditors.SimpleButton()
        Me.btnImport = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.ofdOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ssmSplashScreenMng = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, GetType(TORVITEC.Importer.GUI.ProgressWaitForm), False, False, GetType(System.Windows.Forms.UserControl))
        Me.hlpConfluence = New System.Windows.Forms.HelpProvider()
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.SuspendLayout()
        CType(Me.bsWizard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panWizardControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panButtons.SuspendLayout()
        CType(Me.scSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panMain
        '
        Me.panMain.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.panMain.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.panMain, "panMain")
        Me.panMain.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panMain.Controls.Add(Me.txtFile)
        Me.panMain.Controls.Add(Me.cboFormat)
        Me.panMain.Controls.Add(Me.panWizardControl)
        Me.panMain.Name = "panMain"
        '
        'txtFile
        '
        resources.ApplyResources(Me.txtFile, "txtFile")
        Me.txtFile.EditValue = Nothing
        Me.txtFile.LabelWidth = 130
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Tag = "Import-Datei"
        '
        'cboFormat
        '
        resources.ApplyResources(Me.cboFormat, "cboFormat")
        Me.cboFormat.DataSource = Me.bsWizard
        Me.cboFormat.DisplayMember = "Name"
        Me.cboFormat.EditValue = Nothing
        Me.cboFormat.ItemIndex = -1
        Me.cboFormat.LabelWidth = 130
        Me.cboFormat.Name = "cboFormat"
        Me.cboFormat.ShowColumnHeader = True
        Me.cboFormat.Tag = "Format"
        Me.cboFormat.ValueMember = "WizardInstance"
        '
        'bsWizard
        '
        Me.bsWizard.DataSource = GetType(TORVITEC.Importer.Logic.IWizard)
        '
        'panWizardControl
        '
        resources.ApplyResources(Me.panWizardControl, "panWizardControl")
        Me.panWizardControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panWizardControl.Name = "panWizardControl"
        '
        'panButtons
        '
        resources.ApplyResources(Me.panButtons, "panButtons")
        Me.panButtons.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.panButtons.Appearance.Options.UseBackColor = True
        Me.panButtons.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panButtons.Controls.Add(Me.scSeparator)
        Me.panButtons.Controls.Add(Me.btnSettings)
        Me.panButtons.Controls.Add(Me.btnImport)
        Me.panButtons.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.panButtons, "panButtons")
        Me.panButtons.Name = "panButtons"
        '
        'scSeparator
        '
        resources.ApplyResources(Me.scSeparator, "scSeparator")
        Me.scSeparator.Name = "scSeparator"
        '
        'btnSettings
        '
        resources.ApplyResources(Me.btnSettings, "btnSettings")
        Me.btnSettings.Name = "btnSettings"
        '
        'btnImport
        '
        resources.ApplyResources(Me.btnImport, "btnImport")
        Me.btnImport.Name = "btnImport"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'hlpConfluence
        '
        resources.ApplyResources(Me.hlpConfluence, "hlpConfluence")
        '
        'Wizard
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panMain)
        Me.Controls.Add(Me.panButtons)
        Me.hlpConfluence.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.Name = "Wizard"
        Me.hlpConfluence.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.panMain.PerformLayout()
        CType(Me.bsWizard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panWizardControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panButtons.ResumeLayout(False)
        CType(Me.scSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bsWizard As System.Windows.Forms.BindingSource
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSettings As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnImport As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents panMain As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ofdOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ssmSplashScreenMng As DevExpress.XtraSplashScreen.SplashScreenManager
    Friend WithEvents panButtons As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cboFormat As FormatLookupEdit
    Friend WithEvents txtFile As LabeledButtonEdit
    Friend WithEvents scSeparator As DevExpress.XtraEditors.SeparatorControl
    Protected Friend WithEvents panWizardControl As DevExpress.XtraEditors.PanelControl
    Protected Friend WithEvents hlpConfluence As HelpProvider
End Class
End Namespace
