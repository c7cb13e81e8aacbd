' Puts a caption label and a button editor together in one control. The caption and its width go
' to the label, and the value, text, bindings and validation go to the editor. Button clicks and
' the editor's validation events are raised again from this control, so consumers subscribe here
' rather than to the inner editor.
Imports DevExpress.XtraEditors.Controls
Imports System.Runtime.CompilerServices
Imports System.ComponentModel

''' <summary>
''' Describes text control. attached with label
''' </summary>
Public Class LabeledButtonEdit

    Public Event ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)


#Region "Public Public Properties"

    ''' <summary>
    ''' Text of label
    ''' </summary>
    <Localizable(True)>
    Public Property Caption As String
        Get
            Return Me.lblLabel.Text
        End Get
        Set(value As String)
            Me.lblLabel.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Width of label
    ''' </summary>
    Public Property LabelWidth As Integer
        Get
            Return Me.lblLabel.Width
        End Get
        Set(value As Integer)
            Me.lblLabel.Width = value
        End Set
    End Property


    Public ReadOnly Property DataBindings As ControlBindingsCollection
        Get
            Return Me.txtValue.DataBindings
        End Get
    End Property

    ''' <summary>
    ''' Edit value
    ''' </summary>
    Public Property EditValue As Object
        Get
            Return Me.txtValue.EditValue
        End Get
        Set(value As Object)
            Me.txtValue.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Overridden so that the control's Text reads and writes the editor's text rather than the
    ''' container's own text.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return Me.txtValue.Text
        End Get
        Set(value As String)
            Me.txtValue.Text = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Returns the editor's own validation result, so callers can force validation without focus
    ''' changes.
    ''' </summary>
    Public Function DoValidate() As Boolean
        Return Me.txtValue.DoValidate
    End Function

    Private Sub txtValue_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtValue.ButtonClick
        ' When the editor is read-only, clicks are swallowed and no ButtonClick reaches consumers.
        If Not Me.txtValue.ReadOnly Then
            ' The sender is replaced with this control, while the editor's button arguments pass
            ' through unchanged.
            RaiseEvent ButtonClick(Me, e)
        End If
    End Sub

    Private Sub txtValue_Validated(sender As Object, e As EventArgs) Handles txtValue.Validated
        MyBase.OnValidated(e)
    End Sub

    Private Sub txtValue_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles txtValue.Validating
        ' The editor's CancelEventArgs object is passed on, so a handler on this control that sets
        ' Cancel cancels the editor's validation.
        MyBase.OnValidating(e)
    End Sub
End Class
