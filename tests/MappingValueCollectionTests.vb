''' <summary>
''' Tests the mapping list's lookup and change tracking. External values match regardless of case.
''' An unmapped value gives an empty string from GetMappedValue and Nothing from GetMappedItem.
''' Renaming an item's external value re-keys the list. A rename onto a key already taken throws an
''' ArgumentException and leaves the old value. Clearing an empty list leaves it clean, and adding
''' an item makes it dirty.
''' </summary>
Public Class MappingValueCollectionTests

    Private Shared Function NewMapping(external As String, target As String) As MappingValue
        Return New MappingValue With {.ExternalValue = external, .TargetValue = target}
    End Function

    <Fact>
    Public Sub MapsExternalValuesIgnoringCaseAndFollowsRenamedKeys()
        Dim list As New MappingValueCollection
        Dim item = NewMapping("de", "D")
        list.Add(item)
        list.Add(NewMapping("AT", "A"))

        Assert.Equal("D", list.GetMappedValue("DE"))
        Assert.Equal(String.Empty, list.GetMappedValue("CH"))
        Assert.Null(list.GetMappedItem("ch"))

        item.ExternalValue = "Ger"
        Assert.Equal("D", list.GetMappedValue("GER"))
        Assert.False(list.Contains("DE"))

        ' A key already in use is refused and the item keeps its value.
        Assert.ThrowsAny(Of ArgumentException)(Sub() item.ExternalValue = "at")
        Assert.Equal("Ger", item.ExternalValue)
    End Sub

    <Fact>
    Public Sub IsDirtyAfterChangesButNotAfterClearingAnEmptyList()
        Dim list As New MappingValueCollection
        list.Clear()
        Assert.False(list.IsDirty)

        list.Add(list.GetNewItem())
        Assert.True(list.IsDirty)
    End Sub

End Class
