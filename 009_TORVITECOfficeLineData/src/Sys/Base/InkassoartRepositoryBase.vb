' Loads KHKInkassoarten rows as InkassoartBase entities and owns the property-to-column and
' max-length tables that those entities consult. Derived classes supply the database access: the
' timestamp lookup, a dummy entity and query execution. This base builds the SELECT from the dummy
' entity's field list, hands it to GetInkassoartList and resets each result's dirty state. The two
' lookup tables are Shared but are filled by the instance constructor. The static lookups
' therefore work only after some repository has been constructed, and each construction replaces
' the tables with that subclass's overrides.
Imports TORVITEC.OfficeLine.Data.Sys.Base
Imports TORVITEC.OfficeLine.Data.Sys.Entities


Namespace Sys.Base
    Public MustInherit Class InkassoartRepositoryBase
#Region "Declarations"
        Public Const TABLENAME As String = "KHKInkassoarten"
        Protected Friend Const PRIMARYKEY_ID As String = "Inkassoart"
        Protected Const TIMESTAMP As String = "Timestamp"

        ''' <summary>
        ''' Quick-Dictionary for all the PropertyNames that do not match their Sql Field Names
        ''' </summary>
        ''' <remarks>Usually this would be a const, but then the GetMethod would not be overridable</remarks>
        Private Shared _sqlFieldNames As IReadOnlyDictionary(Of String, String)

        ''' <summary>
        ''' Quick-Dictionary for all the max-length properties
        ''' </summary>
        ''' <remarks>Usually this would be a const, but then the GetMethod would not be overridable</remarks>
        Private Shared _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)
#End Region

#Region "Abstract Declarations"
        Protected Friend MustOverride Function GetCurrentTimestamp(inkassoart As InkassoartBase) As Long
        Protected MustOverride Function GetDummyInkassoart() As InkassoartBase
        Protected MustOverride Function GetInkassoartList(selectQry As String) As IEnumerable(Of InkassoartBase)
#End Region

        ''' <summary>
        ''' Calls the overridable table builders, so a subclass override runs before the subclass's
        ''' own fields are initialized and must not depend on them.
        ''' </summary>
        Protected Sub New()
            _sqlFieldNames = GetKHKInkassoartenFieldNames()
            _sqlMaxLength = GetKHKInkassoartenMaxLength()
        End Sub

        ''' <summary>
        ''' Explains a failed save by re-reading the stored timestamp. If it equals the entity's
        ''' (for example both 5), the timestamp was not the cause. A value of 0 means the row no
        ''' longer exists. Any other value (for example 7 against 5) means another save changed the
        ''' row.
        ''' </summary>
        Protected Function GetExceptionForInvalidTimestamp(inkassoart As InkassoartBase) As Exception
            Dim RepositoryTimestamp As Long = GetCurrentTimestamp(inkassoart)
            If RepositoryTimestamp = inkassoart.Timestamp Then
                Return New Exception(My.Resources.DummyErrorTimestamp)
            ElseIf RepositoryTimestamp = 0 Then
                Return New Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
            Else
                Return New Exception(My.Resources.ItemErrorSaveAlreadyModified)
            End If
        End Function

        ''' <summary>
        ''' No WHERE clause is added, so every row of the table is requested. The loop resets each
        ''' loaded entity to its own timestamp so that freshly read rows report no changed fields.
        ''' </summary>
        Protected Friend Function GetInkassoarten() As IEnumerable(Of InkassoartBase)
            Dim qry As New Text.StringBuilder()
            qry.Append(GetSelectQry())

            Dim result As IEnumerable(Of InkassoartBase) = GetInkassoartList(qry.ToString())

            qry = Nothing

            'set everything as redirty
            For Each k In result
                k.ResetDirty(k.Timestamp)
            Next

            Return result
        End Function

        Private Function GetSelectQry() As String
            ' The column list comes from a dummy entity, so it follows the same property-to-column
            ' mapping the entities use in GetSqlColumnName.
            Dim fieldNames As IEnumerable(Of TORVITEC.Shared.Data.PropertyValue) = GetDummyInkassoart().GetAllSqlFieldValues()

            Dim result As New Text.StringBuilder()
            result.AppendLine("SELECT")
            For Each pv As TORVITEC.Shared.Data.PropertyValue In fieldNames
                ' Every column line ends with a comma because the fixed Timestamp column always
                ' follows as the last item.
                result.AppendLine("   " + pv.SqlFieldName + ", ")
            Next
            ' Timestamp is converted to bigint so it can be read into the Long that
            ' GetExceptionForInvalidTimestamp compares.
            result.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
            result.AppendLine("FROM KHKInkassoarten")

            Return result.ToString()
        End Function

        ''' <summary>
        ''' Only these two properties have limits; any other name gets Nothing from
        ''' GetMaxLenghtForProperty.
        ''' </summary>
        Protected Overridable Function GetKHKInkassoartenMaxLength() As IReadOnlyDictionary(Of String, Integer)
            Return New Dictionary(Of String, Integer) From {
                {NameOf(IInkassoart.InkassoartId), 10},
                {NameOf(IInkassoart.Bezeichnung), 50}
                }
        End Function

        ''' <summary>
        ''' Maps property names to columns; for example, IsDruck is stored in AusweisZKD. Names left
        ''' out of this table are used unchanged by GetSqlFieldName.
        ''' </summary>
        Protected Overridable Function GetKHKInkassoartenFieldNames() As IReadOnlyDictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {NameOf(IInkassoart.InkassoartId), PRIMARYKEY_ID},
                {NameOf(IInkassoart.Bezeichnung), NameOf(IInkassoart.Bezeichnung)},
                {NameOf(IInkassoart.IsMahnwesen), "Mahnwesen"},
                {NameOf(IInkassoart.IsZahlungsverkehr), "Zahlungsverkehr"},
                {NameOf(IInkassoart.IsDruck), "AusweisZKD"},
                {NameOf(IInkassoart.IsKreditkarte), "Kreditkarte"},
                {NameOf(IInkassoart.IsWeb), "Web"}
            }
        End Function

        Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer?
            Return GetMaxLenghtForProperty(propertyName)
        End Function
        ''' <summary>
        ''' Shared so that InkassoartBase can bind it as a delegate without holding a repository. It
        ''' throws a NullReferenceException if no repository has filled _sqlMaxLength yet.
        ''' </summary>
        Protected Friend Shared Function GetMaxLenghtForProperty(propertyName As String) As Integer?
            If _sqlMaxLength.ContainsKey(propertyName) Then
                Return _sqlMaxLength(propertyName)
            End If
            Return Nothing
        End Function

        Protected Friend Shared Function GetSqlFieldName(propertyName As String) As String
            ' Returns the mapped column, for example "Inkassoart" for InkassoartId, or the
            ' property name itself when the name is unmapped.
            Return If(_sqlFieldNames.ContainsKey(propertyName), _sqlFieldNames(propertyName), propertyName)
        End Function

        ''' <summary>
        ''' Reads the property's current value by reflection, without any conversion.
        ''' </summary>
        Protected Function GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object
            Return prop.GetValue(entity)
        End Function


    End Class
End Namespace
