Imports System.Reflection

''' <summary>
''' Gets the correct values for a SQL operation of an entity object.
''' </summary>
Public Interface ISqlMatchingHelper

    ''' <summary>
    ''' Returns the SQL field name for the given property name.
    ''' </summary>
    ''' <param name="propertyName">The property name.</param>
    ''' <returns>SQL field name.</returns>
    Function GetSqlFieldName(ByVal propertyName As String) As String

    ''' <summary>
    ''' Returns the SQL nvarchar length for the given property name.
    ''' </summary>
    ''' <param name="propertyName">The property name.</param>
    ''' <returns>Length nvarchar; null if length not exists.</returns>
    Function GetSqlMaxLength(ByVal propertyName As String) As Integer?

    ''' <summary>
    ''' Returns the SQL field value for the given entity object with the datatype converted.
    ''' </summary>
    ''' <param name="entity">The entity object.</param>
    ''' <param name="prop">The property.</param>
    ''' <returns>SQL field value</returns>
    Function GetSqlValue(ByVal entity As Object, ByVal prop As PropertyInfo) As Object
End Interface
