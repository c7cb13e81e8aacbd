''' <summary>
''' Base of the definition of a user field, with the values that UserFieldCollectionBase.Validate checks.
''' </summary>
Public MustInherit Class UserFieldDefinitionBase
    Implements IUserFieldDefinition

    ''' <summary>
    ''' Every value is stored as given, apart from a missing drop-down list.
    ''' </summary>
    Protected Sub New(ByVal name As String, ByVal typ As UserFieldType, ByVal defaultValue As Object, ByVal description As String,
                      ByVal isReadOnly As Boolean, ByVal isNullable As Boolean, ByVal size As Integer,
                      ByVal dropDownValueList As IEnumerable(Of IUserfieldDropDownValue), ByVal isAllowedFreeTextEntry As Boolean)
        Me.Name = name
        Me.Typ = typ
        Me.DefaultValue = defaultValue
        Me.Description = description
        Me.IsReadOnly = isReadOnly
        Me.IsNullable = isNullable
        Me.Size = size
        ' A Nothing list becomes an empty list, so IsDropDownList can call Any without a check and
        ' returns False.
        Me.DropDownValueList = If(dropDownValueList, New List(Of IUserfieldDropDownValue))
        Me.IsAllowedFreeTextEntry = isAllowedFreeTextEntry
    End Sub

    Public ReadOnly Property Name As String Implements IUserFieldDefinition.Name
    Public ReadOnly Property Typ As UserFieldType Implements IUserFieldDefinition.Typ
    Public ReadOnly Property DefaultValue As Object Implements IUserFieldDefinition.DefaultValue
    Public ReadOnly Property Description As String Implements IUserFieldDefinition.Description
    Public ReadOnly Property IsReadOnly As Boolean Implements IUserFieldDefinition.IsReadOnly
    Public ReadOnly Property IsNullable As Boolean Implements IUserFieldDefinition.IsNullable
    Public ReadOnly Property Size As Integer Implements IUserFieldDefinition.Size
    ''' <summary>
    ''' These two properties belong to no interface member and are reached only through this type.
    ''' </summary>
    Public ReadOnly Property DropDownValueList As IEnumerable(Of IUserfieldDropDownValue)
    Public ReadOnly Property IsAllowedFreeTextEntry As Boolean

    Public ReadOnly Property IsDropDownList As Boolean
        Get
            ' A field counts as a drop-down as soon as its list holds one value, whatever
            ' IsAllowedFreeTextEntry says.
            Return DropDownValueList.Any()
        End Get
    End Property

End Class
