' A user control that pairs a caption label with a check editor, so the caption sits in its own
' label apart from the box. It forwards the label's text and width and the editor's bindings,
' checked state and raw value, and keeps no state of its own.
Imports System.ComponentModel
<System.ComponentModel.ToolboxItem(True)> _
Public Class LabeledFarCheckEdit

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
    ''' Bindings added here attach to the inner check editor.
    ''' </summary>
    Public ReadOnly Property DataBindings() As System.Windows.Forms.ControlBindingsCollection
        Get
            Return Me.chkValue.DataBindings
        End Get
    End Property

    ''' <summary>
    ''' Changes only the label's width; the check editor is not resized.
    ''' </summary>
    Public Shadows Property LabelWidth() As Integer
        Get
            Return lblLabel.Width
        End Get
        Set(ByVal value As Integer)
            lblLabel.Width = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the check editor's Checked state directly.
    ''' </summary>
    Public Property Checked() As Boolean
        Get
            Return Me.chkValue.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkValue.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Passes the editor's value through untyped, with no conversion or null handling.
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
