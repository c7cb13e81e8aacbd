''' <summary>
''' Collection of entities that is dirty when an item was added, replaced or removed, or an item is dirty.
''' </summary>
Public Class CollectionBase(Of T As IEntity)
    Inherits Collection(Of T)

    ''' <summary>
    ''' _isListChanged stays True after any insert, replace, remove or clear until ResetDirtyFlag.
    ''' _lastIsDirty holds the IsDirty value last announced through IsDirtyChanged.
    ''' </summary>
    Private _isListChanged As Boolean
    Private _lastIsDirty As Boolean

    Public Event IsDirtyChanged(sender As Object, e As EventArgs)

    Public ReadOnly Property IsDirty As Boolean
        Get
            ' The collection is dirty through a dirty item even when its list is unchanged. Each
            ' read walks the items.
            Return _isListChanged OrElse Me.Any(Function(item) item.IsDirty)
        End Get
    End Property

    Private Sub OnChanged(listChanged As Boolean)
        _isListChanged = _isListChanged OrElse listChanged
        ' The event fires only when IsDirty has flipped. Negating _lastIsDirty then makes it equal
        ' IsDirty again.
        If _lastIsDirty <> IsDirty Then
            _lastIsDirty = Not _lastIsDirty
            RaiseEvent IsDirtyChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub Item_IsDirtyChanged(sender As Object, e As EventArgs)
        OnChanged(False)
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As T)
        MyBase.InsertItem(index, item)
        AddHandler item.IsDirtyChanged, AddressOf Item_IsDirtyChanged
        OnChanged(True)
    End Sub

    Protected Overrides Sub SetItem(index As Integer, item As T)
        ' The old item's handler is removed first, so its later changes no longer mark this
        ' collection dirty.
        RemoveHandler Me(index).IsDirtyChanged, AddressOf Item_IsDirtyChanged
        MyBase.SetItem(index, item)
        AddHandler item.IsDirtyChanged, AddressOf Item_IsDirtyChanged
        OnChanged(True)
    End Sub

    Protected Overrides Sub RemoveItem(index As Integer)
        RemoveHandler Me(index).IsDirtyChanged, AddressOf Item_IsDirtyChanged
        MyBase.RemoveItem(index)
        OnChanged(True)
    End Sub

    Protected Overrides Sub ClearItems()
        ' Handlers are detached while the items are still present, before MyBase.ClearItems drops
        ' them.
        For Each entry In Me
            RemoveHandler entry.IsDirtyChanged, AddressOf Item_IsDirtyChanged
        Next
        MyBase.ClearItems()
        OnChanged(True)
    End Sub

    ''' <summary>
    ''' Resets the collection's own flag and, through the overridable, each item's.
    ''' </summary>
    Protected Sub ResetDirtyFlag()
        _isListChanged = False
        For Each entry In Me
            ResetDirtyFlag(entry)
        Next
        ' After the reset the event fires once if the collection became clean. It stays dirty when
        ' an item is still dirty because ResetDirtyFlag(item) was not overridden.
        OnChanged(False)
    End Sub

    ''' <summary>
    ''' By default an item is left as it is.
    ''' </summary>
    Protected Overridable Sub ResetDirtyFlag(item As T)
    End Sub

End Class
