<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabeledDateEdit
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
        Me.deDateEdit = New DevExpress.XtraEditors.DateEdit()
        CType(Me.deDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.deDateEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.lblLabel.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.lblLabel.Size = New System.Drawing.Size(130, 22)
        Me.lblLabel.TabIndex = 0
        Me.lblLabel.Text = "Label"
        '
        'deDateEdit
        '
        Me.deDateEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.deDateEdit.EditValue = Nothing
        Me.deDateEdit.Location = New System.Drawing.Point(130, 0)
        Me.deDateEdit.Name = "deDateEdit"
        Me.deDateEdit.Properties.AutoHeight = False
        Me.deDateEdit.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.deDateEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.deDateEdit.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.deDateEdit.Size = New System.Drawing.Size(220, 22)
        Me.deDateEdit.TabIndex = 1
        '
        'LabeledDateEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.deDateEdit)
        Me.Controls.Add(Me.lblLabel)
        Me.Name = "LabeledDateEdit"
        Me.Size = New System.Drawing.Size(350, 22)
        CType(Me.deDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.deDateEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents deDateEdit As DevExpress.XtraEditors.DateEdit

End Class
