<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabeledLookupEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LabeledLookupEdit))
        Me.cboValue = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblLabel = New DevExpress.XtraEditors.LabelControl()
        CType(Me.cboValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboValue
        '
        resources.ApplyResources(Me.cboValue, "cboValue")
        Me.cboValue.Name = "cboValue"
        Me.cboValue.Properties.AutoHeight = CType(resources.GetObject("cboValue.Properties.AutoHeight"), Boolean)
        Me.cboValue.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.cboValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cboValue.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cboValue.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo(resources.GetString("cboValue.Properties.Columns"), resources.GetString("cboValue.Properties.Columns1")), New DevExpress.XtraEditors.Controls.LookUpColumnInfo(resources.GetString("cboValue.Properties.Columns2"), resources.GetString("cboValue.Properties.Columns3"), CType(resources.GetObject("cboValue.Properties.Columns4"), Integer), CType(resources.GetObject("cboValue.Properties.Columns5"), DevExpress.Utils.FormatType), resources.GetString("cboValue.Properties.Columns6"), CType(resources.GetObject("cboValue.Properties.Columns7"), Boolean), CType(resources.GetObject("cboValue.Properties.Columns8"), DevExpress.Utils.HorzAlignment), CType(resources.GetObject("cboValue.Properties.Columns9"), DevExpress.Data.ColumnSortOrder), CType(resources.GetObject("cboValue.Properties.Columns10"), DevExpress.Utils.DefaultBoolean))})
        Me.cboValue.Properties.DisplayMember = "DisplayDescription"
        Me.cboValue.Properties.NullText = resources.GetString("cboValue.Properties.NullText")
        Me.cboValue.Properties.ValueMember = "Value"
        '
        'lblLabel
        '
        Me.lblLabel.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.lblLabel.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblLabel, "lblLabel")
        Me.lblLabel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.lblLabel.Name = "lblLabel"
        '
        'LabeledLookupEdit
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboValue)
        Me.Controls.Add(Me.lblLabel)
        Me.Name = "LabeledLookupEdit"
        CType(Me.cboValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cboValue As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblLabel As DevExpress.XtraEditors.LabelControl
End Class
