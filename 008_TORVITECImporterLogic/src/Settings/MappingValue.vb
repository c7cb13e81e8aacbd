' Stores one mapping from an external value to a target value, with change tracking through
' SetValue. When ExternalValue actually changes, KeyChanged fires with the new value before it is
' stored. An owning MappingValueCollection uses this event to re-key the item.
Imports TORVITEC.Shared.Data

Namespace Settings
Public Class MappingValue
    Inherits SettingsEntityBase
    Implements IMappingValue

    Friend Delegate Sub KeyChangedEventHandler(sender As Object, newKey As String)
    Friend Event KeyChanged As KeyChangedEventHandler

    Private _externalValue As String
    Private _sageValue As String

    Public Property ExternalValue As String Implements IMappingValue.ExternalValue
        Get
            Return _externalValue
        End Get
        Set(value As String)
            If IsNotEqual(_externalValue, value) Then
                ' Raised only when the value differs, and before the field is updated. The
                ' listener therefore relies on the newKey argument, not on the current
                ' ExternalValue.
                RaiseEvent KeyChanged(Me, value)
                SetValue(Of String)(NameOf(ExternalValue), _externalValue, value)
            End If
        End Set
    End Property

    Public Property TargetValue As String Implements IMappingValue.TargetValue
        Get
            Return _sageValue
        End Get
        Set(value As String)
            SetValue(Of String)(NameOf(TargetValue), _sageValue, value)
        End Set
    End Property


End Class
End Namespace
