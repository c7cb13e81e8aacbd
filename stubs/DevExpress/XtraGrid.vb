' Stands in for the DevExpress WinForms controls (DevExpress.XtraGrid): a grid control whose main
' view shows its columns in a DataGridView, with a footer line of column summaries.

Namespace DevExpress.XtraGrid

    ''' <summary>Hosts the main view's table and footer; DataSource is what the table is bound to.</summary>
    Public Class GridControl
        Inherits Control
        Implements ISupportInitialize

        Friend ReadOnly Table As New GridTable()
        Friend ReadOnly Footer As New Panel() With {.Dock = DockStyle.Bottom, .Visible = False}
        Private _dataSource As Object
        Private _mainView As BaseView

        Public Sub New()
            Table.Dock = DockStyle.Fill
            Controls.Add(Table)
            Controls.Add(Footer)
        End Sub

        Friend Property Initializing As Boolean

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                _mainView?.Rebuild()
            End Set
        End Property

        Public Property MainView As BaseView
            Get
                Return _mainView
            End Get
            Set(value As BaseView)
                _mainView = value
                If value IsNot Nothing AndAlso value.GridControl IsNot Me Then value.GridControl = Me
            End Set
        End Property

        Public ReadOnly Property RepositoryItems As New ItemCollection(Of RepositoryItem)()
        Public ReadOnly Property ViewCollection As New ItemCollection(Of BaseView)()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            Initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Initializing = False
            _mainView?.Rebuild()
        End Sub
    End Class

    ''' <summary>
    ''' A table that asks before the user moves the current cell to another row (mouse or keys),
    ''' so a view can keep an invalid row; the table itself has no such event on Mono.
    ''' </summary>
    Friend Class GridTable
        Inherits DataGridView

        Private _byKey As Boolean

        Friend Event RowLeaving As CancelEventHandler

        Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
            Dim byKey As Boolean = _byKey
            _byKey = True
            Try
                Return MyBase.ProcessDataGridViewKey(e)
            Finally
                _byKey = byKey
            End Try
        End Function

        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            Dim byKey As Boolean = _byKey
            _byKey = True
            Try
                Return MyBase.ProcessDialogKey(keyData)
            Finally
                _byKey = byKey
            End Try
        End Function

        Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean, validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
            If (_byKey OrElse throughMouseClick) AndAlso CurrentCellAddress.Y >= 0 AndAlso rowIndex <> CurrentCellAddress.Y Then
                Dim e As New CancelEventArgs()
                RaiseEvent RowLeaving(Me, e)
                If e.Cancel Then Return False
            End If
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function
    End Class

    ''' <summary>A footer summary of a column: shown as String.Format(DisplayFormat, value).</summary>
    Public MustInherit Class GridSummaryItem
        Private ReadOnly _fieldName As String

        Friend Column As Columns.GridColumn
        Friend ReadOnly SummaryType As SummaryItemType
        Friend ReadOnly DisplayFormat As String
        Friend SummaryValue As Object

        Protected Sub New(summaryType As SummaryItemType, fieldName As String, displayFormat As String, tag As Object)
            Me.SummaryType = summaryType
            _fieldName = fieldName
            Me.DisplayFormat = displayFormat
            Me.Tag = tag
        End Sub

        ''' <summary>The field given, else the column's.</summary>
        Public ReadOnly Property FieldName As String
            Get
                If String.IsNullOrEmpty(_fieldName) AndAlso Column IsNot Nothing Then Return Column.FieldName
                Return _fieldName
            End Get
        End Property

        Public ReadOnly Property Tag As Object

        Friend ReadOnly Property DisplayText As String
            Get
                If String.IsNullOrEmpty(DisplayFormat) Then Return Convert.ToString(SummaryValue)
                Return String.Format(DisplayFormat, SummaryValue)
            End Get
        End Property
    End Class

    Public Class GridColumnSummaryItem
        Inherits GridSummaryItem

        Public Sub New(summaryType As SummaryItemType)
            MyBase.New(summaryType, String.Empty, String.Empty, Nothing)
        End Sub

        Public Sub New(summaryType As SummaryItemType, fieldName As String, displayFormat As String)
            MyBase.New(summaryType, fieldName, displayFormat, Nothing)
        End Sub

        Public Sub New(summaryType As SummaryItemType, fieldName As String, displayFormat As String, tag As Object)
            MyBase.New(summaryType, fieldName, displayFormat, tag)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Columns

    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property [ReadOnly] As Boolean
        Public Property FixedWidth As Boolean
    End Class

    ''' <summary>
    ''' A column of a grid view, shown when Visible, in VisibleIndex order, headed by Caption (else
    ''' FieldName). Widths share the table's width unless FixedWidth.
    ''' </summary>
    Public Class GridColumn
        Private _caption As String = String.Empty
        Private _visible As Boolean
        Private _columnEdit As RepositoryItem

        Friend View As Views.Grid.GridView

        Public Sub New()
            AddHandler Summary.Changed, Sub()
                                            For Each item As GridSummaryItem In Summary
                                                item.Column = Me
                                            Next
                                        End Sub
        End Sub

        Public Property Name As String
        Public Property FieldName As String = String.Empty
        ''' <summary>
        ''' Here VisibleIndex only orders the columns that Visible already shows, and setting it
        ''' does not rebuild the view. In DevExpress's GridColumn the two are linked: setting
        ''' VisibleIndex to 0 or more shows the column, and -1 hides it.
        ''' </summary>
        Public Property VisibleIndex As Integer = -1
        Public Property Width As Integer = 75
        Public ReadOnly Property OptionsColumn As New OptionsColumn()
        Public ReadOnly Property AppearanceCell As New AppearanceObject()
        Public ReadOnly Property DisplayFormat As New FormatInfo()
        Public ReadOnly Property Summary As New ItemCollection(Of GridSummaryItem)()

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                View?.Rebuild()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                View?.Rebuild()
            End Set
        End Property

        ''' <summary>A lookup here shows the lookup's text for the value, and a drop-down to edit it.</summary>
        Public Property ColumnEdit As RepositoryItem
            Get
                Return _columnEdit
            End Get
            Set(value As RepositoryItem)
                _columnEdit = value
                If Lookup IsNot Nothing Then AddHandler Lookup.ListChanged, Sub() View?.Rebuild()
                View?.Rebuild()
            End Set
        End Property

        Friend ReadOnly Property Lookup As RepositoryItemLookUpEdit
            Get
                Return TryCast(_columnEdit, RepositoryItemLookUpEdit)
            End Get
        End Property

        Friend ReadOnly Property Editable As Boolean
            Get
                Return OptionsColumn.AllowEdit AndAlso Not OptionsColumn.ReadOnly
            End Get
        End Property

        Friend Function CreateTableColumn() As DataGridViewColumn
            Dim column As New DataGridViewTextBoxColumn() With {
                .DataPropertyName = FieldName,
                .HeaderText = If(String.IsNullOrEmpty(_caption), FieldName, _caption),
                .ReadOnly = Not Editable OrElse Lookup IsNot Nothing,
                .Tag = Me}
            ' The FormatString is applied whatever FormatType holds. In DevExpress the format
            ' string takes effect only when FormatType is not None.
            column.DefaultCellStyle.Format = DisplayFormat.FormatString
            ' Only right alignment carries over from the cell appearance. Its back colour, font,
            ' vertical alignment and word wrap are not applied, whereas DevExpress's grid draws
            ' cells with them.
            If AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far Then column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            If OptionsColumn.FixedWidth Then
                column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                column.Width = Width
            Else
                column.FillWeight = Width
            End If
            Return column
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    ''' <summary>A view of a grid control; the grid control shows its MainView.</summary>
    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Private _gridControl As GridControl

        Protected Initializing As Boolean

        Public Property Name As String

        Public Property GridControl As GridControl
            Get
                Return _gridControl
            End Get
            Set(value As GridControl)
                _gridControl = value
                If value IsNot Nothing AndAlso value.MainView IsNot Me Then value.MainView = Me
                Rebuild()
            End Set
        End Property

        ''' <summary>Shows the view anew in its grid control, unless either is being initialized.</summary>
        Friend MustOverride Sub Rebuild()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            Initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Initializing = False
            Rebuild()
        End Sub
    End Class

    Public Class ValidateRowEventArgs
        Inherits EventArgs

        Public Property Valid As Boolean = True
        Public Property ErrorText As String
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    ''' <summary>
    ''' This stub has only None and Bottom. DevExpress also has Top, which puts the new-item row
    ''' above the data rows.
    ''' </summary>
    Public Enum NewItemRowPosition
        None
        Bottom
    End Enum

    Public Class GridOptionsSelection
        Public Property MultiSelect As Boolean
        ''' <summary>
        ''' Nothing in this stub reads this, so the focused cell looks no different either way. In
        ''' DevExpress's GridView, False draws the focused cell like the rest of its row.
        ''' </summary>
        Public Property EnableAppearanceFocusedCell As Boolean = True
    End Class

    Public Class GridOptionsView
        Public Property NewItemRowPosition As NewItemRowPosition
        ''' <summary>
        ''' Neither this nor ShowGroupExpandCollapseButtons is read by Rebuild, because this stub
        ''' has no grouping. DevExpress's GridView shows a group panel above the column headers
        ''' while ShowGroupPanel is True.
        ''' </summary>
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowFooter As Boolean
        Public Property ShowColumnHeaders As Boolean = True
        Public Property ShowGroupExpandCollapseButtons As Boolean = True
        Public Property ShowIndicator As Boolean = True
    End Class

    ''' <summary>Where a right-click hit: the data row's handle.</summary>
    Public Class GridHitInfo
        Friend Sub New(rowHandle As Integer)
            Me.RowHandle = rowHandle
        End Sub

        ''' <summary>
        ''' InRow is always True here, because a hit info is only made for a data row. DevExpress's
        ''' GridHitInfo works it out from the point that was hit, and it is False over headers, the
        ''' footer or empty space.
        ''' </summary>
        Public ReadOnly Property InRow As Boolean = True
        Public ReadOnly Property RowHandle As Integer
    End Class

    Public Class GridViewMenu
        Public ReadOnly Property Items As New DXMenuItemCollection()
    End Class

    ''' <summary>Raised on a right-click on a data row, which is made the focused row first; the
    ''' items added to Menu.Items are shown as a context menu.</summary>
    Public Class PopupMenuShowingEventArgs
        Inherits EventArgs

        Friend Sub New(rowHandle As Integer)
            HitInfo = New GridHitInfo(rowHandle)
        End Sub

        Public ReadOnly Property HitInfo As GridHitInfo
        Public ReadOnly Property Menu As New GridViewMenu()
    End Class

    ''' <summary>A click (Clicks 1) or double-click (Clicks 2) on a data row.</summary>
    Public Class RowClickEventArgs
        Inherits MouseEventArgs

        Friend Sub New(e As MouseEventArgs, clicks As Integer, rowHandle As Integer)
            MyBase.New(e.Button, clicks, e.X, e.Y, e.Delta)
            Me.RowHandle = rowHandle
        End Sub

        Public ReadOnly Property RowHandle As Integer
    End Class

    ''' <summary>
    ''' A table view: rows of the grid control's DataSource, a row handle being the table's row index.
    ''' Editable columns are edited in place; NewItemRowPosition.Bottom adds the new-row line. The
    ''' footer shows each column's summaries: Count, Sum, or Custom through CustomSummaryCalculate.
    ''' </summary>
    Public Class GridView
        Inherits BaseView

        Private Const FooterLineHeight As Integer = 18

        Private WithEvents _table As GridTable
        Private WithEvents _lookupEditor As LookUpEdit
        Private _lookupCell As DataGridViewCell
        Private WithEvents _footer As Panel
        Private ReadOnly _menu As New ContextMenuStrip()
        Private _rowModified As Boolean
        Private _newItem As Object
        Private _currentRow As Integer = -1
        Private _summariesValid As Boolean

        Public Event ValidatingEditor(sender As Object, e As BaseContainerValidateEditorEventArgs)
        Public Event ValidateRow(sender As Object, e As ValidateRowEventArgs)
        Public Event KeyDown As KeyEventHandler
        Public Event CustomSummaryCalculate(sender As Object, e As CustomSummaryEventArgs)
        Public Event PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)
        Public Event RowClick(sender As Object, e As RowClickEventArgs)

        Public Sub New()
            AddHandler Columns.Changed, Sub()
                                            For Each column As GridColumn In Columns
                                                column.View = Me
                                            Next
                                            Rebuild()
                                        End Sub
        End Sub

        Public ReadOnly Property Columns As New ItemCollection(Of GridColumn)()
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection()
        Public ReadOnly Property OptionsView As New GridOptionsView()

        Public ReadOnly Property FocusedColumn As GridColumn
            Get
                If _table?.CurrentCell Is Nothing Then Return Nothing
                Return DirectCast(_table.Columns(_table.CurrentCell.ColumnIndex).Tag, GridColumn)
            End Get
        End Property

        Public Function GetRow(rowHandle As Integer) As Object
            If _table Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= _table.Rows.Count Then Return Nothing
            Return _table.Rows(rowHandle).DataBoundItem
        End Function

        Public Function GetFocusedRow() As Object
            If _table?.CurrentCell Is Nothing Then Return Nothing
            Return GetRow(_table.CurrentCell.RowIndex)
        End Function

        Public Function GetSelectedRows() As Integer()
            If _table Is Nothing Then Return New Integer() {}
            Return _table.SelectedCells.Cast(Of DataGridViewCell)().Select(Function(cell) cell.RowIndex).
                Concat(_table.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(row) row.Index)).
                Distinct().OrderBy(Function(index) index).ToArray()
        End Function

        ''' <summary>The row's index in the grid control's DataSource list, -1 for none.</summary>
        Public Function GetDataSourceRowIndex(rowHandle As Integer) As Integer
            Dim row As Object = GetRow(rowHandle)
            Dim list As IList = TryCast(ListBindingHelper.GetList(GridControl.DataSource), IList)
            If row Is Nothing OrElse list Is Nothing Then Return -1
            Return list.IndexOf(row)
        End Function

        Friend Overrides Sub Rebuild()
            If GridControl IsNot Nothing AndAlso _table IsNot GridControl.Table Then
                _table = GridControl.Table
                _footer = GridControl.Footer
            End If
            If _table Is Nothing OrElse Initializing OrElse GridControl.Initializing Then Return

            Dim shown As List(Of GridColumn) = Columns.Where(Function(column) column.Visible).OrderBy(Function(column) column.VisibleIndex).ToList()
            _table.DataSource = Nothing
            _table.Columns.Clear()
            _table.AutoGenerateColumns = False
            _table.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            _table.MultiSelect = OptionsSelection.MultiSelect
            _table.SelectionMode = If(shown.Any(Function(column) column.Editable), DataGridViewSelectionMode.RowHeaderSelect, DataGridViewSelectionMode.FullRowSelect)
            _table.AllowUserToAddRows = False
            _table.AllowUserToDeleteRows = False
            _table.ColumnHeadersVisible = OptionsView.ShowColumnHeaders
            _table.RowHeadersVisible = OptionsView.ShowIndicator
            For Each column As GridColumn In shown
                _table.Columns.Add(column.CreateTableColumn())
            Next
            _footer.Visible = OptionsView.ShowFooter
            _footer.Height = Columns.Select(Function(column) column.Summary.Count).DefaultIfEmpty(0).Max() * FooterLineHeight + 4
            _table.DataSource = GridControl.DataSource
            InvalidateSummaries()
        End Sub

#Region "Editing"
        ' Text cells are edited in the table; ValidatingEditor may refuse the value. A modified row
        ' is checked by ValidateRow before the user leaves it, and kept while it is not valid.
        Private Sub _table_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles _table.CellValidating
            If Not _table.IsCurrentCellInEditMode OrElse Convert.ToString(e.FormattedValue) = Convert.ToString(_table.CurrentCell.FormattedValue) Then Return
            e.Cancel = Not EditorValid(e.RowIndex, e.FormattedValue)
            If Not e.Cancel Then RowModified()
        End Sub

        Private Function EditorValid(rowIndex As Integer, value As Object) As Boolean
            Dim args As New BaseContainerValidateEditorEventArgs(value)
            RaiseEvent ValidatingEditor(Me, args)
            _table.Rows(rowIndex).ErrorText = If(args.Valid, String.Empty, args.ErrorText)
            Return args.Valid
        End Function

        Private Sub _table_RowLeaving(sender As Object, e As CancelEventArgs) Handles _table.RowLeaving, _table.Validating
            e.Cancel = Not RowValid()
        End Sub

        Private Function RowValid() As Boolean
            If _table.IsCurrentCellInEditMode AndAlso Not _table.EndEdit() Then Return False
            If Not _rowModified OrElse _table.CurrentRow Is Nothing Then Return True
            Dim args As New ValidateRowEventArgs()
            RaiseEvent ValidateRow(Me, args)
            _table.CurrentRow.ErrorText = If(args.Valid, String.Empty, args.ErrorText)
            If args.Valid Then _rowModified = False
            Return args.Valid
        End Function

        ''' <summary>The current row was edited; an added row is kept from now on.</summary>
        Private Sub RowModified()
            _rowModified = True
            _newItem = Nothing
        End Sub

        Private Sub _table_CurrentCellChanged(sender As Object, e As EventArgs) Handles _table.CurrentCellChanged
            Dim row As Integer = If(_table.CurrentCell Is Nothing, -1, _table.CurrentCell.RowIndex)
            If row = _currentRow Then Return
            _currentRow = row
            ' A row added through the add-row line and left untouched is taken out again.
            Dim item As Object = _newItem
            _newItem = Nothing
            If item IsNot Nothing Then _table.BeginInvoke(New Action(Sub() DirectCast(ListBindingHelper.GetList(GridControl.DataSource), IList).Remove(item)))
            _rowModified = False
        End Sub

        ''' <summary>A value the table cannot format shows as empty instead of failing.</summary>
        Private Sub _table_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles _table.DataError
            e.ThrowException = False
        End Sub

        ''' <summary>A text with "&" is drawn here as it is: Mono's table takes "&" for a mnemonic prefix.</summary>
        Private Sub _table_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles _table.CellPainting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Not Convert.ToString(e.FormattedValue).Contains("&") Then Return
            e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.ContentForeground)
            Dim bounds As New Rectangle(e.CellBounds.X, e.CellBounds.Y + 1, e.CellBounds.Width - 3, e.CellBounds.Height - 4)
            TextRenderer.DrawText(e.Graphics, CStr(e.FormattedValue), e.CellStyle.Font, bounds,
                                  If(e.State.HasFlag(DataGridViewElementStates.Selected), e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor),
                                  TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or
                                  If(e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight, TextFormatFlags.Right, TextFormatFlags.Left))
            e.Handled = True
        End Sub

        Private Sub _table_KeyDown(sender As Object, e As KeyEventArgs) Handles _table.KeyDown
            If e.KeyCode = Keys.Down AndAlso HasAddRowLine AndAlso _table.CurrentCell IsNot Nothing AndAlso _table.CurrentCell.RowIndex = _table.Rows.Count - 1 Then
                e.Handled = True
                AddRow()
                Return
            End If
            If e.KeyCode = Keys.F4 AndAlso _table.CurrentCell IsNot Nothing Then
                e.Handled = True
                ShowLookup(_table.CurrentCell)
                Return
            End If
            RaiseEvent KeyDown(Me, e)
        End Sub
#End Region

#Region "Lookup cells"
        ' A lookup column shows the text of the lookup row whose value the cell holds; clicking the
        ' cell (or F4) opens a lookup editor over it, and choosing a row stores that row's value.
        Private Sub _table_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles _table.CellFormatting
            Dim lookup As RepositoryItemLookUpEdit = DirectCast(_table.Columns(e.ColumnIndex).Tag, GridColumn).Lookup
            If lookup Is Nothing Then Return
            Dim value As Object = e.Value
            Dim row As Object = lookup.GetRows().FirstOrDefault(Function(item) RepositoryItemLookUpEdit.SameValue(lookup.GetValue(item), value))
            e.Value = If(row IsNot Nothing, lookup.GetText(row), If(value Is Nothing OrElse TypeOf value Is DBNull, lookup.NullText, value.ToString()))
            e.FormattingApplied = True
        End Sub

        Private Sub _table_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles _table.CellClick
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then ShowLookup(_table.Rows(e.RowIndex).Cells(e.ColumnIndex))
        End Sub

        Private Sub ShowLookup(cell As DataGridViewCell)
            Dim column As GridColumn = DirectCast(_table.Columns(cell.ColumnIndex).Tag, GridColumn)
            If column.Lookup Is Nothing OrElse Not column.Editable OrElse cell.OwningRow.DataBoundItem Is Nothing Then Return
            If _lookupEditor Is Nothing Then
                _lookupEditor = New LookUpEdit() With {.Visible = False}
                _table.Controls.Add(_lookupEditor)
            End If
            _lookupCell = Nothing
            _lookupEditor.Properties.NullText = column.Lookup.NullText
            _lookupEditor.Properties.DisplayMember = column.Lookup.DisplayMember
            _lookupEditor.Properties.ValueMember = column.Lookup.ValueMember
            _lookupEditor.Properties.DataSource = column.Lookup.DataSource
            _lookupEditor.EditValue = cell.Value
            _lookupEditor.Bounds = _table.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, False)
            _lookupEditor.Visible = True
            _lookupEditor.Focus()
            _lookupCell = cell
            _lookupEditor.DroppedDown = True
        End Sub

        Private Sub _lookupEditor_EditValueChanged(sender As Object, e As EventArgs) Handles _lookupEditor.EditValueChanged
            If _lookupCell Is Nothing OrElse Not EditorValid(_lookupCell.RowIndex, _lookupEditor.EditValue) Then Return
            Dim item As Object = _lookupCell.OwningRow.DataBoundItem
            Dim field As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(_table.Columns(_lookupCell.ColumnIndex).DataPropertyName, True)
            field.SetValue(item, ConvertValue(_lookupEditor.EditValue, field.PropertyType))
            RowModified()
            _table.InvalidateRow(_lookupCell.RowIndex)
            InvalidateSummaries()
        End Sub

        Private Sub HideLookup() Handles _lookupEditor.Leave, _table.Scroll
            If _lookupEditor Is Nothing Then Return
            _lookupCell = Nothing
            _lookupEditor.Visible = False
        End Sub

        ''' <summary>A lookup value in the bound field's type, e.g. Short 3 into a String field as "3".</summary>
        Private Shared Function ConvertValue(value As Object, valueType As Type) As Object
            If value Is Nothing OrElse valueType.IsInstanceOfType(value) Then Return value
            If TypeOf value Is [Enum] Then value = Convert.ChangeType(value, [Enum].GetUnderlyingType(value.GetType()))
            Return Convert.ChangeType(value, If(Nullable.GetUnderlyingType(valueType), valueType), Globalization.CultureInfo.InvariantCulture)
        End Function
#End Region

#Region "Add-row line"
        ' With NewItemRowPosition.Bottom an empty line marked "*" follows the rows. Clicking it, or
        ' pressing Down on the last row, adds an item to the bound list (the list's AddingNew supplies
        ' it) and starts editing it. (The table's own new row is not used: Mono's fails when bound.)
        Private ReadOnly Property HasAddRowLine As Boolean
            Get
                Return OptionsView.NewItemRowPosition = NewItemRowPosition.Bottom AndAlso TypeOf ListBindingHelper.GetList(GridControl.DataSource) Is IBindingList
            End Get
        End Property

        Private Function AddRowLineBounds() As Rectangle
            Dim top As Integer = If(_table.ColumnHeadersVisible, _table.ColumnHeadersHeight, 0) + 1
            If _table.Rows.Count > 0 Then
                Dim last As Rectangle = _table.GetRowDisplayRectangle(_table.Rows.Count - 1, False)
                If last.Height = 0 Then Return Rectangle.Empty
                top = last.Bottom
            End If
            Return New Rectangle(0, top, _table.ClientSize.Width, _table.RowTemplate.Height)
        End Function

        Private Sub _table_Paint(sender As Object, e As PaintEventArgs) Handles _table.Paint
            If Not HasAddRowLine Then Return
            Dim line As Rectangle = AddRowLineBounds()
            If line.IsEmpty Then Return
            e.Graphics.DrawLine(SystemPens.ControlDark, line.Left, line.Bottom - 1, line.Right, line.Bottom - 1)
            TextRenderer.DrawText(e.Graphics, "*", _table.Font, New Rectangle(line.X, line.Y, If(_table.RowHeadersVisible, _table.RowHeadersWidth, 16), line.Height), _table.ForeColor,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub

        Private Sub _table_MouseDown(sender As Object, e As MouseEventArgs) Handles _table.MouseDown
            If e.Button = MouseButtons.Left AndAlso HasAddRowLine AndAlso AddRowLineBounds().Contains(e.Location) Then AddRow()
        End Sub

        Private Sub AddRow()
            If Not RowValid() OrElse _table.Columns.Count = 0 Then Return
            Dim item As Object = DirectCast(ListBindingHelper.GetList(GridControl.DataSource), IBindingList).AddNew()
            Dim last As Integer = _table.Rows.Count - 1
            If last < 0 OrElse _table.Rows(last).DataBoundItem IsNot item Then Return
            _table.CurrentCell = _table.Rows(last).Cells(0)
            _newItem = item
            _rowModified = False
            _table.BeginEdit(True)
        End Sub
#End Region

#Region "Mouse"
        Private Sub _table_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles _table.CellMouseDown
            ' PopupMenuShowing is raised only for a right-click on a data row. DevExpress's
            ' GridView raises it also for column headers, the footer and the group panel, and
            ' tells them apart through the event's menu type and HitInfo.
            If e.Button <> MouseButtons.Right OrElse e.RowIndex < 0 OrElse _table.Columns.Count = 0 OrElse Not RowValid() Then Return
            _table.CurrentCell = _table.Rows(e.RowIndex).Cells(Math.Max(e.ColumnIndex, 0))
            Dim args As New PopupMenuShowingEventArgs(e.RowIndex)
            RaiseEvent PopupMenuShowing(Me, args)
            _menu.Items.Clear()
            For Each item As DXMenuItem In args.Menu.Items
                Dim clicked As DXMenuItem = item
                _menu.Items.Add(item.Caption, Nothing, Sub() clicked.ClickHandler?.Invoke(clicked, EventArgs.Empty))
            Next
            If _menu.Items.Count > 0 Then _menu.Show(Cursor.Position)
        End Sub

        Private Sub _table_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles _table.CellMouseClick
            If e.RowIndex >= 0 Then RaiseEvent RowClick(Me, New RowClickEventArgs(e, 1, e.RowIndex))
        End Sub

        Private Sub _table_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles _table.CellMouseDoubleClick
            If e.RowIndex >= 0 Then RaiseEvent RowClick(Me, New RowClickEventArgs(e, 2, e.RowIndex))
        End Sub
#End Region

#Region "Footer"
        Private Sub InvalidateSummaries() Handles _table.DataBindingComplete, _table.RowsAdded, _table.RowsRemoved, _table.CellValueChanged
            _summariesValid = False
            _footer?.Invalidate()
        End Sub

        Private Sub _table_Scrolled() Handles _table.Scroll, _table.ColumnWidthChanged
            _footer.Invalidate()
        End Sub

        ''' <summary>Counts the rows, sums the field, or asks CustomSummaryCalculate per row.</summary>
        Private Sub CalculateSummaries()
            _summariesValid = True
            Dim list As IEnumerable = TryCast(ListBindingHelper.GetList(GridControl.DataSource), IEnumerable)
            Dim rows As List(Of Object) = If(list Is Nothing, New List(Of Object), list.Cast(Of Object)().ToList())
            For Each item As GridSummaryItem In Columns.SelectMany(Function(column) column.Summary)
                Select Case item.SummaryType
                    Case SummaryItemType.Count
                        item.SummaryValue = rows.Count
                    Case SummaryItemType.Sum
                        item.SummaryValue = rows.Sum(Function(row) ToSummand(GetFieldValue(row, item.FieldName)))
                    Case Else
                        ' IsTotalSummary is always True, as this stub keeps no groups.
                        ' DevExpress's GridView also raises the event for group summaries, with it
                        ' False.
                        Dim e As New CustomSummaryEventArgs() With {.IsTotalSummary = True, .Item = item, .SummaryProcess = CustomSummaryProcess.Start}
                        RaiseEvent CustomSummaryCalculate(Me, e)
                        e.SummaryProcess = CustomSummaryProcess.Calculate
                        For Each row As Object In rows
                            e.FieldValue = GetFieldValue(row, item.FieldName)
                            RaiseEvent CustomSummaryCalculate(Me, e)
                        Next
                        e.FieldValue = Nothing
                        e.SummaryProcess = CustomSummaryProcess.Finalize
                        RaiseEvent CustomSummaryCalculate(Me, e)
                        item.SummaryValue = e.TotalValue
                End Select
            Next
        End Sub

        Private Shared Function ToSummand(value As Object) As Decimal
            Return If(value Is Nothing OrElse TypeOf value Is DBNull, 0D, Convert.ToDecimal(value))
        End Function

        Private Sub _footer_Paint(sender As Object, e As PaintEventArgs) Handles _footer.Paint
            If Not _summariesValid Then CalculateSummaries()
            For Each tableColumn As DataGridViewColumn In _table.Columns
                Dim bounds As Rectangle = _table.GetColumnDisplayRectangle(tableColumn.Index, False)
                If bounds.Width = 0 Then Continue For
                Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or
                    If(tableColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight, TextFormatFlags.Right, TextFormatFlags.Left)
                Dim top As Integer = 2
                For Each item As GridSummaryItem In DirectCast(tableColumn.Tag, GridColumn).Summary
                    TextRenderer.DrawText(e.Graphics, item.DisplayText, _table.Font, New Rectangle(bounds.X + 2, top, bounds.Width - 4, FooterLineHeight), _table.ForeColor, flags)
                    top += FooterLineHeight
                Next
            Next
        End Sub
#End Region

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _menu.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
