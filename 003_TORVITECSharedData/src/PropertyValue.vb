''' <summary>
''' One property of an entity with its value, and the column and value it is stored under.
''' </summary>
Public Class PropertyValue

    Public Property PropertyName As String

    Public Property Value As Object

    Public Property PropertyType As Type

    Public Property SqlFieldName As String

    Public Property SqlValue As Object

End Class
