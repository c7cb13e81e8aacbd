' A check editor whose own text is the caption, so unlike LabeledFarCheckEdit it has no separate
' label and no LabelWidth. Caption, bindings, checked state and value all forward to the single
' inner check editor.
Imports System.ComponentModel
<System.ComponentModel.ToolboxItem(True)> _
Public Class LabeledNearCheckEdit
    ''' <summary>
    ''' Writes the check editor's Text, so the caption is drawn beside the box by the editor itself.
    ''' </summary>
    <Localizable(True)> _
    Public Property Caption() As String
        Get
            Return Me.chkValue.Text
        End Get
        Set(ByVal value As String)
            Me.chkValue.Text = value
        End Set
    End Property

    Public ReadOnly Property DataBindings() As System.Windows.Forms.ControlBindingsCollection
        Get
            Return Me.chkValue.DataBindings
        End Get
    End Property


    Public Property Checked() As Boolean
        Get
            Return Me.chkValue.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkValue.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Passes the value through untyped, the same as Checked's underlying editor.
    ''' </summary>
    Public Property EditValue() As Object
        Get
            Return chkValue.EditValue
        End Get
        Set(ByVal value As Object)
            chkValue.EditValue = value
        End Set
    End Property
End Class
