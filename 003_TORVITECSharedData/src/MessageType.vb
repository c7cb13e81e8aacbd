''' <summary>
''' Message kinds stored as Int16: Err is 0, Warning is 1.
''' </summary>
Public Enum MessageType As Int16
    Err = 0
    Warning = 1

End Enum
