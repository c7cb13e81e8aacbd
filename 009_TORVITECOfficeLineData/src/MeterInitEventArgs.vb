''' <summary>
''' Event arguments carrying one value, MaxValue, which is fixed when the object is created.
''' </summary>
Public Class MeterInitEventArgs
    Inherits System.EventArgs

    Private _MaxValue As Integer

    Public Sub New(maxValue As Integer)
        _MaxValue = maxValue
    End Sub

    Public ReadOnly Property MaxValue As Integer
        Get
            Return _MaxValue
        End Get
    End Property
End Class
