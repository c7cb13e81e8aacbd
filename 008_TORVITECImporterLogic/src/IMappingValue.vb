''' <summary>
''' Raises PropertyChanged so that bound views see edits to ExternalValue or TargetValue.
''' </summary>
Public Interface IMappingValue
    Inherits ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Gibt die externale Kontenart zurück.
    ''' </summary>
    Property ExternalValue As String

    ''' <summary>
    ''' Gibt die telrirel-Kontenart zurück.
    ''' </summary>
    Property TargetValue As String
End Interface
