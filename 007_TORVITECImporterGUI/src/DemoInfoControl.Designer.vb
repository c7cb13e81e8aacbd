<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DemoInfoControl
    Inherits InfoControlBase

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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DemoInfoControl))
        Me.btnAngebot = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.panBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescription
        '
        Me.lblDescription.Appearance.BackColor = CType(resources.GetObject("lblDescription.Appearance.BackColor"), System.Drawing.Color)
        Me.lblDescription.Appearance.Font = CType(resources.GetObject("lblDescription.Appearance.Font"), System.Drawing.Font)
        Me.lblDescription.Appearance.Options.UseBackColor = True
        Me.lblDescription.Appearance.Options.UseFont = True
        Me.lblDescription.Appearance.Options.UseTextOptions = True
        Me.lblDescription.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblDescription.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        '
        'panBottom
        '
        Me.panBottom.Appearance.BackColor = CType(resources.GetObject("PanelControl2.Appearance.BackColor"), System.Drawing.Color)
        Me.panBottom.Appearance.Options.UseBackColor = True
        Me.panBottom.Controls.Add(Me.btnAngebot)
        Me.panBottom.Controls.SetChildIndex(Me.btnClose, 0)
        Me.panBottom.Controls.SetChildIndex(Me.btnAngebot, 0)
        '
        'btnAngebot
        '
        resources.ApplyResources(Me.btnAngebot, "btnAngebot")
        Me.btnAngebot.Name = "btnAngebot"
        '
        'DemoInfoControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "DemoInfoControl"
        CType(Me.panBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnAngebot As DevExpress.XtraEditors.SimpleButton
End Class
