' Extends EntityBase so an entity's dirty check and dirty reset also cover the mapping collections
' listed in _mappingCollectionList. Only entries that are MappingValueCollection instances are
' checked or reset; other IMappingValueList implementations are skipped.
Imports TORVITEC.Shared.Data

Namespace Settings
Public MustInherit Class SettingsEntityBase
    Inherits EntityBase

    Protected _mappingCollectionList As List(Of IMappingValueList)


    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Determines if any sub-Entity is dirty
    ''' </summary>
    Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean

        ' A Nothing list means the entity has no sub-collections.
        If _mappingCollectionList IsNot Nothing Then
            For Each mapList As IMappingValueList In _mappingCollectionList
                If TypeOf (mapList) Is MappingValueCollection AndAlso DirectCast(mapList, MappingValueCollection).IsDirty Then Return True
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Friend entry point that lets MappingValueCollection.ResetDirtyFlag clear each item's own
    ''' flag.
    ''' </summary>
    Friend Sub ResetDirty()
        ResetDirtyFlag()
    End Sub

    ''' <summary>
    ''' Resets the dirty flag of all sub-Entities or -Collections
    ''' </summary>
    Protected Overrides Sub ResetDirtyFlagOfSubEntities()
        If _mappingCollectionList IsNot Nothing Then
            For Each mapList As IMappingValueList In _mappingCollectionList
                If TypeOf (mapList) Is MappingValueCollection Then DirectCast(mapList, MappingValueCollection).ResetDirtyFlag()
            Next
        End If
    End Sub

End Class
End Namespace
