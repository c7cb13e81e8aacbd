' Builds and runs the queries that load price lists from the KHKPreislisten table, and acts as the
' ISqlMatchingHelper that maps entity property names to column names and maximum string lengths.
' The two lookup tables are Shared and are refilled on every constructor call from overridable
' functions, so a subclass's overrides decide them for all instances. Loading builds a SELECT list
' from a dummy price list's fields and a WHERE clause from the filter that always ends with the
' current Mandant. It then hands the text to the subclass's GetPreislisteList and resets the dirty
' state of each result.
#Region "Imports"

Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions
Imports System.Reflection

#End Region

Namespace Telrirel.Base

    Public MustInherit Class PreislisteRepositoryBase
        Implements ISqlMatchingHelper

#Region "Fields"

        Protected Const TABLENAME As String = "KHKPreislisten"
        Protected Friend Const PRIMARYKEY_ID As String = "ID"
        Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"
        Protected Const TIMESTAMP As String = "Timestamp"

        ''' <summary>
        ''' Shared across all instances and overwritten whenever a repository is constructed.
        ''' </summary>
        Private Shared _sqlFieldNames As IReadOnlyDictionary(Of String, String)
        Private Shared _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

#End Region

        Protected Sub New()

            _sqlFieldNames = GetKHKPreislistenFieldNames()
            _sqlMaxLength = GetKHKPreislistenMaxLength()

        End Sub

#Region "Properties"

        Protected Friend MustOverride Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition)
        Protected Friend MustOverride Function GetNewUserFieldCollection() As UserFieldCollectionBase

        ''' <summary>
        ''' Used only to enumerate columns for the SELECT list; only the SqlFieldName of each value
        ''' is read.
        ''' </summary>
        Protected MustOverride Function GetDummyPreisliste() As PreislisteBase
        ''' <summary>
        ''' Gibt die ID des aktuellen Mandanten zurück.
        ''' </summary>
        Protected Friend MustOverride Function GetCurrentMandantID() As Short

#End Region

#Region "Functions"

#Region "Datenbankzugriff"

        ''' <summary>
        ''' Receives the complete SQL text built by the Friend overload below and turns the rows
        ''' into entities.
        ''' </summary>
        Protected MustOverride Function GetPreislisteList(selectQry As String) As IEnumerable(Of PreislisteBase)

#End Region

#Region "SQL"

        Friend Function GetPreislisteList(ByVal filter As IPreislisteService.PreislisteFilter) As IEnumerable(Of PreislisteBase)

            Dim result As IEnumerable(Of PreislisteBase)
            Dim sql As New Text.StringBuilder

            sql.Append(GetSelectQry)
            sql.AppendLine("WHERE")
            sql.AppendLine(GetWhereClause(filter))

            result = GetPreislisteList(sql.ToString)
            sql = Nothing

            ' Each loaded list has its dirty state reset with its own timestamp, so values
            ' assigned while the row is turned into an entity do not count as changes.
            For Each preis In result
                preis.ResetDirty(preis.Timestamp)
            Next

            Return result

        End Function

        Private Function GetSelectQry() As String
            Dim sql As New Text.StringBuilder

            Dim allFields As IEnumerable(Of PropertyValue) = GetDummyPreisliste.GetAllSqlFieldValues

            sql.AppendLine("SELECT")
            For Each value In allFields
                ' Every column is followed by a comma, and the Timestamp column after the loop
                ' closes the list, so no trailing comma remains. User field columns also come from
                ' the dummy's collection.
                sql.AppendLine("   " & value.SqlFieldName & ", ")
            Next

            ' Timestamp is converted to bigint so it can be read as the entity's Long timestamp.
            sql.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
            sql.AppendLine("FROM KHKPreislisten")

            Return sql.ToString

        End Function

        Private Function GetWhereClause(ByVal f As IPreislisteService.PreislisteFilter) As String

            Dim sql As New Text.StringBuilder

            ' Each criterion is emitted only when it is set. Column names come from
            ' GetSqlFieldName; for example, NameOf(f.IsAktion) yields IsAktion, which maps to
            ' IstAktion, so this relies on the filter's property names matching the entity's.
            If f.IdList.Count > 0 Then
                sql.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName(NameOf(PreislisteBase.Id)), f.IdList.ToSqlString, f.IsExcludedIdList, True))
            End If

            If f.BezeichnungLikeList.Count > 0 Then
                sql.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(PreislisteBase.Bezeichnung)), f.BezeichnungLikeList, f.IsExcludedBezeichnungLikeList, True))
            End If

            If f.IsAktion.HasValue Then
                sql.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(f.IsAktion)), f.IsAktion.Value))
            End If

            If f.IsAktiv.HasValue Then
                sql.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(f.IsAktiv)), f.IsAktiv.Value))
            End If

            If f.UserfieldValueList.Count > 0 Then
                sql.AppendLine(WhereClauseHelper.GetUserFieldClause(GetUserFieldDefinition(), f.UserfieldValueList))
            End If

            ' The Mandant condition is always appended last, so an empty filter still produces
            ' WHERE Mandant = <current id> and lists of other Mandant values are not loaded.
            sql.AppendLine("   " & PRIMARYKEY_MANDANT & " = " & GetCurrentMandantID())

            Return sql.ToString

        End Function

#End Region

#End Region

#Region "ISqlMatchingHelper"

#Region "MaxLength"

        Protected Overridable Function GetKHKPreislistenMaxLength() As IReadOnlyDictionary(Of String, Integer)

            Dim MaxLength As New Dictionary(Of String, Integer)

            ' Falls die Bezeichnungs-Länge abweicht, kann das hier angepasst werden:
            MaxLength.Add(NameOf(PreislisteBase.Bezeichnung), 20)

            MaxLength.Add(NameOf(PreislisteBase.Wkz), 3)

            Return MaxLength

        End Function


        ''' <summary>
        ''' Gibt die maximale Stringlänge einer festen Eigenschaft zurück. Die Eigenschaft muss hierzu in der Funktion
        ''' <see cref="GetKHKPreislistenMaxLength" /> berücksichtigt sein.
        ''' (Benutzerdefinierte Felder erfahren keine Berücksichtigung.)
        ''' </summary>
        ''' <param name="propertyName">Eigenschaftsname</param>
        ''' <returns>Maximale Stringlänge</returns>
        Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength

            ' Only listed properties have a limit: Bezeichnung gives 20, Wkz gives 3, and anything
            ' else, such as Memo, gives Nothing.
            If _sqlMaxLength.ContainsKey(propertyName) Then
                Return _sqlMaxLength.Item(propertyName)
            Else
                Return Nothing
            End If

        End Function

#End Region

#Region "SqlFieldNames"

        Protected Overridable Function GetKHKPreislistenFieldNames() As IReadOnlyDictionary(Of String, String)

            Dim fieldNames As New Dictionary(Of String, String)
            With fieldNames
                .Add(NameOf(PreislisteBase.Id), PRIMARYKEY_ID)
                .Add(NameOf(PreislisteBase.MandantId), PRIMARYKEY_MANDANT)
                .Add(NameOf(PreislisteBase.IsAktion), "IstAktion")
                .Add(NameOf(PreislisteBase.BasispreislisteId), "Basisliste")
                .Add(NameOf(PreislisteBase.AktionspreislisteId), "Aktionsliste")
                .Add(NameOf(PreislisteBase.IsBruttopreis), "IstBruttopreis")
                .Add(NameOf(PreislisteBase.IsRabattfaehig), "IstRabattfaehig")
                .Add(NameOf(PreislisteBase.Preislistentyp), "Listentyp")
                .Add(NameOf(PreislisteBase.IsAktiv), "Aktiv")
            End With

            Return fieldNames

        End Function

        Protected Friend Function GetSqlFieldName(propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName

            ' Unlisted properties map to a column of the same name; for example, Bezeichnung stays
            ' Bezeichnung while BasispreislisteId becomes Basisliste.
            If _sqlFieldNames.ContainsKey(propertyName) Then
                Return _sqlFieldNames.Item(propertyName)
            Else
                Return propertyName
            End If

        End Function

#End Region

        Protected Overridable Function GetSqlValue(entity As Object, prop As PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue

            Dim propertyName As String = prop.Name
            ' Returns the property value unconverted; subclasses can override this to translate
            ' values for SQL.
            Dim ret As Object = prop.GetValue(entity)

            Return ret

        End Function


#End Region

    End Class

End Namespace
