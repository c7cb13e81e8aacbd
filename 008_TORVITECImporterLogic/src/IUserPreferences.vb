''' <summary>
''' Stores string preferences keyed by wizard name, data type and property name; the getter also
''' takes a default string.
''' </summary>
Public Interface IUserPreferences
    Function GetUserPreferences(ByVal wizardName As String, ByVal wizardType As IWizard.DataType, ByVal propertyName As String, ByVal defaultValue As String) As String
    Sub SetUserPreferences(ByVal wizardName As String, ByVal wizardType As IWizard.DataType, ByVal propertyName As String, ByVal propertyValue As String)
End Interface
