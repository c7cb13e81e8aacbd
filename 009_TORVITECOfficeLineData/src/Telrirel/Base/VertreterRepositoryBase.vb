' Abstract data-access base for Vertreter entities: derived classes supply SQL execution, number
' allocation, usage checks, saving and deletion, while this class builds the list query and maps
' property names to column names and maximum lengths. It is also the ISqlMatchingHelper that each
' VertreterBase holds, so the two maps built in the constructor drive both setter truncation and
' column naming. A list read builds a SELECT from a dummy entity's field values and adds a WHERE
' clause from the filter that ends with the current Mandant. It then lets the derived
' GetVertreterList(String) run the query and marks every result clean.
Imports System.Reflection
Imports System.Text
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Telrirel.Base
Public MustInherit Class VertreterRepositoryBase
    Implements ISqlMatchingHelper

#Region "Consts"

    Protected Const TABLENAME As String = "KHKVertreter"

    Protected Friend Const PRIMARYKEY_ID As String = "Vertreternummer"
    Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"

    Protected Const TIMESTAMP As String = "Timestamp"

#End Region 'Consts

#Region "Fields"

    ''' <summary>
    ''' Maps property names to column names; filled once in the constructor from the overridable
    ''' map.
    ''' </summary>
    Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
    ''' <summary>
    ''' Maps property names to maximum string lengths; properties without an entry get Nothing from
    ''' GetMaxPropertyLength.
    ''' </summary>
    Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

#End Region 'Fields

#Region "Must override"

    '----------------------------------------------------------------
    'property access
    'col -> prop
    Protected Friend MustOverride Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition)
    Protected Friend MustOverride Function GetNewUserFieldCollection() As UserFieldCollectionBase
    '----------------------------------------------------------------

    'UI
    Protected Friend MustOverride Function GetMask() As IMask

    'Sql data retrieval
    Protected Friend MustOverride Function GetCurrentTimestamp(vertreter As VertreterBase) As Long
    Protected Friend MustOverride Function IsUsedInVKBeleg(vertreter As VertreterBase) As Boolean
    Protected Friend MustOverride Function IsUsedInDebitor(verterter As VertreterBase) As Boolean
    Public MustOverride Function GetNextVertreternummer(initial As String) As String
    Protected Friend MustOverride Sub ReleaseVertreterNummerFromCache(vertreterNummer As String)
    Protected Friend MustOverride Function ExistsVertreter(vertreterNummer As String) As Boolean
    Protected MustOverride Function GetDummyVertreter() As VertreterBase
    Protected Friend MustOverride Function GetCurrentMandantID() As Short

    Protected MustOverride Function GetVertreterList(selectQry As String) As IEnumerable(Of VertreterBase)

    'Sql save/delete
    Protected Friend MustOverride Function Save(vertreter As VertreterBase) As Boolean
    Protected Friend MustOverride Function Delete(vertreter As VertreterBase) As Boolean

#End Region 'Must override

#Region "New"

    ''' <summary>
    ''' Both overridable map builders are called from the base constructor, so a derived override
    ''' runs before the derived constructor body and cannot rely on state that body sets.
    ''' </summary>
    Protected Sub New()
        _sqlFieldNames = GetKHKVertreterFieldNames()
        _sqlMaxLength = GetKHKVertreterMaxLength()
    End Sub

#End Region 'New

#Region "Save"

    'do NOT implement Save or Delete here!!!

    Protected Function GetExceptionForInvalidTimestamp(vertreter As VertreterBase) As Exception
        ' Reads the stored timestamp to explain a failed save. With the entity at 500, a stored
        ' 500 gives the DummyErrorTimestamp message, a stored 0 the already-deleted message, and
        ' any other value, such as 501, the already-modified message. The exception is only built
        ' and returned, not thrown.
        Dim currentTimestamp As Long = GetCurrentTimestamp(vertreter)
        If currentTimestamp = vertreter.Timestamp Then
            Return New Exception(My.Resources.DummyErrorTimestamp)
        ElseIf currentTimestamp = 0 Then
            Return New Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
        Else
            Return New Exception(My.Resources.ItemErrorSaveAlreadyModified)
        End If
    End Function

#End Region 'Save

#Region "GetXXX"

    ''' <summary>
    ''' A filter argument selects this overload and a String selects the MustOverride one. WHERE can
    ''' always be appended because GetWhereClause always ends with the Mandant condition, so the
    ''' clause is never empty.
    ''' </summary>
    Protected Friend Function GetVertreterList(filter As IVertreterService.VertreterFilter) As IEnumerable(Of VertreterBase)
        Dim sb As New StringBuilder
        sb.Append(GetSelectQry)
        sb.AppendLine("WHERE")
        sb.AppendLine(GetWhereClause(filter))
        Dim result As IEnumerable(Of VertreterBase) = GetVertreterList(sb.ToString)
        sb = Nothing

        ' Each loaded entity is reset with its own timestamp, so entities fresh from the database
        ' report no changes.
        For Each vertreter As VertreterBase In result
            vertreter.ResetDirty(vertreter.Timestamp)
        Next

        Return result
    End Function

    Private Function GetSelectQry() As String
        ' The throwaway entity is used only for its field list, which includes the user-field
        ' columns.
        Dim dummy As VertreterBase = GetDummyVertreter()
        Dim allValueList As IEnumerable(Of PropertyValue) = dummy.GetAllSqlFieldValues
        Dim sb As New StringBuilder

        sb.AppendLine("SELECT")
        For Each prop As PropertyValue In allValueList
            ' Every column line ends with a comma, which stays valid because the Timestamp column
            ' is always appended after the loop.
            sb.AppendLine("   " & prop.SqlFieldName & ", ")
        Next
        ' The timestamp is converted to bigint in SQL so that it can be read as the Long value
        ' that entities keep.
        sb.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
        sb.AppendLine("FROM KHKVertreter")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Adds one line for each filter part that has values: like patterns for the number and
    ''' Matchcode, an IN list for Provisionsgruppe, the active flag and user fields. Each part is
    ''' matched against the mapped column name, so IsAktiv becomes Aktiv.
    ''' </summary>
    Private Function GetWhereClause(f As IVertreterService.VertreterFilter) As String

        Dim sb As New StringBuilder
        If f.VertreternummerLikeList.Count > 0 Then
            sb.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName("VertreternummerId"), f.VertreternummerLikeList, f.IsExcludedVertreternummerLikeList, True))
        End If
        If f.MatchcodeLikeList.Count > 0 Then
            sb.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName("Matchcode"), f.MatchcodeLikeList, f.IsExcludedMatchcodeLikeList, True))
        End If
        If f.ProvisionsgruppeList.Count > 0 Then
            sb.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName("Provisionsgruppe"), f.ProvisionsgruppeList.ToSqlString, f.IsExcludedProvisionsgruppeList, True))
        End If
        If f.IsAktiv.HasValue Then
            sb.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName("IsAktiv"), f.IsAktiv.Value))
        End If
        If f.UserfieldValueList.Count > 0 Then
            sb.AppendLine(WhereClauseHelper.GetUserFieldClause(GetUserFieldDefinition, f.UserfieldValueList))
        End If
        ' GetCurrentMandantID returns a Short, so it is concatenated as a plain number without
        ' quotes.
        sb.AppendLine("   Mandant = " & GetCurrentMandantID())
        Return sb.ToString
    End Function

#End Region 'GetXXX

#Region "ISqlMatchingHelper"

    Protected Overridable Function GetKHKVertreterMaxLength() As IReadOnlyDictionary(Of String, Integer)
        Return New Dictionary(Of String, Integer) From {
            {"VertreternummerId", 10},
            {"Personalnummer", 20},
            {"Provisionsgruppe", 10},
            {"Kostenstelle", 20},
            {"Matchcode", 20}
        }
    End Function

    Protected Overridable Function GetKHKVertreterFieldNames() As IReadOnlyDictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
            {"VertreternummerId", PRIMARYKEY_ID},
            {"MandantId", PRIMARYKEY_MANDANT},
            {"AdresseId", "Adresse"},
            {"IsHandelsvertreter", "IstHandelsvertreter"},
            {"IsProvision", "IstProvision"},
            {"IsAktiv", "Aktiv"}
        }
    End Function

    ''' <summary>
    ''' Implements the interface's GetSqlMaxLength under another name; Kostenstelle gives 20, while
    ''' Memo, which has no entry, gives Nothing.
    ''' </summary>
    Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength
        If _sqlMaxLength.ContainsKey(propertyName) Then
            Return _sqlMaxLength(propertyName)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Unmapped names pass through unchanged, so a property named like its column needs no entry:
    ''' Matchcode stays Matchcode, while AdresseId becomes Adresse.
    ''' </summary>
    Protected Friend Function GetSqlFieldName(propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName
        If _sqlFieldNames.ContainsKey(propertyName) Then
            Return _sqlFieldNames(propertyName)
        End If
        Return propertyName
    End Function

    ''' <summary>
    ''' Returns the raw property value by reflection; since the method is Overridable, derived
    ''' repositories can convert values here.
    ''' </summary>
    Protected Overridable Function GetSqlValue(entity As Object, prop As PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue
        Dim propertyName As String = prop.Name
        Dim value As Object = prop.GetValue(entity)
        Return value
    End Function

#End Region 'ISqlMatchingHelper

End Class
End Namespace
