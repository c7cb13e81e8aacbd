Imports System.ComponentModel

''' <summary>
''' Interface of a collection with property-identifier of the type <c>String</c> and user-defined property of the type <c>IUserField</c> as value.
''' </summary>
Public Interface IUserFieldCollection
    Inherits IReadOnlyDictionary(Of String, IUserField)
    Inherits INotifyPropertyChanged

    ''' <summary>
    ''' Represents the method that will handle the collection object event when the state of the IsDirty property has been changed.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">An EventArgs that contains the event data.</param>
    Event IsDirtyChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Returns true if a value was changed.
    ''' </summary>
    ReadOnly Property IsDirty As Boolean
End Interface
