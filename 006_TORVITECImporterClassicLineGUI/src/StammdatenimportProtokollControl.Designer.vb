<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StammdatenimportProtokollControl
    Inherits TORVITEC.Importer.GUI.Controls.ImportProtokollBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.bsStammdatenimport = New System.Windows.Forms.BindingSource(Me.components)
    Me.colIndex = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colSatzart = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colKontonummer = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colBezeichnung = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colStatus = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.colMessage = New DevExpress.XtraGrid.Columns.GridColumn()
    Me.hlpConfluence = New System.Windows.Forms.HelpProvider()
    CType(Me.gcMainPanel, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.grdImportprotokoll, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtInfoMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.advImportprotokoll, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.bsStammdatenimport, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'gcMainPanel
    '
    Me.gcMainPanel.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.gcMainPanel.AppearanceCaption.Options.UseFont = True
    Me.gcMainPanel.Text = "Protokoll ClassicLine-Stammdatenimport"
    '
    'grdImportprotokoll
    '
    Me.grdImportprotokoll.DataSource = Me.bsStammdatenimport
    Me.grdImportprotokoll.Size = New System.Drawing.Size(1188, 474)
    '
    'txtInfoMessage
    '
    Me.txtInfoMessage.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsStammdatenimport, "Message", True))
    '
    'advImportprotokoll
    '
    Me.advImportprotokoll.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colIndex, Me.colSatzart, Me.colKontonummer, Me.colBezeichnung, Me.colStatus, Me.colMessage})
    Me.advImportprotokoll.OptionsView.ShowFooter = True
    Me.advImportprotokoll.OptionsView.ShowGroupPanel = False
    '
    'bsStammdatenimport
    '
    Me.bsStammdatenimport.DataSource = GetType(TORVITEC.Importer.ClassicLine.Logic.IStammdatenimportProtokoll)
    '
    'colIndex
    '
    Me.colIndex.Caption = "Zeilen-Nr."
    Me.colIndex.FieldName = "Index"
    Me.colIndex.Name = "colIndex"
    Me.colIndex.OptionsColumn.AllowEdit = False
    Me.colIndex.OptionsColumn.FixedWidth = True
    Me.colIndex.OptionsColumn.ReadOnly = True
    Me.colIndex.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Count, "Index", "Anz.: {0}")})
    Me.colIndex.Visible = True
    Me.colIndex.VisibleIndex = 0
    Me.colIndex.Width = 60
    '
    'colSatzart
    '
    Me.colSatzart.FieldName = "Satzart"
    Me.colSatzart.Name = "colSatzart"
    Me.colSatzart.OptionsColumn.AllowEdit = False
    Me.colSatzart.OptionsColumn.FixedWidth = True
    Me.colSatzart.OptionsColumn.ReadOnly = True
    Me.colSatzart.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Satzart", "Deb.: {0}", CType(1, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Satzart", "Kred.: {0}", CType(2, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Satzart", "Kst.: {0}", CType(4, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Satzart", "Ktr.: {0}", CType(5, Short))})
    Me.colSatzart.Visible = True
    Me.colSatzart.VisibleIndex = 1
    '
    'colKontonummer
    '
    Me.colKontonummer.FieldName = "Kontonummer"
    Me.colKontonummer.Name = "colKontonummer"
    Me.colKontonummer.OptionsColumn.AllowEdit = False
    Me.colKontonummer.OptionsColumn.ReadOnly = True
    Me.colKontonummer.Visible = True
    Me.colKontonummer.VisibleIndex = 2
    Me.colKontonummer.Width = 90
    '
    'colBezeichnung
    '
    Me.colBezeichnung.FieldName = "Bezeichnung"
    Me.colBezeichnung.Name = "colBezeichnung"
    Me.colBezeichnung.OptionsColumn.AllowEdit = False
    Me.colBezeichnung.OptionsColumn.ReadOnly = True
    Me.colBezeichnung.Visible = True
    Me.colBezeichnung.VisibleIndex = 3
    Me.colBezeichnung.Width = 250
    '
    'colStatus
    '
    Me.colStatus.FieldName = "Status"
    Me.colStatus.Name = "colStatus"
    Me.colStatus.OptionsColumn.AllowEdit = False
    Me.colStatus.OptionsColumn.FixedWidth = True
    Me.colStatus.OptionsColumn.ReadOnly = True
    Me.colStatus.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Status", "Imp.: {0}", CType(3, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Status", "Akt.: {0}", CType(2, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Status", "Ign.: {0}", CType(1, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Status", "Fehl.: {0}", CType(0, Short))})
    Me.colStatus.Visible = True
    Me.colStatus.VisibleIndex = 4
    '
    'colMessage
    '
    Me.colMessage.Caption = "Info"
    Me.colMessage.FieldName = "Message"
    Me.colMessage.Name = "colMessage"
    Me.colMessage.OptionsColumn.AllowEdit = False
    Me.colMessage.OptionsColumn.ReadOnly = True
    Me.colMessage.Visible = True
    Me.colMessage.VisibleIndex = 5
    Me.colMessage.Width = 637
    '
    'hlpConfluence
    '
    Me.hlpConfluence.HelpNamespace = "https://wiki.vendor.example/x/page"
    '
    'StammdatenimportProtokollControl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.hlpConfluence.SetHelpKeyword(Me, "StammdatenimportCL-Format-Importprotokoll")
    Me.hlpConfluence.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
    Me.Name = "StammdatenimportProtokollControl"
    Me.hlpConfluence.SetShowHelp(Me, True)
    CType(Me.gcMainPanel, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.grdImportprotokoll, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtInfoMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.advImportprotokoll, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.bsStammdatenimport, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents bsStammdatenimport As BindingSource
  Friend WithEvents colIndex As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colSatzart As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colKontonummer As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colBezeichnung As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colStatus As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents colMessage As DevExpress.XtraGrid.Columns.GridColumn
  Friend WithEvents hlpConfluence As HelpProvider
End Class
