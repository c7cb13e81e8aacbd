' Stands in for the DevExpress WinForms controls (DevExpress.XtraEditors.Repository): the
' settings objects behind each editor (an editor's Properties, a grid column's ColumnEdit).

Namespace DevExpress.XtraEditors.Repository

    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        ''' <summary>The editor these settings belong to, for settings that change it.</summary>
        Friend Property OwnerEdit As Control

        Public Property Name As String
        Public Property AutoHeight As Boolean = True
        Public Property BorderStyle As BorderStyles
        Public ReadOnly Property Appearance As New AppearanceObject()

        ''' <summary>
        ''' This stub does nothing here. In DevExpress, BeginInit and EndInit bracket a batch of
        ''' settings so that the editor applies them together at EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit

        Public ReadOnly Property Buttons As New ItemCollection(Of EditorButton)()
    End Class

    ''' <summary>
    ''' The rows of a lookup: DataSource is a list, a BindingSource (followed when its list changes)
    ''' or a DataTable; DisplayMember names the shown field, ValueMember the value field.
    ''' </summary>
    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemButtonEdit

        Private _dataSource As Object
        Private _displayMember As String = String.Empty
        Private _valueMember As String = String.Empty

        Friend Event ListChanged As EventHandler

        ''' <summary>
        ''' This stub only stores Columns and ShowHeader, and the list shows DisplayMember alone.
        ''' DevExpress instead shows these columns in the drop-down, with a header row when
        ''' ShowHeader is true.
        ''' </summary>
        Public ReadOnly Property Columns As New ItemCollection(Of LookUpColumnInfo)()
        Public Property NullText As String = String.Empty
        Public Property ShowHeader As Boolean = True

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                Dim oldList As IBindingList = TryCast(_dataSource, IBindingList)
                If oldList IsNot Nothing Then RemoveHandler oldList.ListChanged, AddressOf OnListChanged
                _dataSource = value
                Dim newList As IBindingList = TryCast(value, IBindingList)
                If newList IsNot Nothing Then AddHandler newList.ListChanged, AddressOf OnListChanged
                OnListChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return _displayMember
            End Get
            Set(value As String)
                _displayMember = value
                OnListChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return _valueMember
            End Get
            Set(value As String)
                _valueMember = value
                OnListChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub OnListChanged(sender As Object, e As EventArgs)
            RaiseEvent ListChanged(Me, EventArgs.Empty)
        End Sub

        Friend Function GetRows() As List(Of Object)
            Dim list As IEnumerable = TryCast(ListBindingHelper.GetList(_dataSource), IEnumerable)
            Return If(list Is Nothing, New List(Of Object), list.Cast(Of Object)().ToList())
        End Function

        Friend Function GetValue(row As Object) As Object
            Return GetFieldValue(row, _valueMember)
        End Function

        Friend Function GetText(row As Object) As String
            Return If(Convert.ToString(GetFieldValue(row, _displayMember)), String.Empty)
        End Function

        ''' <summary>Equal values, or equal as text once enums are taken as their numbers.</summary>
        Friend Shared Function SameValue(a As Object, b As Object) As Boolean
            Dim aEmpty As Boolean = a Is Nothing OrElse TypeOf a Is DBNull
            Dim bEmpty As Boolean = b Is Nothing OrElse TypeOf b Is DBNull
            If aEmpty OrElse bEmpty Then Return aEmpty AndAlso bEmpty
            Return a.Equals(b) OrElse AsText(a) = AsText(b) OrElse a.ToString() = b.ToString()
        End Function

        Private Shared Function AsText(value As Object) As String
            If TypeOf value Is [Enum] Then value = Convert.ChangeType(value, [Enum].GetUnderlyingType(value.GetType()))
            Return Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit

        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemButtonEdit()
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem

        Public Property Caption As String
            Get
                Return OwnerEdit.Text
            End Get
            Set(value As String)
                OwnerEdit.Text = value
            End Set
        End Property

        Public Property GlyphVerticalAlignment As VertAlignment
    End Class

    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem

        Private _sizeMode As PictureSizeMode

        Public Property ShowCameraMenuItem As CameraMenuItemVisibility

        Public Property SizeMode As PictureSizeMode
            Get
                Return _sizeMode
            End Get
            Set(value As PictureSizeMode)
                _sizeMode = value
                DirectCast(OwnerEdit, PictureBox).SizeMode = DirectCast([Enum].Parse(GetType(PictureBoxSizeMode), value.ToString()), PictureBoxSizeMode)
            End Set
        End Property
    End Class

End Namespace
