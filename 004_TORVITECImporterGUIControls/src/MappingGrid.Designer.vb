<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
partial class MappingGrid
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
        Me.gcMainPanel = New DevExpress.XtraEditors.GroupControl()
        Me.PanelControl11 = New DevExpress.XtraEditors.PanelControl()
        Me.grdMapping = New DevExpress.XtraGrid.GridControl()
        Me.bsMappingValue = New System.Windows.Forms.BindingSource()
        Me.advMapping = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colExternalValue = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTargetValue = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.riCboTargetValue = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.bsCboValue = New System.Windows.Forms.BindingSource()
        Me.panelAdrLaenderkennzeichenSeparator = New DevExpress.XtraEditors.PanelControl()
        CType(Me.gcMainPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcMainPanel.SuspendLayout()
        CType(Me.PanelControl11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl11.SuspendLayout()
        CType(Me.grdMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsMappingValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.advMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riCboTargetValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsCboValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panelAdrLaenderkennzeichenSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcMainPanel
        '
        Me.gcMainPanel.Controls.Add(Me.PanelControl11)
        Me.gcMainPanel.Controls.Add(Me.panelAdrLaenderkennzeichenSeparator)
        Me.gcMainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcMainPanel.Location = New System.Drawing.Point(0, 0)
        Me.gcMainPanel.Name = "gcMainPanel"
        Me.gcMainPanel.Padding = New System.Windows.Forms.Padding(4)
        Me.gcMainPanel.Size = New System.Drawing.Size(596, 336)
        Me.gcMainPanel.TabIndex = 26
        Me.gcMainPanel.Text = "Assignment from Classic Line to Sage"
        '
        'PanelControl11
        '
        Me.PanelControl11.Controls.Add(Me.grdMapping)
        Me.PanelControl11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl11.Location = New System.Drawing.Point(6, 24)
        Me.PanelControl11.Name = "PanelControl11"
        Me.PanelControl11.Size = New System.Drawing.Size(584, 304)
        Me.PanelControl11.TabIndex = 21
        '
        'grdMapping
        '
        Me.grdMapping.DataSource = Me.bsMappingValue
        Me.grdMapping.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdMapping.Location = New System.Drawing.Point(2, 2)
        Me.grdMapping.MainView = Me.advMapping
        Me.grdMapping.Margin = New System.Windows.Forms.Padding(10)
        Me.grdMapping.Name = "grdMapping"
        Me.grdMapping.Padding = New System.Windows.Forms.Padding(5)
        Me.grdMapping.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riCboTargetValue})
        Me.grdMapping.Size = New System.Drawing.Size(580, 300)
        Me.grdMapping.TabIndex = 0
        Me.grdMapping.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.advMapping})
        '
        'bsMappingValue
        '
        Me.bsMappingValue.AllowNew = True
        Me.bsMappingValue.DataSource = GetType(TORVITEC.Importer.Logic.IMappingValue)
        '
        'advMapping
        '
        Me.advMapping.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colExternalValue, Me.colTargetValue})
        Me.advMapping.GridControl = Me.grdMapping
        Me.advMapping.Name = "advMapping"
        Me.advMapping.OptionsSelection.MultiSelect = True
        Me.advMapping.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.advMapping.OptionsView.ShowGroupPanel = False
        '
        'colExternalValue
        '
        Me.colExternalValue.FieldName = "ExternalValue"
        Me.colExternalValue.Name = "colExternalValue"
        Me.colExternalValue.Visible = True
        Me.colExternalValue.VisibleIndex = 0
        Me.colExternalValue.Width = 207
        '
        'colTargetValue
        '
        Me.colTargetValue.ColumnEdit = Me.riCboTargetValue
        Me.colTargetValue.FieldName = "TargetValue"
        Me.colTargetValue.Name = "colTargetValue"
        Me.colTargetValue.Visible = True
        Me.colTargetValue.VisibleIndex = 1
        Me.colTargetValue.Width = 355
        '
        'riCboTargetValue
        '
        Me.riCboTargetValue.AutoHeight = False
        Me.riCboTargetValue.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.riCboTargetValue.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Value", "Value", 49, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.Near, DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.Default), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description", "Bezeichnung", 63, DevExpress.Utils.FormatType.None, "", True, DevExpress.Utils.HorzAlignment.Near, DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.Default)})
        Me.riCboTargetValue.DataSource = Me.bsCboValue
        Me.riCboTargetValue.DisplayMember = "DisplayDescription"
        Me.riCboTargetValue.Name = "riCboTargetValue"
        Me.riCboTargetValue.NullText = ""
        Me.riCboTargetValue.ValueMember = "Value"
        '
        'bsCboValue
        '
        Me.bsCboValue.DataSource = GetType(TORVITEC.Importer.Logic.IComboBoxValue)
        '
        'panelAdrLaenderkennzeichenSeparator
        '
        Me.panelAdrLaenderkennzeichenSeparator.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panelAdrLaenderkennzeichenSeparator.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelAdrLaenderkennzeichenSeparator.Location = New System.Drawing.Point(6, 328)
        Me.panelAdrLaenderkennzeichenSeparator.Name = "panelAdrLaenderkennzeichenSeparator"
        Me.panelAdrLaenderkennzeichenSeparator.Size = New System.Drawing.Size(584, 2)
        Me.panelAdrLaenderkennzeichenSeparator.TabIndex = 20
        '
        'MappingGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcMainPanel)
        Me.Name = "MappingGrid"
        Me.Size = New System.Drawing.Size(596, 336)
        CType(Me.gcMainPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcMainPanel.ResumeLayout(False)
        CType(Me.PanelControl11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl11.ResumeLayout(False)
        CType(Me.grdMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsMappingValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.advMapping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riCboTargetValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsCboValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panelAdrLaenderkennzeichenSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gcMainPanel As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PanelControl11 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents grdMapping As DevExpress.XtraGrid.GridControl
    Friend WithEvents bsMappingValue As BindingSource
    Friend WithEvents advMapping As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colExternalValue As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTargetValue As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents riCboTargetValue As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents panelAdrLaenderkennzeichenSeparator As DevExpress.XtraEditors.PanelControl
    Friend WithEvents bsCboValue As BindingSource
End Class
