''' <summary>
''' Collects the outcome of a batch operation over items of type T by sorting each item into a
''' successful, ignored or failed group, and each failed item is keyed to an error message. Callers
''' outside the assembly see only read-only views and counts, and CountTotal is the sum of the three
''' group counts. Items can be added only through the Friend Add methods. These cast the exposed
''' interfaces back to the List and Dictionary created in the constructor, so those backing fields
''' must keep exactly those types. Adding the same failed item twice throws, because Dictionary.Add
''' rejects a duplicate key. The two lists accept duplicates.
''' </summary>
Public Class ResultInfo(Of T)

  Private _FailedItems As IReadOnlyDictionary(Of T, String)
  Private _SuccessfulItems As IEnumerable(Of T)
  Private _IgnoredItems As IEnumerable(Of T)

  Public Sub New()
    _FailedItems = New Dictionary(Of T, String)
    _SuccessfulItems = New List(Of T)
    _IgnoredItems = New List(Of T)
  End Sub

  Public ReadOnly Property CountTotal As Integer
    Get
      Return Me.CountSuccessful + Me.CountIgnored + Me.CountFailed
    End Get
  End Property

  Public ReadOnly Property CountSuccessful As Integer
    Get
      Return Me.SuccessfulItems.Count
    End Get
  End Property

  Public ReadOnly Property CountIgnored As Integer
    Get
      Return Me.IgnoredItems.Count
    End Get
  End Property

  Public ReadOnly Property CountFailed As Integer
    Get
      Return Me.FailedItems.Count
    End Get
  End Property

  ''' <summary>
  ''' Failed entities with Exception.Message
  ''' </summary>
  Public ReadOnly Property FailedItems As IReadOnlyDictionary(Of T, String)
    Get
      Return _FailedItems
    End Get
  End Property

  ''' <summary>
  ''' Successful saved entities
  ''' </summary>
  Public ReadOnly Property SuccessfulItems As IEnumerable(Of T)
    Get
      Return _SuccessfulItems
    End Get
  End Property

  ''' <summary>
  ''' Ignored items - don't need to be saved
  ''' </summary>
  Public ReadOnly Property IgnoredItems As IEnumerable(Of T)
    Get
      Return _IgnoredItems
    End Get
  End Property

  Friend Sub AddSuccessfulItem(ByVal entity As T)
    DirectCast(SuccessfulItems, List(Of T)).Add(entity)
  End Sub

  Friend Sub AddIgnoredItem(ByVal entity As T)
    DirectCast(IgnoredItems, List(Of T)).Add(entity)
  End Sub

  Friend Sub AddFailedItem(ByVal entity As T, ByVal errorMsg As String)
    DirectCast(FailedItems, Dictionary(Of T, String)).Add(entity, errorMsg)
  End Sub

End Class
