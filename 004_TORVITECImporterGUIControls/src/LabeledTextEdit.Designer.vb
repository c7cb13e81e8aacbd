<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabeledTextEdit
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
        Me.lblLabel = New DevExpress.XtraEditors.LabelControl()
        Me.txtValue = New DevExpress.XtraEditors.TextEdit()
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLabel
        '
        Me.lblLabel.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.lblLabel.Appearance.Options.UseBackColor = True
        Me.lblLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblLabel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.lblLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLabel.Location = New System.Drawing.Point(0, 0)
        Me.lblLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblLabel.Size = New System.Drawing.Size(152, 27)
        Me.lblLabel.TabIndex = 0
        Me.lblLabel.Text = "Label"
        '
        'txtValue
        '
        Me.txtValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtValue.Location = New System.Drawing.Point(152, 0)
        Me.txtValue.Margin = New System.Windows.Forms.Padding(0)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Properties.AutoHeight = False
        Me.txtValue.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.txtValue.Size = New System.Drawing.Size(256, 24)
        Me.txtValue.TabIndex = 1
        '
        'LabeledTextEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.lblLabel)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "LabeledTextEdit"
        Me.Size = New System.Drawing.Size(408, 27)
        CType(Me.txtValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtValue As DevExpress.XtraEditors.TextEdit

End Class
