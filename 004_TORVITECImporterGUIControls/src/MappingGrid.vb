' Shows an editable grid that maps external values to target values. The grid is bound through a
' binding source to the list passed to InitControl, and the target column's combo box is filled by
' the given factory. InitControl must run before rows are added or validated, because those
' handlers use the stored list. The panel title is built from Caption and CaptionExtension. Edits
' reject duplicate or blank keys and incomplete rows, and Delete removes every selected row.
Imports TORVITEC.Importer.Logic
Imports DevExpress.XtraEditors.Controls
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid
Public Class MappingGrid

    Private _comboBoxFactory As IComboBoxFactory
    Private _dataSourceGrid As IMappingValueList
    Private _caption As String
    Private _captionExtension As String = String.Empty

    <Localizable(True)>
    Public Property ColumnCaptionCLValue As String
        Get
            Return colExternalValue.Caption
        End Get
        Set(value As String)
            colExternalValue.Caption = value
        End Set
    End Property

    <Localizable(True)>
    Public Property ColumnCaptionSageValue As String
        Get
            Return colTargetValue.Caption
        End Get
        Set(value As String)
            colTargetValue.Caption = value
        End Set
    End Property

    <Localizable(True)>
    Public Property EditCboValueCaption As String
        Get
            Return riCboTargetValue.Columns(0).Caption
        End Get
        Set(value As String)
            riCboTargetValue.Columns(0).Caption = value
        End Set
    End Property

    <Localizable(True)>
    Public Property Caption As String
        Get
            Return _caption
        End Get
        Set(value As String)
            _caption = value
            RefreshCaption()
        End Set
    End Property

    <Localizable(True)>
    Public Property CaptionExtension As String
        Get
            Return _captionExtension
        End Get
        Set(value As String)
            _captionExtension = value
            RefreshCaption()
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ' Seeds the caption from the designer text, so the title stays unchanged until Caption or
        ' CaptionExtension is set.
        _caption = gcMainPanel.Text
    End Sub

    Public Sub InitControl(dataSourceGrid As IMappingValueList, comboBoxFactory As IComboBoxFactory, valueType As ComboBoxValueType)
        _comboBoxFactory = comboBoxFactory
        _dataSourceGrid = dataSourceGrid

        Me.bsMappingValue.DataSource = dataSourceGrid
        ' The target column offers only the items the factory returns for the requested value
        ' type.
        Me.riCboTargetValue.DataSource = _comboBoxFactory.GetComboBoxValues(valueType, False)
    End Sub

    ''' <summary>
    ''' For example, Caption "Kunden" with extension "Import" gives "Kunden - Import". A blank
    ''' caption shows "Import" alone, and a blank extension leaves "Kunden".
    ''' </summary>
    Private Sub RefreshCaption()
        Me.gcMainPanel.Text = _caption
        If String.IsNullOrWhiteSpace(gcMainPanel.Text) Then
            Me.gcMainPanel.Text = _captionExtension
        ElseIf (Not String.IsNullOrWhiteSpace(_captionExtension)) Then
            gcMainPanel.Text += " - " & _captionExtension
        End If
    End Sub

    Private Sub bsMappingValue_AddingNew(sender As Object, e As AddingNewEventArgs) Handles bsMappingValue.AddingNew
        ' New rows come from the mapping list, not from the binding source's default construction.
        e.NewObject = _dataSourceGrid.GetNewItem()
    End Sub

    Private Sub advMapping_ValidatingEditor(sender As Object, e As BaseContainerValidateEditorEventArgs) Handles advMapping.ValidatingEditor
        ' Only the ExternalValue column is checked, and edits in other columns always pass.
        Select Case DirectCast(sender, GridView).FocusedColumn.FieldName
            Case "ExternalValue"
                Dim value As String = e.Value.ToString()
                ' An existing key is accepted only if it maps to the row being edited, so
                ' confirming a row's own key is not reported as a duplicate.
                If _dataSourceGrid.Contains(value) AndAlso _dataSourceGrid.GetMappedItem(value) IsNot Me.bsMappingValue.Current Then
                    e.Valid = False
                    e.ErrorText = "Der Schlüssel '" & value & "' existiert bereits."
                End If
            Case Else
        End Select
    End Sub

    Private Sub advMapping_ValidateRow(sender As Object, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs) Handles advMapping.ValidateRow
        Dim row As IMappingValue = DirectCast(DirectCast(sender, GridView).GetFocusedRow(), IMappingValue)
        ' Both sides must be non-blank before the row can be committed.
        If (String.IsNullOrWhiteSpace(row.ExternalValue) OrElse String.IsNullOrWhiteSpace(row.TargetValue)) Then
            e.Valid = False
            e.ErrorText = "Das Mapping ist unvollständig. "
        End If
    End Sub

    Private Sub advMapping_KeyDown(sender As Object, e As KeyEventArgs) Handles advMapping.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' Selected grid row handles are converted to data source indexes, because sorting or
            ' grouping can make them differ.
            Dim selectedRows As Integer() = advMapping.GetSelectedRows()
            Dim dataSourceIndex As New Generic.List(Of Integer)
            For Each rowIndex As Integer In selectedRows
                dataSourceIndex.Add(advMapping.GetDataSourceRowIndex(rowIndex))
            Next
            dataSourceIndex.Sort()
            ' Removing from the highest index down keeps the remaining indexes valid. With indexes
            ' 2 and 5, removing 5 and then 2 works, while removing 2 first would shift the other
            ' row to 4.
            For i As Integer = dataSourceIndex.Count - 1 To 0 Step -1
                bsMappingValue.RemoveAt(dataSourceIndex(i))
            Next
        End If
    End Sub

End Class
