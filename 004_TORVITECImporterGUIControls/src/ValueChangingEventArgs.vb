''' <summary>
''' A value about to change in an editor: a handler refuses it by setting Cancel, with ErrorMessage
''' as the reason shown.
''' </summary>
Public Class ValueChangingEventArgs
    Inherits System.ComponentModel.CancelEventArgs

    Public Sub New(oldValue As Object, newValue As Object)
        Me.OldValue = oldValue
        Me.NewValue = newValue
    End Sub

    Public ReadOnly Property OldValue As Object
    Public ReadOnly Property NewValue As Object
    Public Property ErrorMessage As String
End Class
