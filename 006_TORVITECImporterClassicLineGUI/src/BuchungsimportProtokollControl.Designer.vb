<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BuchungsimportProtokollControl
    Inherits TORVITEC.Importer.GUI.Controls.ImportProtokollBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.bsBuchungsimport = New System.Windows.Forms.BindingSource(Me.components)
        Me.colIndex = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBuchungsart = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBelegnummer = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBelegdatum = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colKontonummer = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colGegenkonto = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBuchungstext = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colBetrag = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colWkz = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStatus = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMessage = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.hlpConfluence = New System.Windows.Forms.HelpProvider()
        CType(Me.gcMainPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdImportprotokoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInfoMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.advImportprotokoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsBuchungsimport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcMainPanel
        '
        Me.gcMainPanel.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.gcMainPanel.AppearanceCaption.Options.UseFont = True
        Me.gcMainPanel.Text = "Protokoll ClassicLine-Buchungsimport"
        '
        'grdImportprotokoll
        '
        Me.grdImportprotokoll.DataSource = Me.bsBuchungsimport
        Me.grdImportprotokoll.Size = New System.Drawing.Size(1188, 474)
        '
        'txtInfoMessage
        '
        Me.txtInfoMessage.DataBindings.Add(New System.Windows.Forms.Binding("EditValue", Me.bsBuchungsimport, "Message", True))
        '
        'advImportprotokoll
        '
        Me.advImportprotokoll.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colIndex, Me.colBuchungsart, Me.colBelegnummer, Me.colBelegdatum, Me.colKontonummer, Me.colGegenkonto, Me.colBuchungstext, Me.colBetrag, Me.colWkz, Me.colStatus, Me.colMessage})
        Me.advImportprotokoll.OptionsView.ShowFooter = True
        Me.advImportprotokoll.OptionsView.ShowGroupPanel = False
        '
        'bsBuchungsimport
        '
        Me.bsBuchungsimport.DataSource = GetType(TORVITEC.Importer.ClassicLine.Logic.IBuchungsimportProtokoll)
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
        'colBuchungsart
        '
        Me.colBuchungsart.FieldName = "Buchungsart"
        Me.colBuchungsart.Name = "colBuchungsart"
        Me.colBuchungsart.OptionsColumn.AllowEdit = False
        Me.colBuchungsart.OptionsColumn.FixedWidth = True
        Me.colBuchungsart.OptionsColumn.ReadOnly = True
        Me.colBuchungsart.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Buchungsart", "RA: {0}", CType(1S, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Buchungsart", "RE: {0}", CType(2S, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Buchungsart", "KST: {0}", CType(3S, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Buchungsart", "SH: {0}", CType(4S, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Buchungsart", "ZE: {0}", CType(5S, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Buchungsart", "ZA: {0}", CType(6S, Short))})
        Me.colBuchungsart.Visible = True
        Me.colBuchungsart.VisibleIndex = 1
        '
        'colBelegnummer
        '
        Me.colBelegnummer.FieldName = "Belegnummer"
        Me.colBelegnummer.Name = "colBelegnummer"
        Me.colBelegnummer.OptionsColumn.AllowEdit = False
        Me.colBelegnummer.OptionsColumn.ReadOnly = True
        Me.colBelegnummer.Visible = True
        Me.colBelegnummer.VisibleIndex = 2
        Me.colBelegnummer.Width = 100
        '
        'colBelegdatum
        '
        Me.colBelegdatum.FieldName = "Belegdatum"
        Me.colBelegdatum.Name = "colBelegdatum"
        Me.colBelegdatum.OptionsColumn.AllowEdit = False
        Me.colBelegdatum.OptionsColumn.FixedWidth = True
        Me.colBelegdatum.OptionsColumn.ReadOnly = True
        Me.colBelegdatum.Visible = True
        Me.colBelegdatum.VisibleIndex = 3
        '
        'colKontonummer
        '
        Me.colKontonummer.FieldName = "Kontonummer"
        Me.colKontonummer.Name = "colKontonummer"
        Me.colKontonummer.OptionsColumn.AllowEdit = False
        Me.colKontonummer.OptionsColumn.ReadOnly = True
        Me.colKontonummer.Visible = True
        Me.colKontonummer.VisibleIndex = 4
        Me.colKontonummer.Width = 90
        '
        'colGegenkonto
        '
        Me.colGegenkonto.FieldName = "Gegenkonto"
        Me.colGegenkonto.Name = "colGegenkonto"
        Me.colGegenkonto.OptionsColumn.AllowEdit = False
        Me.colGegenkonto.OptionsColumn.ReadOnly = True
        Me.colGegenkonto.Visible = True
        Me.colGegenkonto.VisibleIndex = 5
        Me.colGegenkonto.Width = 90
        '
        'colBuchungstext
        '
        Me.colBuchungstext.FieldName = "Buchungstext"
        Me.colBuchungstext.Name = "colBuchungstext"
        Me.colBuchungstext.OptionsColumn.AllowEdit = False
        Me.colBuchungstext.OptionsColumn.ReadOnly = True
        Me.colBuchungstext.Visible = True
        Me.colBuchungstext.VisibleIndex = 6
        Me.colBuchungstext.Width = 260
        '
        'colBetrag
        '
        Me.colBetrag.DisplayFormat.FormatString = "n2"
        Me.colBetrag.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colBetrag.FieldName = "Betrag"
        Me.colBetrag.Name = "colBetrag"
        Me.colBetrag.OptionsColumn.AllowEdit = False
        Me.colBetrag.OptionsColumn.ReadOnly = True
        Me.colBetrag.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Sum, "Betrag", "{0:n2}")})
        Me.colBetrag.Visible = True
        Me.colBetrag.VisibleIndex = 7
        '
        'colWkz
        '
        Me.colWkz.AppearanceCell.Options.UseTextOptions = True
        Me.colWkz.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colWkz.FieldName = "Wkz"
        Me.colWkz.Name = "colWkz"
        Me.colWkz.OptionsColumn.AllowEdit = False
        Me.colWkz.OptionsColumn.FixedWidth = True
        Me.colWkz.OptionsColumn.ReadOnly = True
        Me.colWkz.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom)})
        Me.colWkz.Visible = True
        Me.colWkz.VisibleIndex = 8
        Me.colWkz.Width = 50
        '
        'colStatus
        '
        Me.colStatus.FieldName = "Status"
        Me.colStatus.Name = "colStatus"
        Me.colStatus.OptionsColumn.AllowEdit = False
        Me.colStatus.OptionsColumn.FixedWidth = True
        Me.colStatus.OptionsColumn.ReadOnly = True
        Me.colStatus.Summary.AddRange(New DevExpress.XtraGrid.GridSummaryItem() {New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Status", "Erf.: {0:#.##}", CType(1S, Short)), New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Status", "Fehl.: {0:#.##}", CType(0S, Short))})
        Me.colStatus.Visible = True
        Me.colStatus.VisibleIndex = 9
        '
        'colMessage
        '
        Me.colMessage.Caption = "Info"
        Me.colMessage.FieldName = "Message"
        Me.colMessage.Name = "colMessage"
        Me.colMessage.OptionsColumn.AllowEdit = False
        Me.colMessage.OptionsColumn.ReadOnly = True
        Me.colMessage.Visible = True
        Me.colMessage.VisibleIndex = 10
        Me.colMessage.Width = 200
        '
        'hlpConfluence
        '
        Me.hlpConfluence.HelpNamespace = "https://docs.example/x/importprotokoll"
        '
        'BuchungsimportProtokollControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.hlpConfluence.SetHelpKeyword(Me, "BuchungsimportCL-Format-Importprotokoll")
        Me.hlpConfluence.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "BuchungsimportProtokollControl"
        Me.hlpConfluence.SetShowHelp(Me, True)
        CType(Me.gcMainPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdImportprotokoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInfoMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.advImportprotokoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsBuchungsimport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bsBuchungsimport As BindingSource
    Friend WithEvents colIndex As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBuchungsart As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBelegnummer As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBelegdatum As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colKontonummer As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colGegenkonto As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBuchungstext As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colBetrag As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colWkz As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStatus As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colMessage As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents hlpConfluence As HelpProvider
End Class
