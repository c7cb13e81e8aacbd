''' <summary>
''' The log of the Datev master-data import: line, account number, name, status and message of each
''' record, with the counts of each status in the footer. A debtor or creditor that was saved or found
''' opens from the row menu or by a double-click.
''' </summary>
Friend Class StammdatenimportProtokollControl
    Inherits ImportProtokollBase

    ''' <summary>
    ''' The grid, the info text box and both row actions all read this one binding source, so its
    ''' Current record is the row whose message is shown and whose record the row menu opens.
    ''' </summary>
    Private ReadOnly bsStammdatenimport As New BindingSource

    Public Sub New(protokollData As IEnumerable(Of IStammdatenimportProtokoll))
        gcMainPanel.Text = "Protokoll Datev-Stammdatenimport"
        bsStammdatenimport.DataSource = protokollData
        grdImportprotokoll.DataSource = bsStammdatenimport
        ' The text box follows the current record's Message, so moving the selection in the grid
        ' changes the info text without any further code.
        txtInfoMessage.DataBindings.Add(New Binding("EditValue", bsStammdatenimport, "Message", True))
        advImportprotokoll.OptionsView.ShowFooter = True
        advImportprotokoll.OptionsView.ShowGroupPanel = False
        ' The Count summary on Index puts the number of log rows in the footer, for example "Anz.:
        ' 12" for twelve records.
        AddColumn("Index", "Zeilen-Nr.", 60, New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Count, "Index", "Anz.: {0}"))
        AddColumn("Kontonummer", "Kontonummer", 90)
        AddColumn("Bezeichnung", "Bezeichnung", 250)
        ' The index overload of Select gives each label its position as the summary Tag: "Fehl."
        ' 0, "Ign." 1, "Akt." 2 and "Imp." 3. CustomSummaryCalculate then counts the rows whose
        ' Status equals that Tag. Reverse only changes the order of the items in the footer, to
        ' Imp., Akt., Ign., Fehl.
        AddColumn("Status", "Status", 100, {"Fehl.", "Ign.", "Akt.", "Imp."}.Select(Function(name, status) New DevExpress.XtraGrid.GridColumnSummaryItem(DevExpress.Data.SummaryItemType.Custom, "Status", name & ": {0}", CShort(status))).Reverse.ToArray)
        AddColumn("Message", "Info", 600)
    End Sub

    ''' <summary>
    ''' VisibleIndex takes the current column count, so columns appear in the order of the AddColumn
    ''' calls. A call with no summary items passes an empty array, and AddRange then adds nothing.
    ''' </summary>
    Private Sub AddColumn(fieldName As String, caption As String, width As Integer, ParamArray summary As DevExpress.XtraGrid.GridSummaryItem())
        Dim column As New DevExpress.XtraGrid.Columns.GridColumn With {.FieldName = fieldName, .Caption = caption, .Width = width, .Visible = True,
                                                                       .VisibleIndex = advImportprotokoll.Columns.Count}
        column.OptionsColumn.AllowEdit = False
        column.OptionsColumn.ReadOnly = True
        column.Summary.AddRange(summary)
        advImportprotokoll.Columns.Add(column)
    End Sub

    Protected Overrides Function GetDefaultFileName() As String
        Return "Datev-Stammdatenimport.xlsx"
    End Function

    Private ReadOnly Property CurrentRow As IStammdatenimportProtokoll
        Get
            Return CType(bsStammdatenimport.Current, IStammdatenimportProtokoll)
        End Get
    End Property

    Protected Overrides Sub AddItemsToRowMenu(menu As DevExpress.Utils.Menu.DXMenuItemCollection)
        ' A record without an ImportedID gets no menu entry, because there is nothing to open.
        If String.IsNullOrWhiteSpace(CurrentRow.ImportedID) Then Return
        ' The label comes from Command: OpenDebitor gives "Debitor öffnen" and any other command
        ' gives "Kreditor öffnen". The lambda reads CurrentRow again when the item is clicked, not
        ' when the menu is built.
        menu.Add(New DevExpress.Utils.Menu.DXMenuItem(If(CurrentRow.Command = ExecuteCommand.OpenDebitor, "Debitor öffnen", "Kreditor öffnen"),
                                                      Sub() RaiseExecuteCommand(CurrentRow.Command, CurrentRow.ImportedID)))
    End Sub

    Protected Overrides Sub RowDoubleClicked(rowHandle As Integer)
        ' The row is taken from the clicked handle, not from the binding source's Current, so the
        ' record used is the one under the double-click.
        Dim row = CType(advImportprotokoll.GetRow(rowHandle), IStammdatenimportProtokoll)
        If Not String.IsNullOrWhiteSpace(row.ImportedID) Then RaiseExecuteCommand(row.Command, row.ImportedID)
    End Sub

    Private Sub advImportprotokoll_CustomSummaryCalculate(sender As Object, e As DevExpress.Data.CustomSummaryEventArgs) Handles advImportprotokoll.CustomSummaryCalculate
        ' Counts are taken over every record passed to the constructor, not over the rows the grid
        ' currently shows.
        CustomSummaryCalculate(CType(bsStammdatenimport.DataSource, IEnumerable(Of IStammdatenimportProtokoll)), e)
    End Sub

End Class
