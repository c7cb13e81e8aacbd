''' <summary>
''' Enumeration of data types.
''' </summary>
Public Enum UserFieldType As Int16
    ''' <summary>
    ''' The numbers are not contiguous; ValueType maps None and any other number to Object.
    ''' </summary>
    None = 0
    [Boolean] = 1
    Int16 = 3
    Int32 = 4
    Money = 5
    [Date] = 8
    Text = 10

End Enum
