Imports System.ComponentModel

''' <summary>
''' Interface for the base functionality of an entity object.
''' </summary>
Public Interface IEntity
    Inherits INotifyPropertyChanged

    ''' <summary>
    ''' Represents the method that will handle the entitiy object event when the state of the IsDirty property has been changed.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">An EventArgs that contains the event data.</param>
    Event IsDirtyChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Returns true if the current entity has been modified after initialisation.
    ''' </summary>
    ReadOnly Property IsDirty As Boolean

    ReadOnly Property IsNew As Boolean

    Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object)

    Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue)

    Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue)
End Interface
