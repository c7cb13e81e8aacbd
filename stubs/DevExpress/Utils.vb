' Stands in for the DevExpress WinForms controls (DevExpress.Utils, DevExpress.Utils.Menu and
' DevExpress.Data): appearance settings, menu items, summary types and the custom summary event.

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [Default]
    End Enum

    Public Enum FormatType
        None
        Numeric
    End Enum

    Public Enum HorzAlignment
        Near
        Far
    End Enum

    Public Enum VertAlignment
        Top
        Center
    End Enum

    Public Enum WordWrap
        Wrap
        NoWrap
    End Enum

    ''' <summary>Colours, font and text options of a control part; stored only.</summary>
    Public Class AppearanceObject
        Public Property BackColor As Color
        Public Property Font As Font
        Public ReadOnly Property Options As New AppearanceOptions()
        Public ReadOnly Property TextOptions As New TextOptions()
    End Class

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseFont As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
        Public Property VAlignment As VertAlignment
        Public Property WordWrap As WordWrap
    End Class

    ''' <summary>How a grid column formats its cells, e.g. FormatString "n2".</summary>
    Public Class FormatInfo
        Public Property FormatString As String = String.Empty
        Public Property FormatType As FormatType
    End Class

    Public Class HyperlinkClickEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Reads a named field of a list row, as lookups and grids show it.</summary>
    Friend Module RowFields
        Friend Function GetFieldValue(row As Object, fieldName As String) As Object
            If row Is Nothing OrElse String.IsNullOrEmpty(fieldName) Then Return row
            Dim field As PropertyDescriptor = TypeDescriptor.GetProperties(row).Find(fieldName, True)
            If field IsNot Nothing Then Return field.GetValue(row)
            ' A class may implement an interface property under another name.
            For Each contract As Type In row.GetType().GetInterfaces()
                Dim member As Reflection.PropertyInfo = contract.GetProperty(fieldName)
                If member IsNot Nothing Then Return member.GetValue(row, Nothing)
            Next
            Return Nothing
        End Function
    End Module

    ''' <summary>A list that tells its owner when items are added or removed.</summary>
    Public Class ItemCollection(Of T)
        Inherits ObjectModel.Collection(Of T)

        Friend Event Changed As EventHandler

        Public Sub AddRange(items As T())
            For Each item As T In items
                Add(item)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace

Namespace DevExpress.Utils.Menu

    ''' <summary>A context menu entry; the grid shows it as a menu item that calls click.</summary>
    Public Class DXMenuItem
        Friend ReadOnly ClickHandler As EventHandler

        Public Sub New(caption As String, click As EventHandler)
            Me.Caption = caption
            ClickHandler = click
        End Sub

        Public ReadOnly Property Caption As String
    End Class

    Public Class DXMenuItemCollection
        Inherits ObjectModel.Collection(Of DXMenuItem)
    End Class

End Namespace

Namespace DevExpress.Data

    Public Enum ColumnSortOrder
        None
    End Enum

    Public Enum SummaryItemType
        Count
        Sum
        Custom
    End Enum

    Public Enum CustomSummaryProcess
        Start
        Calculate
        Finalize
    End Enum

    ''' <summary>
    ''' Raised for a Custom summary item: once with Start, once per row with Calculate and the row's
    ''' FieldValue, once with Finalize; the footer shows TotalValue.
    ''' </summary>
    Public Class CustomSummaryEventArgs
        Inherits EventArgs

        Public Property IsTotalSummary As Boolean
        Public Property Item As Object
        Public Property SummaryProcess As CustomSummaryProcess
        Public Property FieldValue As Object
        Public Property TotalValue As Object
    End Class

End Namespace
