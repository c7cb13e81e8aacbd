Imports System.ComponentModel

''' <summary>
''' Interface of a user-defined property.
''' </summary>
Public Interface IUserField
    Inherits INotifyPropertyChanged

    ''' <summary>
    ''' Gets the external identifier.
    ''' </summary>
    ReadOnly Property Name As String

    ''' <summary>
    ''' Gets the type of the value.
    ''' </summary>
    ReadOnly Property Typ As UserFieldType

    ''' <summary>
    ''' Gets or sets the current value.
    ''' </summary>
    Property Value As Object
End Interface
