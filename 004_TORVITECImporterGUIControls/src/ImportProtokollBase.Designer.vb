<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportProtokollBase
    Inherits DevExpress.XtraEditors.XtraUserControl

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportProtokollBase))
        Me.gcMainPanel = New DevExpress.XtraEditors.GroupControl()
        Me.grdImportprotokoll = New DevExpress.XtraGrid.GridControl()
        Me.advImportprotokoll = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.txtInfoMessage = New DevExpress.XtraEditors.TextEdit()
        Me.panButtons = New DevExpress.XtraEditors.PanelControl()
        Me.btnExport = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gcMainPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcMainPanel.SuspendLayout()
        CType(Me.grdImportprotokoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.advImportprotokoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInfoMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'gcMainPanel
        '
        Me.gcMainPanel.Controls.Add(Me.grdImportprotokoll)
        Me.gcMainPanel.Controls.Add(Me.txtInfoMessage)
        resources.ApplyResources(Me.gcMainPanel, "gcMainPanel")
        Me.gcMainPanel.Name = "gcMainPanel"
        '
        'grdImportprotokoll
        '
        resources.ApplyResources(Me.grdImportprotokoll, "grdImportprotokoll")
        Me.grdImportprotokoll.MainView = Me.advImportprotokoll
        Me.grdImportprotokoll.Name = "grdImportprotokoll"
        Me.grdImportprotokoll.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.advImportprotokoll})
        '
        'advImportprotokoll
        '
        Me.advImportprotokoll.GridControl = Me.grdImportprotokoll
        Me.advImportprotokoll.Name = "advImportprotokoll"
        '
        'txtInfoMessage
        '
        resources.ApplyResources(Me.txtInfoMessage, "txtInfoMessage")
        Me.txtInfoMessage.Name = "txtInfoMessage"
        Me.txtInfoMessage.Properties.AutoHeight = CType(resources.GetObject("txtInfoMessage.Properties.AutoHeight"), Boolean)
        '
        'panButtons
        '
        Me.panButtons.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panButtons.Controls.Add(Me.btnExport)
        Me.panButtons.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.panButtons, "panButtons")
        Me.panButtons.Name = "panButtons"
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'ImportProtokollBase
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcMainPanel)
        Me.Controls.Add(Me.panButtons)
        Me.Name = "ImportProtokollBase"
        CType(Me.gcMainPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcMainPanel.ResumeLayout(False)
        CType(Me.grdImportprotokoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.advImportprotokoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInfoMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents gcMainPanel As DevExpress.XtraEditors.GroupControl
    Protected WithEvents grdImportprotokoll As DevExpress.XtraGrid.GridControl
    Protected WithEvents advImportprotokoll As DevExpress.XtraGrid.Views.Grid.GridView
    Protected WithEvents txtInfoMessage As DevExpress.XtraEditors.TextEdit
    Friend WithEvents panButtons As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
End Class
