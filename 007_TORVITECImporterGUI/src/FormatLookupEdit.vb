''' <summary>
''' Composite user control that pairs a caption label with a lookup editor. Every property is a
''' pass-through that reads and writes the inner label or editor directly, so the control keeps no
''' state of its own. The editor's value-changed event is raised again under the same name. The
''' inner controls are created in InitializeComponent, so the constructor must run before any
''' property is used.
''' </summary>
Public Class FormatLookupEdit

    Public Event EditValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    <System.ComponentModel.Localizable(True)>
    Public Property Caption As String
        Get
            Caption = lblLabel.Text
        End Get
        Set(ByVal value As String)
            lblLabel.Text = value
        End Set
    End Property

    Public Property ShowColumnHeader As Boolean
        Get
            ShowColumnHeader = cboValue.Properties.ShowHeader
        End Get
        Set(ByVal value As Boolean)
            cboValue.Properties.ShowHeader = value
        End Set
    End Property

    <System.ComponentModel.Localizable(True)>
    Public Property ColumnDescriptionCaption As String
        Get
            ' Both accessors index column 0, so they assume the editor already has at least one
            ' column defined.
            ColumnDescriptionCaption = cboValue.Properties.Columns(0).Caption
        End Get
        Set(ByVal value As String)
            cboValue.Properties.Columns(0).Caption = value
        End Set
    End Property

    Public Property LabelWidth As Integer
        Get
            LabelWidth = lblLabel.Width
        End Get
        Set(ByVal value As Integer)
            lblLabel.Width = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the editor's bindings rather than this control's own, so bindings added through it
    ''' attach to the lookup value.
    ''' </summary>
    Public ReadOnly Property DataBindings As ControlBindingsCollection
        Get
            DataBindings = cboValue.DataBindings
        End Get
    End Property


    ''' <summary>
    ''' The attributes let the designer's property grid offer list sources and repaint after a
    ''' change. The value itself is handed unchanged to the editor.
    ''' </summary>
    <System.ComponentModel.AttributeProvider(GetType(System.ComponentModel.IListSource)), System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.Repaint), System.IO.IODescription("ListControlDataSourceDescr")>
    Public Property DataSource() As Object
        Get
            DataSource = cboValue.Properties.DataSource
        End Get
        Set(ByVal value As Object)
            cboValue.Properties.DataSource = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayMember names the field shown in the editor and ValueMember the field it stores. Both
    ''' default to empty and are picked in the designer with the data-member editor.
    ''' </summary>
    <System.ComponentModel.DefaultValue(""), System.ComponentModel.Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")>
    Public Property DisplayMember() As String
        Get
            DisplayMember = cboValue.Properties.DisplayMember
        End Get
        Set(ByVal value As String)
            cboValue.Properties.DisplayMember = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(""), System.ComponentModel.Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))>
    Public Property ValueMember() As String
        Get
            ValueMember = cboValue.Properties.ValueMember
        End Get
        Set(ByVal value As String)
            cboValue.Properties.ValueMember = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this passes straight to the editor, so any change it makes there comes back through
    ''' the EditValueChanged handler below.
    ''' </summary>
    Public Property EditValue() As Object
        Get
            EditValue = cboValue.EditValue
        End Get
        Set(ByVal value As Object)
            cboValue.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Row position of the selection in the editor's list, read from and written to the editor
    ''' directly.
    ''' </summary>
    Public Property ItemIndex() As Integer
        Get
            ItemIndex = cboValue.ItemIndex
        End Get
        Set(ByVal value As Integer)
            cboValue.ItemIndex = value
        End Set
    End Property

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The editor's sender is forwarded unchanged, so handlers receive the inner editor, not this
    ''' control.
    ''' </summary>
    Private Sub cboValue_EditValueChanged(sender As Object, e As EventArgs) Handles cboValue.EditValueChanged
        RaiseEvent EditValueChanged(sender, e)
    End Sub
End Class
