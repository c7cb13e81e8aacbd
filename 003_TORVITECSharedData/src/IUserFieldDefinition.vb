''' <summary>
''' Interface of a user-defined property.
''' </summary>
Public Interface IUserFieldDefinition

    ''' <summary>
    ''' Gets the external identifier.
    ''' </summary>
    ReadOnly Property Name As String

    ''' <summary>
    ''' Gets the type of the value.
    ''' </summary>
    ReadOnly Property Typ As UserFieldType

    ''' <summary>
    ''' Gets the default value.
    ''' </summary>
    ReadOnly Property DefaultValue As Object

    ''' <summary>
    ''' Gets the description.
    ''' </summary>
    ReadOnly Property Description As String

    ''' <summary>
    ''' Gets a <see cref="Boolean"/> value indicating whether the property is read only.
    ''' </summary>
    ReadOnly Property IsReadOnly As Boolean

    ''' <summary>
    ''' Gets a <see cref="Boolean"/> value indicating whether the property may have no value.
    ''' </summary>
    ReadOnly Property IsNullable As Boolean

    ''' <summary>
    ''' Gets the maxima size.
    ''' </summary>
    ReadOnly Property Size As Integer

End Interface
