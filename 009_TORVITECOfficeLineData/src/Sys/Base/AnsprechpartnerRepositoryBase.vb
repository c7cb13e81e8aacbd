Imports System.Text
Imports System.Reflection
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
    ''' <summary>
    ''' Maps AnsprechpartnerBase properties to KHKAnsprechpartner columns and lengths, and builds
    ''' the filtered SELECT. Reading rows, saving, deleting, timestamps and user field definitions
    ''' are left to derived classes.
    ''' </summary>
    Public MustInherit Class AnsprechpartnerRepositoryBase
        Implements TORVITEC.Shared.Data.ISqlMatchingHelper


#Region "Constants"

        Public Const TABLENAME As String = "KHKAnsprechpartner"

        ''' <summary>
        ''' Column names, not property names. The entity uses them as keys in GetPrimaryKeyValues,
        ''' and GetKHKAnsprechpartnerFieldNames maps Id and MandantId to them.
        ''' </summary>
        Protected Friend Const PRIMARYKEY_ID As String = "Nummer"
        Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"
        Protected Const TIMESTAMP As String = "Timestamp"

#End Region

#Region "Fields"

        ''' <summary>
        ''' Both tables are filled once in the constructor and looked up by property name.
        ''' </summary>
        Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
        Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

#End Region

#Region "Abstract Methods"

        Protected Friend MustOverride Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, TORVITEC.Shared.Data.IUserFieldDefinition)
        Protected Friend MustOverride Function GetNewUserFieldCollection() As UserFieldCollectionBase
        ''' <summary>
        ''' Read by GetExceptionForInvalidTimestamp, where a result of 0 is taken as an already
        ''' deleted row.
        ''' </summary>
        Protected Friend MustOverride Function GetCurrentTimestamp(ansprechpartner As AnsprechpartnerBase) As Long
        ''' <summary>
        ''' Used only by GetSelectQry to list the columns, including user fields.
        ''' </summary>
        Protected MustOverride Function GetDummyAnsprechpartner() As AnsprechpartnerBase
        Protected Friend MustOverride Function GetCurrentMandantID() As Short

        ''' <summary>
        ''' Receives the full SELECT … WHERE text built by the filter overload and returns the
        ''' entities for the rows.
        ''' </summary>
        Protected MustOverride Function GetAnsprechpartnerList(selectQry As String) As IEnumerable(Of AnsprechpartnerBase)
        Protected Friend MustOverride Function Save(ansprechpartner As AnsprechpartnerBase) As Boolean
        Protected Friend MustOverride Function IsDeleteAllowed(ansprechpartner As AnsprechpartnerBase, ByRef outMsg As String) As Boolean
        Protected Friend MustOverride Function Delete(ansprechpartner As AnsprechpartnerBase) As Boolean

#End Region


#Region "ctors"

        Protected Sub New()
            ' ctor for individual assignment for the Field _sqlFieldNames
            _sqlFieldNames = GetKHKAnsprechpartnerFieldNames()
            ' Both tables come from overridable methods called here, so an override runs before
            ' the derived constructor body and must not depend on fields that body sets.
            _sqlMaxLength = GetKHKAnsprechpartnerMaxLength()
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Picks the message for a failed timestamp check by reading the current timestamp. If it
        ''' equals the entity's, the result is DummyErrorTimestamp; if it is 0, the already-deleted
        ''' message. Anything else gives the already-modified message, e.g. entity 1200 against
        ''' current 1350.
        ''' </summary>
        Protected Function GetExceptionForInvalidTimestamp(ansprechpartner As AnsprechpartnerBase) As Exception

            Dim currentTimestamp As Long = GetCurrentTimestamp(ansprechpartner)

            If currentTimestamp = ansprechpartner.Timestamp Then
                Return New Exception(My.Resources.Resources.DummyErrorTimestamp)
            ElseIf currentTimestamp = 0 Then
                Return New Exception(My.Resources.Resources.ItemErrorSaveAlreadyDeleted)
            Else
                Return New Exception(My.Resources.Resources.ItemErrorSaveAlreadyModified)
            End If

        End Function


        ''' <summary>
        ''' Gets a list of <see cref="AnsprechpartnerBase"/>s from the db, that match the Criteria Syntax of the IEntityFilter.
        ''' </summary>
        ''' <returns>The list of <see cref="AnsprechpartnerBase"/></returns>
        Protected Friend Function GetAnsprechpartnerList(filter As IAnsprechpartnerService.AnsprechpartnerFilter) As IEnumerable(Of AnsprechpartnerBase)

            Dim retVal As IEnumerable(Of AnsprechpartnerBase)
            Dim sqlQry As New StringBuilder()

            ' WHERE is always written, because GetWhereClause ends with the Mandant condition in
            ' every case and so is never empty.
            sqlQry.Append(GetSelectQry())
            sqlQry.AppendLine("WHERE")
            sqlQry.AppendLine(GetWhereClause(filter))
            retVal = GetAnsprechpartnerList(sqlQry.ToString())

            sqlQry = Nothing

            ' Loaded entities are marked clean under their loaded timestamp, so only later edits
            ' appear in GetChangedSqlFieldValues.
            For Each adr As AnsprechpartnerBase In retVal
                adr.ResetDirty(adr.Timestamp)
            Next

            Return retVal

        End Function

        Private Function GetSelectQry() As String

            ' Column list taken from a dummy entity, covering base and user fields; its values are
            ' not read.
            Dim fields As IEnumerable(Of TORVITEC.Shared.Data.PropertyValue) = GetDummyAnsprechpartner.GetAllSqlFieldValues()

            Dim sqlQry As New StringBuilder()

            sqlQry.AppendLine("SELECT")
            For Each prop As TORVITEC.Shared.Data.PropertyValue In fields
                ' Each column is followed by a comma; the timestamp line comes last so the list
                ' ends without one.
                sqlQry.AppendLine("   " & prop.SqlFieldName & ", ")
            Next

            ' Converted to bigint to fit the entity's Long Timestamp.
            sqlQry.AppendLine("   " & "CONVERT(bigint, Timestamp) AS Timestamp")

            sqlQry.AppendLine("FROM " & TABLENAME)

            Return sqlQry.ToString()

        End Function

        ''' <summary>
        ''' Adds one condition per non-empty filter list in a fixed order, then always finishes with
        ''' the current Mandant.
        ''' </summary>
        Private Function GetWhereClause(f As IAnsprechpartnerService.AnsprechpartnerFilter) As String
            Dim WhereClause As New StringBuilder()

            ' Nummer
            If f.IdList.Count > 0 Then
                WhereClause.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName("Id"), f.IdList.ToSqlString(), f.IsExcludedIdList, True))
            End If

            ' Adressnummer
            If f.AdresseIdList.Count > 0 Then
                WhereClause.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName("AdresseId"), f.AdresseIdList.ToSqlString(), f.IsExcludedAdresseIdList, True))
            End If

            'Kontonummer
            If f.KtoList.Count > 0 Then
                ' Kto numbers are turned into address numbers by a subquery on KHKKontokorrent for
                ' the current Mandant, keeping contacts of those addresses. The trailing AND joins
                ' it to the next condition.
                WhereClause.AppendLine(String.Format("  {0} IN (", GetSqlFieldName("AdresseId")))
                WhereClause.AppendLine("       SELECT Adresse FROM KHKKontokorrent ")
                WhereClause.AppendLine(String.Format("       WHERE Mandant = {0} AND ", GetCurrentMandantID))
                WhereClause.AppendLine(String.Format("          Kto IN ({0}) ", f.KtoList.ToSqlString))
                WhereClause.AppendLine("  ) AND ")
            End If

            ' Matchcode
            If f.MatchcodeLikeList.Count > 0 Then
                WhereClause.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName("Matchcode"), f.MatchcodeLikeList, f.IsExcludedMatchcodeLikeList, True))
            End If

            ' GruppeId
            If f.GruppeIdList.Count > 0 Then
                WhereClause.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName("GruppeId"), f.GruppeIdList.ToSqlString(), f.IsExcludedGruppeIdList, True))
            End If

            ' Email
            If f.EmailLikeList.Count > 0 Then
                WhereClause.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName("Email"), f.EmailLikeList, f.IsExcludedEmailLikeList, True))
            End If

            '' User Field Prüfungen
            If f.UserfieldValueList.Count > 0 Then
                ' Built from the user field definitions supplied by the derived class.
                WhereClause.AppendLine(WhereClauseHelper.GetUserFieldClause(GetUserFieldDefinition(), f.UserfieldValueList))
            End If

            WhereClause.AppendLine("   Mandant = " & GetCurrentMandantID())

            Return WhereClause.ToString()
        End Function

        ''' <summary>
        ''' Keys are property names; a property missing here, such as Memo, gets Nothing from
        ''' GetMaxPropertyLength.
        ''' </summary>
        Protected Overridable Function GetKHKAnsprechpartnerMaxLength() As IReadOnlyDictionary(Of String, Integer)
            Return New Dictionary(Of String, Integer) From {
                {"Matchcode", 50},
                {"GruppeId", 10},
                {"Titel", 50},
                {"Vorname", 50},
                {"Nachname", 50},
                {"Position", 64},
                {"Abteilung", 50},
                {"Anrede", 50},
                {"Briefanrede", 64},
                {"ZuHaendenText", 50},
                {"Telefon", 32},
                {"Telefax", 32},
                {"Mobilfunk", 32},
                {"TelefonPrivat", 32},
                {"Autotelefon", 32},
                {"Email", 255},
                {"Transferadresse", 255}
            }
        End Function

        ''' <summary>
        ''' Only properties whose column differs from their name are listed. All others, such as
        ''' Vorname, use the property name as the column.
        ''' </summary>
        Protected Overridable Function GetKHKAnsprechpartnerFieldNames() As IReadOnlyDictionary(Of String, String)

            Return New Dictionary(Of String, String) From {
                {"Id", PRIMARYKEY_ID},
                {"MandantId", PRIMARYKEY_MANDANT},
                {"AdresseId", "Adresse"},
                {"Matchcode", "Ansprechpartner"},
                {"GruppeId", "Gruppe"}
            }
        End Function


        ''' <summary>
        ''' Implements GetSqlMaxLength, which the entity's string setters call on every assignment.
        ''' Names without an entry return Nothing.
        ''' </summary>
        Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer? Implements TORVITEC.Shared.Data.ISqlMatchingHelper.GetSqlMaxLength
            If _sqlMaxLength.ContainsKey(propertyName) Then
                Return _sqlMaxLength(propertyName)
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the mapped column, e.g. Matchcode gives Ansprechpartner, or the property name
        ''' unchanged when no mapping exists.
        ''' </summary>
        Protected Friend Function GetSqlFieldName(propertyName As String) As String Implements TORVITEC.Shared.Data.ISqlMatchingHelper.GetSqlFieldName
            If _sqlFieldNames.ContainsKey(propertyName) Then
                Return _sqlFieldNames(propertyName)
            End If

            Return propertyName
        End Function


        ''' <summary>
        ''' Returns the property value read by reflection without conversion; derived repositories
        ''' may override it to convert values.
        ''' </summary>
        Protected Overridable Function GetSqlValue(entity As Object, prop As PropertyInfo) As Object Implements TORVITEC.Shared.Data.ISqlMatchingHelper.GetSqlValue

            Dim retVal As Object

            Dim fieldName As String = prop.Name

            retVal = prop.GetValue(entity)

            Return retVal
        End Function

#End Region

    End Class
End Namespace
