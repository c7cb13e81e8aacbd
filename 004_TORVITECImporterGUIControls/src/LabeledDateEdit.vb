' A user control that pairs a caption label with a date editor and exposes the label's text and
' width and the editor's bindings and value as its own properties. Callers set, read or bind data
' through this wrapper, and EditValue turns the editor's untyped value into a nullable date.
Imports System.ComponentModel
<System.ComponentModel.ToolboxItem(True)> _
Public Class LabeledDateEdit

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
    ''' Resizes only the caption label, not the control as a whole.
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
    ''' Bindings added through this property attach to the inner date editor, not to the user
    ''' control.
    ''' </summary>
    Public ReadOnly Property DataBindings() As System.Windows.Forms.ControlBindingsCollection
        Get
            Return Me.deDateEdit.DataBindings
        End Get
    End Property

    Public Property EditValue() As DateTime?
        Get
            ' CDate(Nothing) would give DateTime.MinValue (0001-01-01), so an empty editor is
            ' mapped to Nothing before the conversion.
            If deDateEdit.EditValue Is Nothing Then
                Return Nothing
            End If

            ' Any value CDate rejects, such as DBNull.Value or a non-date string, comes back as
            ' Nothing instead of throwing.
            Try
                Return CDate(deDateEdit.EditValue)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As DateTime?)
            ' A Nothing nullable boxes to a null reference, so the editor receives Nothing rather
            ' than a default date.
            deDateEdit.EditValue = value
        End Set
    End Property

End Class
