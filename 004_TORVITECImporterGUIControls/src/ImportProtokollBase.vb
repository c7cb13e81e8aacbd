''' <summary>
''' Base of the import logs: a grid of the log rows (the derived designer binds them and adds the
''' columns), the current row's message below it, and buttons to save the grid as .xlsx and to close.
''' </summary>
Public Class ImportProtokollBase
    Implements IProtokollControl

    Public Event Close(sender As Object, e As EventArgs) Implements IProtokollControl.Close

    ' Named apart from the enum ExecuteCommand, which the derived classes use.
    Private Event CommandRequested(sender As Object, e As ExecuteCommandArgs) Implements IProtokollControl.ExecuteCommand

    Public Sub New()
        InitializeComponent()
    End Sub

    Private ReadOnly Property ProtokollControl As Control Implements IProtokollControl.Control
        Get
            Return Me
        End Get
    End Property

    ''' <summary>The file name the save dialog proposes.</summary>
    Protected Overridable Function GetDefaultFileName() As String
        Return "Importprotokoll.xlsx"
    End Function

    ''' <summary>Adds the entries of the row menu; the row clicked is the current one.</summary>
    Protected Overridable Sub AddItemsToRowMenu(menu As DevExpress.Utils.Menu.DXMenuItemCollection)
    End Sub

    Protected Overridable Sub RowDoubleClicked(rowHandle As Integer)
    End Sub

    Protected Sub RaiseExecuteCommand(command As ExecuteCommand, id As String)
        RaiseEvent CommandRequested(Me, New ExecuteCommandArgs(command, id))
    End Sub

    ''' <summary>
    ''' A footer count: the rows whose field named by the summary item equals the item's Tag,
    ''' compared as numbers.
    ''' </summary>
    Protected Sub CustomSummaryCalculate(Of T)(data As IEnumerable(Of T), e As DevExpress.Data.CustomSummaryEventArgs)
        Dim item As DevExpress.XtraGrid.GridSummaryItem = TryCast(e.Item, DevExpress.XtraGrid.GridSummaryItem)
        If item Is Nothing OrElse item.Tag Is Nothing OrElse data Is Nothing OrElse e.SummaryProcess <> DevExpress.Data.CustomSummaryProcess.Finalize Then Return
        Dim field As Reflection.PropertyInfo = GetType(T).GetProperty(item.FieldName)
        If field Is Nothing Then Return
        Dim tag As Decimal = Convert.ToDecimal(item.Tag)
        e.TotalValue = data.Count(Function(row) Convert.ToDecimal(field.GetValue(row, Nothing)) = tag)
    End Sub

    Private Sub advImportprotokoll_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles advImportprotokoll.PopupMenuShowing
        If e.HitInfo.InRow Then AddItemsToRowMenu(e.Menu.Items)
    End Sub

    Private Sub advImportprotokoll_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles advImportprotokoll.RowClick
        If e.Clicks = 2 Then RowDoubleClicked(e.RowHandle)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        RaiseEvent Close(Me, EventArgs.Empty)
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Using dialog As New SaveFileDialog() With {.FileName = GetDefaultFileName(), .Filter = "Excel-Arbeitsmappe (*.xlsx)|*.xlsx", .DefaultExt = "xlsx"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                Try
                    ExportToXlsx(dialog.FileName)
                Catch ex As Exception
                    MessageBox.Show(Me, ex.Message, "Export", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>The grid's visible columns, headed by their captions, and its rows.</summary>
    Private Sub ExportToXlsx(fileName As String)
        Dim columns = advImportprotokoll.Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).ToList()
        Dim rows As IList = ListBindingHelper.GetList(grdImportprotokoll.DataSource)
        Using workbook As New ClosedXML.Excel.XLWorkbook()
            Dim sheet As ClosedXML.Excel.IXLWorksheet = workbook.Worksheets.Add("Protokoll")
            For c As Integer = 0 To columns.Count - 1
                sheet.Cell(1, c + 1).Value = If(String.IsNullOrEmpty(columns(c).Caption), columns(c).FieldName, columns(c).Caption)
                For r As Integer = 0 To If(rows Is Nothing, 0, rows.Count) - 1
                    Dim field As System.ComponentModel.PropertyDescriptor = System.ComponentModel.TypeDescriptor.GetProperties(rows(r)).Find(columns(c).FieldName, True)
                    If field IsNot Nothing Then sheet.Cell(r + 2, c + 1).Value = ClosedXML.Excel.XLCellValue.FromObject(field.GetValue(rows(r)))
                Next
            Next
            sheet.Row(1).Style.Font.Bold = True
            workbook.SaveAs(fileName)
        End Using
    End Sub

End Class
