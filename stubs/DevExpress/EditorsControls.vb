' Stands in for the DevExpress WinForms controls (DevExpress.XtraEditors.Controls): editor
' buttons, lookup columns, editor enums and event arguments.

Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        NoBorder
        HotFlat
    End Enum

    Public Enum ButtonPredefines
        Combo
    End Enum

    Public Enum CameraMenuItemVisibility
        Auto
    End Enum

    Public Enum PictureSizeMode
        Zoom
    End Enum

    ''' <summary>A button of a button editor; a lookup's or date editor's own arrow needs none.</summary>
    Public Class EditorButton
        Public Sub New()
        End Sub

        Public Sub New(kind As ButtonPredefines)
        End Sub
    End Class

    ''' <summary>A column of a lookup list; the list shows DisplayMember, these are stored.</summary>
    Public Class LookUpColumnInfo
        Public Sub New(fieldName As String, caption As String)
            Me.Caption = caption
        End Sub

        Public Sub New(fieldName As String, caption As String, width As Integer, formatType As FormatType, formatString As String, visible As Boolean,
                       alignment As HorzAlignment, sortOrder As ColumnSortOrder, allowSort As DefaultBoolean)
            Me.Caption = caption
            Me.Visible = visible
        End Sub

        Public Property Caption As String
        Public Property Visible As Boolean = True
    End Class

    Public Class ButtonPressedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>An edited grid cell's value; Valid = False keeps the editor open and shows ErrorText.</summary>
    Public Class BaseContainerValidateEditorEventArgs
        Inherits EventArgs

        Public Sub New(value As Object)
            Me.Value = value
        End Sub

        Public Property Value As Object
        Public Property Valid As Boolean = True
        Public Property ErrorText As String
    End Class

End Namespace
