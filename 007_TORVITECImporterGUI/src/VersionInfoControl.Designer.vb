<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class VersionInfoControl
    Inherits InfoControlBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.grdVersionInfo = New DevExpress.XtraGrid.GridControl()
        Me.gvVersionInfo = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colModuleName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colModuleVersion = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.panGrid = New DevExpress.XtraEditors.PanelControl()
        CType(Me.panBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBottom.SuspendLayout()
        CType(Me.panRightContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panRightContent.SuspendLayout()
        CType(Me.grdVersionInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVersionInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panGrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescription
        '
        Me.lblDescription.Appearance.BackColor = System.Drawing.Color.White
        Me.lblDescription.Appearance.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Appearance.Options.UseBackColor = True
        Me.lblDescription.Appearance.Options.UseFont = True
        Me.lblDescription.Appearance.Options.UseTextOptions = True
        Me.lblDescription.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblDescription.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lblDescription.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lblDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDescription.Size = New System.Drawing.Size(328, 53)
        Me.lblDescription.Text = "Versionsinformationen"
        '
        'panBottom
        '
        Me.panBottom.Appearance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panBottom.Appearance.Options.UseBackColor = True
        '
        'panRightContent
        '
        Me.panRightContent.Controls.Add(Me.panGrid)
        Me.panRightContent.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.panRightContent.Controls.SetChildIndex(Me.panGrid, 0)
        '
        'grdVersionInfo
        '
        Me.grdVersionInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdVersionInfo.Location = New System.Drawing.Point(10, 10)
        Me.grdVersionInfo.MainView = Me.gvVersionInfo
        Me.grdVersionInfo.Name = "grdVersionInfo"
        Me.grdVersionInfo.Size = New System.Drawing.Size(308, 183)
        Me.grdVersionInfo.TabIndex = 20
        Me.grdVersionInfo.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVersionInfo})
        '
        'gvVersionInfo
        '
        Me.gvVersionInfo.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colModuleName, Me.colModuleVersion})
        Me.gvVersionInfo.GridControl = Me.grdVersionInfo
        Me.gvVersionInfo.Name = "gvVersionInfo"
        Me.gvVersionInfo.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvVersionInfo.OptionsView.ShowColumnHeaders = False
        Me.gvVersionInfo.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gvVersionInfo.OptionsView.ShowGroupPanel = False
        Me.gvVersionInfo.OptionsView.ShowIndicator = False
        '
        'colModuleName
        '
        Me.colModuleName.Caption = "DLL"
        Me.colModuleName.FieldName = "ModuleName"
        Me.colModuleName.Name = "colModuleName"
        Me.colModuleName.OptionsColumn.AllowEdit = False
        Me.colModuleName.OptionsColumn.ReadOnly = True
        Me.colModuleName.Visible = True
        Me.colModuleName.VisibleIndex = 0
        Me.colModuleName.Width = 180
        '
        'colModuleVersion
        '
        Me.colModuleVersion.AppearanceCell.Options.UseTextOptions = True
        Me.colModuleVersion.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colModuleVersion.Caption = "Version"
        Me.colModuleVersion.FieldName = "ModuleVersion"
        Me.colModuleVersion.Name = "colModuleVersion"
        Me.colModuleVersion.OptionsColumn.AllowEdit = False
        Me.colModuleVersion.OptionsColumn.FixedWidth = True
        Me.colModuleVersion.OptionsColumn.ReadOnly = True
        Me.colModuleVersion.Visible = True
        Me.colModuleVersion.VisibleIndex = 1
        Me.colModuleVersion.Width = 70
        '
        'panGrid
        '
        Me.panGrid.Appearance.BackColor = System.Drawing.Color.White
        Me.panGrid.Appearance.Options.UseBackColor = True
        Me.panGrid.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panGrid.Controls.Add(Me.grdVersionInfo)
        Me.panGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panGrid.Location = New System.Drawing.Point(0, 53)
        Me.panGrid.Name = "panGrid"
        Me.panGrid.Padding = New System.Windows.Forms.Padding(10)
        Me.panGrid.Size = New System.Drawing.Size(328, 203)
        Me.panGrid.TabIndex = 21
        '
        'VersionInfoControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "VersionInfoControl"
        CType(Me.panBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBottom.ResumeLayout(False)
        CType(Me.panRightContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panRightContent.ResumeLayout(False)
        CType(Me.grdVersionInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVersionInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panGrid.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grdVersionInfo As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVersionInfo As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colModuleName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colModuleVersion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents panGrid As DevExpress.XtraEditors.PanelControl
End Class
