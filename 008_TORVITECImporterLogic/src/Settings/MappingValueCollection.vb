' Holds mapping values keyed by their upper-cased ExternalValue, so every lookup through Contains
' and Item ignores case. Insert, replace, remove and clear set the collection's own dirty flag,
' and IsDirty also checks each item. Subscribing to each item's KeyChanged event keeps the key in
' step when an item's ExternalValue is edited. Removed or replaced items are kept in
' _deletedItems.
Imports System.Collections.ObjectModel

Namespace Settings
Public Class MappingValueCollection
    Inherits KeyedCollection(Of String, IMappingValue)
    Implements IMappingValueList

    Private _deletedItems As New List(Of IMappingValue)
    Private _isDirty As Boolean

    ''' <summary>
    ''' Reports true after any structural change or when any item is dirty. The loop casts every
    ''' item to MappingValue.
    ''' </summary>
    Public ReadOnly Property IsDirty As Boolean
        Get
            If _isDirty Then Return True
            For Each mapVal As MappingValue In Me
                If mapVal.IsDirty Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Friend Sub ResetDirtyFlag()
        _isDirty = False
        For Each item As MappingValue In Me
            item.ResetDirty()
        Next
    End Sub

    ''' <summary>
    ''' For example, ExternalValue "abc" gets the key "ABC". An item whose ExternalValue is Nothing
    ''' has no key, so KeyedCollection cannot find it by key.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As IMappingValue) As String
        If item.ExternalValue IsNot Nothing Then
            Return item.ExternalValue.ToUpper
        End If
        Return Nothing
    End Function

    Public Overloads Function Contains(key As String) As Boolean Implements IMappingValueList.Contains
        ' Upper-cases the key to match GetKeyForItem, so "abc" finds the item keyed "ABC".
        Return MyBase.Contains(key.ToUpper)
    End Function

    Public Function GetMappedValue(clValue As String) As String Implements IMappingValueList.GetMappedValue

        ' An unmapped value yields String.Empty, not Nothing.
        If Me.Contains(clValue) Then
            Return Me(clValue).TargetValue
        End If

        Return String.Empty

    End Function

    Public Function GetMappedItem(clValue As String) As IMappingValue Implements IMappingValueList.GetMappedItem

        If Me.Contains(clValue) Then
            Return Me(clValue)
        End If

        Return Nothing

    End Function

    Default Public Overloads ReadOnly Property Item(key As String) As IMappingValue
        Get
            Return MyBase.Item(key.ToUpper)
        End Get
    End Property

    Protected Overrides Sub ClearItems()
        For Each item As IMappingValue In Me
            RemoveEventHandler(DirectCast(item, MappingValue))
            _deletedItems.Add(item)
        Next
        ' Count is still the old count here, so the flag is set only when clearing actually
        ' removed items.
        If Count > 0 Then
            _isDirty = True
        End If
        MyBase.ClearItems()
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As IMappingValue)
        MyBase.InsertItem(index, item)
        AddEventHandler(DirectCast(item, MappingValue))
        _isDirty = True
    End Sub

    Protected Overrides Sub RemoveItem(index As Integer)
        ' Recorded and unsubscribed before the base call, because after it Me(index) no longer
        ' refers to this item.
        _deletedItems.Add(Me(index))
        _isDirty = True
        RemoveEventHandler(DirectCast(Me(index), MappingValue))
        MyBase.RemoveItem(index)
    End Sub

    Protected Overrides Sub SetItem(index As Integer, item As IMappingValue)
        Dim oldItem As IMappingValue = Me(index)
        MyBase.SetItem(index, item)
        RemoveEventHandler(DirectCast(oldItem, MappingValue))
        ' Putting the same instance back at its own index is not treated as a deletion.
        If oldItem IsNot item Then
            _deletedItems.Add(oldItem)
        End If
        AddEventHandler(DirectCast(item, MappingValue))
        _isDirty = True
    End Sub

    Public Function GetNewItem() As IMappingValue Implements IMappingValueList.GetNewItem
        Return New MappingValue
    End Function

    Private Sub AddEventHandler(item As MappingValue)
        AddHandler item.KeyChanged, AddressOf ItemKeyChanged
    End Sub

    Private Sub RemoveEventHandler(item As MappingValue)
        RemoveHandler item.KeyChanged, AddressOf ItemKeyChanged
    End Sub

    Private Sub ItemKeyChanged(sender As Object, newKey As String)
        ' Upper-cased so the new key matches the form GetKeyForItem produces.
        ChangeItemKey(DirectCast(sender, IMappingValue), newKey.ToUpper)
    End Sub

End Class
End Namespace
