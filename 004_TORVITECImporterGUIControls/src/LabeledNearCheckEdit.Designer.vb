<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabeledNearCheckEdit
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
        CType(Me.chkValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkValue
        '
        Me.chkValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkValue.Location = New System.Drawing.Point(0, 0)
        Me.chkValue.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chkValue.Name = "chkValue"
        Me.chkValue.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.chkValue.Properties.Appearance.Options.UseBackColor = True
        Me.chkValue.Properties.AutoHeight = False
        Me.chkValue.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.chkValue.Properties.Caption = "Label"
        Me.chkValue.Size = New System.Drawing.Size(350, 22)
        Me.chkValue.TabIndex = 1
        '
        'LabeledNearCheckEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkValue)
        Me.Name = "LabeledNearCheckEdit"
        Me.Size = New System.Drawing.Size(350, 22)
        CType(Me.chkValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents chkValue As DevExpress.XtraEditors.CheckEdit
End Class
