''' <summary>
''' Interface of the item of an entry list for a user-defined property.
''' </summary>
Public Interface IUserfieldDropDownValue
    ''' <summary>
    ''' The data type that Value belongs to, as one of the user-field types.
    ''' </summary>
    ReadOnly Property Typ As UserFieldType
    ReadOnly Property Value As Object
    ReadOnly Property Description As String

End Interface
