''' <summary>
''' Base of an entity: keeps the original value of every property changed through SetValue, so that
''' IsDirty, HasChanged and the changed SQL fields follow from it.
''' </summary>
Public MustInherit Class EntityBase
    Implements IEntity

    ''' <summary>
    ''' Original value of each property changed since the last ResetDirtyFlag.
    ''' </summary>
    Private ReadOnly _oldValues As New Dictionary(Of String, Object)
    ''' <summary>
    ''' The IsDirty value last announced, compared in CheckIsDirtyChanged so the event fires only on
    ''' a flip.
    ''' </summary>
    Private _lastIsDirty As Boolean

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Event IsDirtyChanged(sender As Object, e As EventArgs) Implements IEntity.IsDirtyChanged

    Protected Sub New()
    End Sub

    Public Property Timestamp As Long

    Public Property IsNew As Boolean Implements IEntity.IsNew

    Public Overridable ReadOnly Property IsDirty As Boolean Implements IEntity.IsDirty
        Get
            ' Sub-entities take part only through the overridable, which returns False by default.
            Return IsBaseDirty OrElse GetIsDirtyAnySubEntities()
        End Get
    End Property

    Protected ReadOnly Property IsBaseDirty As Boolean
        Get
            ' The entity stays dirty as long as any property holds a recorded original value.
            Return _oldValues.Count > 0
        End Get
    End Property

    Protected Sub SetValue(Of T)(ByVal propertyName As String, ByRef field As T, ByVal value As T)
        ' Setting an equal value records nothing and raises no events.
        If Not IsNotEqual(field, value) Then Return

        ' Only the first change stores the original. For example, Name "A" to "B" stores "A", and
        ' "B" to "C" keeps "A". Setting it back from "C" to "A" removes the entry, so the property
        ' is clean again.
        If Not _oldValues.ContainsKey(propertyName) Then
            _oldValues.Add(propertyName, field)
        ElseIf Not IsNotEqual(_oldValues(propertyName), CObj(value)) Then
            _oldValues.Remove(propertyName)
        End If
        ' The field is written through ByRef, so the derived class's backing field receives the
        ' value.
        field = value

        ' PropertyChanged is raised before the dirty check, so handlers of both events see the new
        ' value.
        RaisePropertyChangedEvent(propertyName)
        CheckIsDirtyChanged()
    End Sub

    Protected Function IsNotEqual(Of T)(ByVal currentValue As T, ByVal newValue As T) As Boolean
        ' Object.Equals also compares Nothing with Nothing and boxed values by value, so two equal
        ' Decimals are not a change.
        Return Not Object.Equals(currentValue, newValue)
    End Function

    Protected Sub RaisePropertyChangedEvent(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Derived classes attach this to their sub-entities' IsDirtyChanged so a sub-entity's change
    ''' is re-announced by this entity.
    ''' </summary>
    Protected Sub SubEntity_IsDirtyChanged(sender As Object, e As EventArgs)
        CheckIsDirtyChanged()
    End Sub

    Private Sub CheckIsDirtyChanged()
        If _lastIsDirty <> IsDirty Then
            _lastIsDirty = Not _lastIsDirty
            RaiseEvent IsDirtyChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Forgets all changes of the entity and its sub-entities; the entity is no longer new.
    ''' </summary>
    Protected Sub ResetDirtyFlag()
        ' Clearing the originals makes HasChanged, GetChanges and GetOldValue report no change
        ' until the next SetValue.
        _oldValues.Clear()
        IsNew = False
        ResetDirtyFlagOfSubEntities()
        CheckIsDirtyChanged()
    End Sub

    Protected Function HasChanged(ByVal propertyName As String) As Boolean
        Return _oldValues.ContainsKey(propertyName)
    End Function

    Protected Function GetOldValue(ByVal propertyName As String) As Object
        If _oldValues.ContainsKey(propertyName) Then Return _oldValues(propertyName)
        ' An unchanged property is read by reflection. A name with no public property of that name
        ' fails here.
        Return Me.GetType.GetProperty(propertyName).GetValue(Me)
    End Function

    Protected Function GetChanges() As IEnumerable(Of PropertyInfo)
        ' Only SQL properties are returned: a recorded change to an ignored or non-simple property
        ' makes the entity dirty but is not listed.
        Return GetSqlProperties().Where(Function(p) _oldValues.ContainsKey(p.Name))
    End Function

    Protected Overridable Sub ResetDirtyFlagOfSubEntities()
    End Sub

    Protected Overridable Function GetIsDirtyAnySubEntities() As Boolean
        Return False
    End Function

    Protected Overridable Function GetSqlColumnName(ByVal prop As PropertyInfo) As String
        Return prop.Name
    End Function

    Protected Overridable Function GetSqlValue(ByVal prop As PropertyInfo) As Object
        Return prop.GetValue(Me)
    End Function

    ''' <summary>
    ''' Names of the public properties that are no SQL fields of the entity.
    ''' </summary>
    Protected Overridable Function GetIgnoredFieldList() As List(Of String)
        ' Derived classes extend this list by calling the base and adding names, as
        ' EntityWithErrorCollectionBase does.
        Return New List(Of String) From {NameOf(IsDirty), NameOf(IsNew), NameOf(Timestamp)}
    End Function

    ''' <summary>
    ''' The public properties of simple types (values, strings) that are not ignored.
    ''' </summary>
    Private Function GetSqlProperties() As IEnumerable(Of PropertyInfo)
        Dim ignored = GetIgnoredFieldList()
        ' Value types cover enums, Date and Nullable types. When a derived class shadows a
        ' property, reflection returns both, and GroupBy keeps the first one it returns.
        Return Me.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance).
            Where(Function(p) p.CanRead AndAlso p.GetIndexParameters.Length = 0 AndAlso Not ignored.Contains(p.Name) AndAlso
                      (p.PropertyType.IsValueType OrElse p.PropertyType Is GetType(String) OrElse p.PropertyType Is GetType(Byte()))).
            GroupBy(Function(p) p.Name).Select(Function(g) g.First)
    End Function

    Private Function ToPropertyValue(ByVal prop As PropertyInfo) As PropertyValue
        ' Value is the raw property value, while SqlFieldName and SqlValue come from the
        ' overridables, so a derived class can rename a column or convert its value.
        Return New PropertyValue With {.PropertyName = prop.Name, .Value = prop.GetValue(Me), .PropertyType = prop.PropertyType,
                                       .SqlFieldName = GetSqlColumnName(prop), .SqlValue = GetSqlValue(prop)}
    End Function

    Protected Function GetAllSqlFields() As IEnumerable(Of PropertyValue)
        ' ToList takes the values at call time, so later changes do not alter the returned list.
        Return GetSqlProperties().Select(AddressOf ToPropertyValue).ToList
    End Function

    Protected Function GetChangedSqlFields() As IEnumerable(Of PropertyValue)
        Return GetChanges().Select(AddressOf ToPropertyValue).ToList
    End Function

    ''' <summary>
    ''' The IEntity members call the entity's own public members of that name, which its base class declares.
    ''' </summary>
    Private Function IEntity_GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object) Implements IEntity.GetPrimaryKeyValues
        ' The call on CObj(Me) is late-bound and resolved at run time, so a type without that
        ' public member fails only when the interface member is called.
        Return CObj(Me).GetPrimaryKeyValues()
    End Function

    Private Function IEntity_GetAllSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetAllSqlFieldValues
        Return CObj(Me).GetAllSqlFieldValues()
    End Function

    Private Function IEntity_GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetChangedSqlFieldValues
        Return CObj(Me).GetChangedSqlFieldValues()
    End Function

End Class
