' A user control that pairs a caption label with a lookup editor whose list comes from
' IComboBoxValue items passed to InitControl. Its properties forward to the label and to the
' editor's dropdown, where columns are addressed by index: column 0 holds the value and column 1
' the description. The editor must therefore have at least two columns configured before these
' properties are used. The editor's EditValueChanged is re-raised as this control's own event.
Imports System.ComponentModel
<System.ComponentModel.ToolboxItem(True)> _
Public Class LabeledLookupEdit
    ''' <summary>
    ''' Raised from cboValue_EditValueChanged with the inner editor as sender, not this control.
    ''' </summary>
    Public Event EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    <Localizable(True)> _
    Public Property Caption() As String
        Get
            Return Me.lblLabel.Text
        End Get
        Set(ByVal value As String)
            Me.lblLabel.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Hiding column 0 also switches the display text to the "Description" member, and showing it
    ''' switches to "DisplayDescription". For example, setting False hides the column and sets
    ''' DisplayMember to "Description". Both names must exist on the list items.
    ''' </summary>
    Public Property ColumnValueVisible() As Boolean
        Get
            ' Reports only the column's visibility; DisplayMember is not checked.
            Return Me.cboValue.Properties.Columns(0).Visible
        End Get
        Set(ByVal value As Boolean)
            cboValue.Properties.Columns(0).Visible = value
            If value = False Then
                cboValue.Properties.DisplayMember = "Description"
            Else
                cboValue.Properties.DisplayMember = "DisplayDescription"
            End If

        End Set
    End Property

    <Localizable(True)> _
    Public Property ColumnValueCaption() As String
        Get
            Return Me.cboValue.Properties.Columns(0).Caption
        End Get
        Set(ByVal value As String)
            Me.cboValue.Properties.Columns(0).Caption = value
        End Set
    End Property

    Public Property ShowColumnHeader() As Boolean
        Get
            Return Me.cboValue.Properties.ShowHeader
        End Get
        Set(ByVal value As Boolean)
            Me.cboValue.Properties.ShowHeader = value
        End Set
    End Property

    ''' <summary>
    ''' Column index 1, the second dropdown column.
    ''' </summary>
    <Localizable(True)> _
    Public Property ColumnDescriptionCaption() As String
        Get
            Return Me.cboValue.Properties.Columns(1).Caption
        End Get
        Set(ByVal value As String)
            Me.cboValue.Properties.Columns(1).Caption = value
        End Set
    End Property

    Public Shadows Property LabelWidth() As Integer
        Get
            Return lblLabel.Width
        End Get
        Set(ByVal value As Integer)
            lblLabel.Width = value
        End Set
    End Property

    ''' <summary>
    ''' Bindings added here attach to the lookup editor.
    ''' </summary>
    Public ReadOnly Property DataBindings() As System.Windows.Forms.ControlBindingsCollection
        Get
            Return Me.cboValue.DataBindings
        End Get
    End Property

    ''' <summary>
    ''' Returns the editor's selected value unchanged.
    ''' </summary>
    Public Shadows Property EditValue() As Object
        Get
            Return cboValue.EditValue
        End Get
        Set(ByVal value As Object)
            cboValue.EditValue = value
        End Set
    End Property


    ''' <summary>
    ''' The given sequence becomes the editor's list source, so its items must expose the members
    ''' named by DisplayMember.
    ''' </summary>
    Public Sub InitControl(ByVal dataSource As IEnumerable(Of Global.TORVITEC.Importer.Logic.IComboBoxValue))
        cboValue.Properties.DataSource = dataSource

    End Sub

    ''' <summary>
    ''' Forwards the original sender and event arguments unchanged.
    ''' </summary>
    Private Sub cboValue_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboValue.EditValueChanged
        RaiseEvent EditValueChanged(sender, e)
    End Sub
End Class
