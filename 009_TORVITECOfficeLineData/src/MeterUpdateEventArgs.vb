''' <summary>
''' Event arguments reporting progress as CurrentValue out of MaxValue, both fixed at construction.
''' They also carry a writable Canceled flag that starts False, which a handler can set and the
''' raiser can read after the event returns.
''' </summary>
Public Class MeterUpdateEventArgs
    Inherits System.EventArgs

    Private _CurrentValue As Integer
    Private _MaxValue As Integer
    Private _Canceled As Boolean

    Public Sub New(currentValue As Integer, maxValue As Integer)
        _CurrentValue = currentValue
        _MaxValue = maxValue
    End Sub

    Public ReadOnly Property CurrentValue As Integer
        Get
            Return _CurrentValue
        End Get
    End Property
    Public ReadOnly Property MaxValue As Integer
        Get
            Return _MaxValue
        End Get
    End Property
    Public Property Canceled As Boolean
        Get
            Return _Canceled
        End Get
        Set(ByVal value As Boolean)
            _Canceled = value
        End Set
    End Property
End Class
