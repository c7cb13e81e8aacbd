' Puts a caption label together with a text editor and offers a Validating event that carries the
' editor's old and new values. When the editor validates and its value has really changed,
' handlers may cancel. Their error message is then shown on the editor, and the editor's own
' validation is cancelled.
Imports System.Runtime.CompilerServices
Imports System.ComponentModel

''' <summary>
''' Represent control for basic string properties
''' </summary>
''' <remarks>Always attached with label with text - Caption</remarks>
Public Class LabeledTextEdit

#Region "Public Events"

    ''' <summary>
    ''' Handlers set Cancel and ErrorMessage on the arguments to reject the new value.
    ''' </summary>
    Public Event Validating(sender As Object, e As ValueChangingEventArgs)

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Text control in label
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
    ''' Wirdth of label
    ''' </summary>
    ''' <remarks>If want to resize label</remarks>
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
    ''' Item value
    ''' </summary>
    Public Property EditValue As Object
        Get
            Return Me.txtValue.EditValue
        End Get
        Set(value As Object)
            Me.txtValue.EditValue = value
        End Set
    End Property

#End Region

#Region "Private methods"

    Private Sub txtValue_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles txtValue.Validating
        Dim from As Object = Me.txtValue.OldEditValue
        Dim [to] As Object = Me.txtValue.EditValue

        ' Nothing to a value counts as a change, and so does a value to Nothing, because
        ' Equals(Nothing) is False. Nothing to Nothing and equal values, such as "5" to "5", raise
        ' no event.
        If (from Is Nothing AndAlso [to] IsNot Nothing) OrElse
            (from IsNot Nothing AndAlso Not from.Equals([to])) Then
            Dim valueToValidate As New ValueChangingEventArgs(from, [to])

            ' Any earlier error is cleared before handlers run, so an accepted value leaves no
            ' stale message.
            Me.txtValue.ErrorText = String.Empty
            RaiseEvent Validating(Me, valueToValidate)

            ' Only a cancelling handler sets the error text and cancels the editor's validation.
            If valueToValidate.Cancel Then
                e.Cancel = True
                Me.txtValue.ErrorText = valueToValidate.ErrorMessage
            End If
        End If
    End Sub
#End Region

End Class
