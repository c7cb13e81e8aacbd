<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabeledFarCheckEdit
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
        Me.chkValue = New DevExpress.XtraEditors.CheckEdit()
        Me.lblLabel = New DevExpress.XtraEditors.LabelControl()
        Me.panSpace = New DevExpress.XtraEditors.PanelControl()
        CType(Me.chkValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkValue
        '
        Me.chkValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkValue.Location = New System.Drawing.Point(157, 0)
        Me.chkValue.Margin = New System.Windows.Forms.Padding(3, 4, 3, 0)
        Me.chkValue.Name = "chkValue"
        Me.chkValue.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkValue.Properties.Appearance.Options.UseBackColor = True
        Me.chkValue.Properties.AutoHeight = False
        Me.chkValue.Properties.Caption = ""
        Me.chkValue.Properties.GlyphVerticalAlignment = DevExpress.Utils.VertAlignment.Center
        Me.chkValue.Size = New System.Drawing.Size(64, 27)
        Me.chkValue.TabIndex = 1
        '
        'lblLabel
        '
        Me.lblLabel.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.lblLabel.Appearance.Options.UseBackColor = True
        Me.lblLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblLabel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.lblLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLabel.Location = New System.Drawing.Point(0, 0)
        Me.lblLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblLabel.Size = New System.Drawing.Size(152, 27)
        Me.lblLabel.TabIndex = 2
        Me.lblLabel.Text = "Label"
        '
        'panSpace
        '
        Me.panSpace.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panSpace.Dock = System.Windows.Forms.DockStyle.Left
        Me.panSpace.Location = New System.Drawing.Point(152, 0)
        Me.panSpace.Name = "panSpace"
        Me.panSpace.Size = New System.Drawing.Size(5, 27)
        Me.panSpace.TabIndex = 3
        '
        'LabeledFarCheckEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkValue)
        Me.Controls.Add(Me.panSpace)
        Me.Controls.Add(Me.lblLabel)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "LabeledFarCheckEdit"
        Me.Size = New System.Drawing.Size(221, 27)
        CType(Me.chkValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panSpace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents chkValue As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents panSpace As DevExpress.XtraEditors.PanelControl
End Class
