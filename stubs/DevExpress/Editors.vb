' Stands in for the DevExpress WinForms controls (DevExpress.XtraEditors editors): text, button,
' lookup, date, check and picture editors on the System.Windows.Forms controls of the same kind.
' Each editor holds EditValue and raises EditValueChanged (an EventHandler, so that bindings with
' DataSourceUpdateMode.OnPropertyChanged hear it); Validating and Validated are the controls' own
' (TextEdit raises the handlers added to it before those of bindings).

Namespace DevExpress.XtraEditors

    Friend Module EditorHelpers
        Friend ReadOnly Tips As New Global.System.Windows.Forms.ToolTip()

        ''' <summary>
        ''' After an editor's bindings with DataSourceUpdateMode.OnPropertyChanged wrote its value, the
        ''' other bindings to the same source are read again, as the source's change notification
        ''' makes them on .NET but not on Mono (e.g. a ticked box makes another editor ReadOnly).
        ''' </summary>
        Friend Sub ReadOtherBindings(editor As Control)
            For Each written As Binding In editor.DataBindings
                If written.DataSourceUpdateMode <> DataSourceUpdateMode.OnPropertyChanged OrElse written.BindingManagerBase Is Nothing Then Continue For
                For Each other As Binding In written.BindingManagerBase.Bindings
                    If other.Control IsNot editor Then other.ReadValue()
                Next
            Next
        End Sub
    End Module

    Public Class TextEdit
        Inherits TextBox

        Private _editValue As Object
        Private _oldEditValue As Object
        Private _toolTip As String
        Private _errorText As String = String.Empty
        Private _errorIcon As PictureBox
        Private _settingText As Boolean
        Private _validating As CancelEventHandler

        Public Event EditValueChanged As EventHandler

        ''' <summary>
        ''' Raised before the control's own Validating, which bindings listen to. A refusal (Cancel)
        ''' made here stays, and the bindings do not take the refused value.
        ''' </summary>
        Public Shadows Custom Event Validating As CancelEventHandler
            AddHandler(value As CancelEventHandler)
                _validating = DirectCast([Delegate].Combine(_validating, value), CancelEventHandler)
            End AddHandler
            RemoveHandler(value As CancelEventHandler)
                _validating = DirectCast([Delegate].Remove(_validating, value), CancelEventHandler)
            End RemoveHandler
            RaiseEvent(sender As Object, e As CancelEventArgs)
                _validating?.Invoke(sender, e)
            End RaiseEvent
        End Event

        Public Sub New()
            Me.New(New RepositoryItemTextEdit())
        End Sub

        Friend Sub New(properties As RepositoryItemTextEdit)
            Me.Properties = properties
        End Sub

        Public ReadOnly Property Properties As RepositoryItemTextEdit

        ''' <summary>The value shown as text; once the user types, the text itself.</summary>
        Public Property EditValue As Object
            Get
                Return _editValue
            End Get
            Set(value As Object)
                _oldEditValue = value
                If Object.Equals(_editValue, value) Then Return
                _editValue = value
                _settingText = True
                Text = If(value Is Nothing, String.Empty, value.ToString())
                _settingText = False
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The value before the current edit: set from code or last validated.</summary>
        Public ReadOnly Property OldEditValue As Object
            Get
                Return _oldEditValue
            End Get
        End Property

        ''' <summary>Shown as an error icon, with this text as its tooltip, inside the editor's right end.</summary>
        Public Property ErrorText As String
            Get
                Return _errorText
            End Get
            Set(value As String)
                _errorText = If(value, String.Empty)
                If _errorIcon Is Nothing Then
                    _errorIcon = New PictureBox() With {.Dock = DockStyle.Right, .Width = 18, .SizeMode = PictureBoxSizeMode.Zoom, .Image = SystemIcons.Error.ToBitmap()}
                    Controls.Add(_errorIcon)
                End If
                _errorIcon.Visible = _errorText.Length > 0
                Tips.SetToolTip(_errorIcon, _errorText)
            End Set
        End Property

        Public Property ToolTip As String
            Get
                Return _toolTip
            End Get
            Set(value As String)
                _toolTip = value
                Tips.SetToolTip(Me, value)
            End Set
        End Property

        ''' <summary>Runs Validating and, unless cancelled, Validated, as on leaving the editor.</summary>
        Public Function DoValidate() As Boolean
            Dim e As New CancelEventArgs()
            OnValidating(e)
            If e.Cancel Then Return False
            OnValidated(EventArgs.Empty)
            Return True
        End Function

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If _settingText Then Return
            _editValue = Text
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            RaiseEvent Validating(Me, e)
            ' A refused value is not handed to the bindings: Mono's would write it into the source.
            If e.Cancel Then Return
            MyBase.OnValidating(e)
        End Sub

        Protected Overrides Sub OnValidated(e As EventArgs)
            _oldEditValue = _editValue
            MyBase.OnValidated(e)
        End Sub

        ''' <summary>
        ''' A refused validation leaves Mono's container without its active control while this editor
        ''' keeps the focus; made active again, Tab leaves it (and validates) instead of selecting it anew.
        ''' </summary>
        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            Dim container As ContainerControl = TryCast(GetContainerControl(), ContainerControl)
            If container IsNot Nothing AndAlso container.ActiveControl Is Nothing Then container.ActiveControl = Me
            Return MyBase.ProcessDialogKey(keyData)
        End Function
    End Class

    ''' <summary>A text editor with a button ("...") for each of Properties.Buttons.</summary>
    Public Class ButtonEdit
        Inherits TextEdit

        Public Event ButtonClick(sender As Object, e As ButtonPressedEventArgs)

        Public Sub New()
            MyBase.New(New RepositoryItemButtonEdit())
            AddHandler Properties.Buttons.Changed, AddressOf ShowButtons
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemButtonEdit
            Get
                Return DirectCast(MyBase.Properties, RepositoryItemButtonEdit)
            End Get
        End Property

        Private Sub ShowButtons(sender As Object, e As EventArgs)
            For Each old As Button In Controls.OfType(Of Button)().ToList()
                old.Dispose()
            Next
            For count As Integer = 1 To Properties.Buttons.Count
                Dim button As New Button() With {.Dock = DockStyle.Right, .Width = 22, .TabStop = False, .Cursor = Cursors.Default, .BackColor = SystemColors.Control, .FlatStyle = FlatStyle.Flat}
                ' Drawn here: a button as low as a text line has no room for its own text margins.
                AddHandler button.Paint, Sub(s, e2) TextRenderer.DrawText(e2.Graphics, "...", button.Font, button.ClientRectangle, button.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                AddHandler button.Click, Sub() RaiseEvent ButtonClick(Me, New ButtonPressedEventArgs())
                Controls.Add(button)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A drop-down list of the rows of Properties.DataSource, showing DisplayMember. EditValue is the
    ''' chosen row's ValueMember; a value set from code selects the row with an equal value, also
    ''' when the types differ (Short 3, Integer 3, "3" and an enum of value 3 match).
    ''' </summary>
    Public Class LookUpEdit
        Inherits ComboBox

        Private _editValue As Object
        Private _rows As New List(Of Object)
        Private _selecting As Boolean

        Public Event EditValueChanged As EventHandler

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            DrawMode = DrawMode.OwnerDrawFixed
            AddHandler Properties.ListChanged, AddressOf FillList
        End Sub

        Public ReadOnly Property Properties As New RepositoryItemLookUpEdit()

        Public Property EditValue As Object
            Get
                Return _editValue
            End Get
            Set(value As Object)
                Dim changed As Boolean = Not RepositoryItemLookUpEdit.SameValue(_editValue, value)
                _editValue = value
                SelectRow()
                If Not changed Then Return
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
                ReadOtherBindings(Me)
            End Set
        End Property

        Public Property ItemIndex As Integer
            Get
                Return SelectedIndex
            End Get
            Set(value As Integer)
                SelectedIndex = value
            End Set
        End Property

        Private Sub FillList(sender As Object, e As EventArgs)
            _rows = Properties.GetRows()
            _selecting = True
            BeginUpdate()
            Items.Clear()
            For Each row As Object In _rows
                Items.Add(Properties.GetText(row))
            Next
            EndUpdate()
            _selecting = False
            SelectRow()
        End Sub

        Private Sub SelectRow()
            _selecting = True
            SelectedIndex = _rows.FindIndex(Function(row) RepositoryItemLookUpEdit.SameValue(Properties.GetValue(row), _editValue))
            _selecting = False
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If _selecting Then Return
            EditValue = If(SelectedIndex >= 0, Properties.GetValue(_rows(SelectedIndex)), Nothing)
        End Sub

        ''' <summary>Draws the rows' texts, and NullText when no row is chosen.</summary>
        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            Dim text As String = If(e.Index >= 0, CStr(Items(e.Index)), Properties.NullText)
            Dim color As Color = If(e.Index >= 0, e.ForeColor, SystemColors.GrayText)
            TextRenderer.DrawText(e.Graphics, text, Font, e.Bounds, color, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

    ''' <summary>A date picker whose unticked box means EditValue Nothing.</summary>
    Public Class DateEdit
        Inherits DateTimePicker

        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Format = DateTimePickerFormat.Short
            ShowCheckBox = True
            Checked = False
        End Sub

        Public ReadOnly Property Properties As New RepositoryItemDateEdit()

        Public Property EditValue As Object
            Get
                Return If(Checked, CObj(Value.Date), Nothing)
            End Get
            Set(newValue As Object)
                If newValue Is Nothing OrElse TypeOf newValue Is DBNull Then
                    Checked = False
                Else
                    Value = CDate(newValue)
                    Checked = True
                End If
            End Set
        End Property

        Protected Overrides Sub OnValueChanged(e As EventArgs)
            MyBase.OnValueChanged(e)
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>A check box; EditValue is Checked, Properties.Caption is Text.</summary>
    Public Class CheckEdit
        Inherits CheckBox

        Public Event EditValueChanged As EventHandler

        Public Sub New()
            Properties = New RepositoryItemCheckEdit() With {.OwnerEdit = Me}
        End Sub

        Public ReadOnly Property Properties As RepositoryItemCheckEdit

        Public Property EditValue As Object
            Get
                Return Checked
            End Get
            Set(value As Object)
                Checked = value IsNot Nothing AndAlso TypeOf value IsNot DBNull AndAlso CBool(value)
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            ReadOtherBindings(Me)
        End Sub
    End Class

    ''' <summary>A picture box; EditValue is the image.</summary>
    Public Class PictureEdit
        Inherits PictureBox

        Private _toolTip As String

        Public Sub New()
            Properties = New RepositoryItemPictureEdit() With {.OwnerEdit = Me}
        End Sub

        Public ReadOnly Property Properties As RepositoryItemPictureEdit

        Public Property EditValue As Object
            Get
                Return Image
            End Get
            Set(value As Object)
                Image = TryCast(value, Image)
            End Set
        End Property

        Public Property ToolTip As String
            Get
                Return _toolTip
            End Get
            Set(value As String)
                _toolTip = value
                Tips.SetToolTip(Me, value)
            End Set
        End Property
    End Class

End Namespace
