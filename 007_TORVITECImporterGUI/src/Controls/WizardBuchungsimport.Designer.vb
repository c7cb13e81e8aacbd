Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardBuchungsimport
    Inherits Wizard
    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizardBuchungsimport))
        Me.ctrBuchungExt = New TORVITEC.Importer.GUI.Controls.BuchungExtension()
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.SuspendLayout()
        CType(Me.panWizardControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panMain
        '
        Me.panMain.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.panMain.Appearance.Options.UseBackColor = True
        Me.panMain.Controls.Add(Me.ctrBuchungExt)
        Me.hlpConfluence.SetShowHelp(Me.panMain, CType(resources.GetObject("panMain.ShowHelp"), Boolean))
        resources.ApplyResources(Me.panMain, "panMain")
        Me.panMain.Controls.SetChildIndex(Me.panWizardControl, 0)
        Me.panMain.Controls.SetChildIndex(Me.ctrBuchungExt, 0)
        '
        'panWizardControl
        '
        resources.ApplyResources(Me.panWizardControl, "panWizardControl")
        Me.hlpConfluence.SetShowHelp(Me.panWizardControl, CType(resources.GetObject("panWizardControl.ShowHelp"), Boolean))
        '
        'hlpConfluence
        '
        resources.ApplyResources(Me.hlpConfluence, "hlpConfluence")
        '
        'ctrBuchungExt
        '
        resources.ApplyResources(Me.ctrBuchungExt, "ctrBuchungExt")
        Me.ctrBuchungExt.Name = "ctrBuchungExt"
        Me.hlpConfluence.SetShowHelp(Me.ctrBuchungExt, CType(resources.GetObject("ctrBuchungExt.ShowHelp"), Boolean))
        Me.ctrBuchungExt.Sitzung = ""
        '
        'WizardBuchungsimport
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "WizardBuchungsimport"
        Me.hlpConfluence.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.panMain.PerformLayout()
        CType(Me.panWizardControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ctrBuchungExt As BuchungExtension
End Class
End Namespace
