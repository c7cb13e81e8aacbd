' Maps cost centres and cost units (Kostenstellen and Kostentraeger, told apart by a one-letter
' preset column) to the KHKKostenstellen table and builds the SQL that loads them. A derived
' repository supplies database access, numbering, checks and saving through the MustOverride
' members. This class composes the statement from three parts: the column list GetSelectQry takes
' from a dummy entity, the preset, filter and client conditions from GetWhereClause, and a reset
' of each loaded item's dirty state. Through ISqlMatchingHelper it also tells entities which
' column each property maps to, how long a string column may be and how the preset is written to
' SQL.
Imports TORVITEC.Shared.Data

Namespace Rewe.Base

#Region " class KstKtrRepositoryBase "


    Public MustInherit Class KstKtrRepositoryBase
        Implements ISqlMatchingHelper

#Region " common table field definition "

        Protected Const TABLENAME As String = "KHKKostenstellen"

        Protected Friend Const PRIMARYKEY_ID As String = "KstStelle"
        Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"

        Protected Const TIMESTAMP As String = "Timestamp"

        ''' <summary>
        ''' Filled once in the constructor and keyed by entity property name; GetSqlFieldName and
        ''' GetMaxPropertyLength read from them.
        ''' </summary>
        Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
        Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

#End Region

#Region " for implementation in inherited classes "

        Protected Friend MustOverride Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition)
        Protected Friend MustOverride Function GetNewUserFieldCollection() As UserFieldCollectionBase
        Protected Friend MustOverride Function GetMask(isKst As Boolean) As IMask

        Protected Friend MustOverride Function GetCurrentTimestamp(kstKtr As KstKtrBase) As Long

        Protected Friend MustOverride Function IsDefinedAsVerdichtungskonto(kstStelleId As String, kstPreset As Entities.KstPreset) As Boolean
        Protected Friend MustOverride Function IsUsedAsVerdichtungskonto(stKtr As KstKtrBase) As Boolean
        Protected Friend MustOverride Function IsBebucht(kstKtr As KstKtrBase) As Boolean
        Protected Friend MustOverride Function IsZielKostenumlage(kstKtr As KstKtrBase) As Boolean

        Public MustOverride Function GetNextKostenstelleNummer(initial As String) As String
        Public MustOverride Function GetNextKostentraegerNummer(initial As String) As String

        Protected Friend MustOverride Sub ReleaseNummerFromCache(preset As Entities.KstPreset, kstKtrNummer As String)
        Protected Friend MustOverride Function ExistsKstKtr(kstKtrNummer As String) As Boolean

        Protected MustOverride Function GetDummyKstKtr() As KstKtrBase
        Protected MustOverride Function GetCurrentMandantID() As Short

        Protected MustOverride Function GetKstKtrList(selectQry As String) As IEnumerable(Of KstKtrBase)

        Protected Friend MustOverride Function Save(kstKtr As KstKtrBase) As Boolean
        Protected Friend MustOverride Function Delete(kstKtr As KstKtrBase) As Boolean

        ''' <summary>
        ''' Both lookups come from Overridable functions called during base construction, so an
        ''' override runs before the derived class's own constructor body and must not rely on state
        ''' that body sets.
        ''' </summary>
        Protected Sub New()
            _sqlFieldNames = GetKHKKostenstellenFieldNames()
            _sqlMaxLength = GetKHKKostenstellenMaxLength()
        End Sub

        ''' <summary>
        ''' The current timestamp is read again and compared with the entity's. A value of 0 is
        ''' reported as already deleted, any other differing value as already modified, and an equal
        ''' value yields the DummyErrorTimestamp message.
        ''' </summary>
        Protected Function GetExceptionForInvalidTimestamp(kstKtr As KstKtrBase) As Exception

            Dim sqlTimestamp As Long = GetCurrentTimestamp(kstKtr)

            If sqlTimestamp = kstKtr.Timestamp Then
                Return New Exception(My.Resources.DummyErrorTimestamp)
            ElseIf sqlTimestamp = 0L Then
                Return New Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
            Else
                Return New Exception(My.Resources.ItemErrorSaveAlreadyModified)
            End If

        End Function

#End Region

#Region " retrieve list "

        Protected Friend Function GetKostenstelleList(filter As IKstKtrService.KstKtrFilter) As IEnumerable(Of Entities.IKstKtr)
            Return GetKstKtrList(filter, True)
        End Function

        Protected Friend Function GetKostentraegerList(filter As IKstKtrService.KstKtrFilter) As IEnumerable(Of Entities.IKstKtr)
            Return GetKstKtrList(filter, False)
        End Function

        Private Function GetKstKtrList(filter As IKstKtrService.KstKtrFilter, isKst As Boolean) As IEnumerable(Of Entities.IKstKtr)

            Dim sqlQry As New System.Text.StringBuilder

            sqlQry.Append(GetSelectQry)

            sqlQry.AppendLine("WHERE")
            sqlQry.AppendLine(GetWhereClause(filter, isKst))

            Dim rst As IEnumerable(Of KstKtrBase) = GetKstKtrList(sqlQry.ToString())
            sqlQry = Nothing

            ' Each loaded item gets ResetDirty with its own timestamp, so what came from the
            ' database is its unchanged starting state.
            For Each x As KstKtrBase In rst
                x.ResetDirty(x.Timestamp)
            Next

            Return rst

        End Function

        ''' <summary>
        ''' The column list comes from the dummy entity's GetAllSqlFieldValues, so a field added
        ''' there extends the SELECT without changing this method.
        ''' </summary>
        Private Function GetSelectQry() As String

            Dim props As IEnumerable(Of PropertyValue) =
                GetDummyKstKtr.GetAllSqlFieldValues

            Dim sqlQry As New System.Text.StringBuilder

            sqlQry.AppendLine("SELECT ")

            For Each p In props
                ' Every column line ends with a comma, which is why Timestamp is appended last
                ' without one.
                sqlQry.AppendLine("   " & p.SqlFieldName & ", ")
            Next

            ' CONVERT(bigint, ...) turns the SQL Server rowversion into a number that fits the
            ' Long Timestamp compared in GetExceptionForInvalidTimestamp.
            sqlQry.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
            sqlQry.AppendLine("FROM KHKKostenstellen")

            Return sqlQry.ToString

        End Function

        ''' <summary>
        ''' The preset line ends with AND and the client line comes last without one, so any clause
        ''' inserted between them must carry its own trailing AND. Example: isKst True, empty lists,
        ''' no flags and client 1 give KstPreset = 'T' AND, then Mandant = 1.
        ''' </summary>
        Protected Overridable Function GetWhereClause(f As IKstKtrService.KstKtrFilter, isKst As Boolean) As String

            Dim whereClause As New System.Text.StringBuilder

            whereClause.AppendLine("   " & GetSqlFieldName(NameOf(KstKtrBase.KstPreset)) & " = '" & If(isKst, "T", "R") & "' AND")

            ' The filter lists are read via Count, so they must not be Nothing; an empty list adds
            ' no condition.
            If f.IdLikeList.Count > 0 Then
                whereClause.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(KstKtrBase.KstStelleId)), f.IdLikeList, f.IsExcludeIdLikeList, True))
            End If
            If f.BezeichnungLikeList.Count > 0 Then
                whereClause.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(KstKtrBase.Bezeichnung)), f.BezeichnungLikeList, f.IsExcludeBezeichnungLikeList, True))
            End If

            ' A flag left as Nothing leaves that column unfiltered; NameOf(f.IsAktiv) yields
            ' IsAktiv, which maps to the Aktiv column.
            If f.IsAktiv.HasValue Then
                whereClause.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(f.IsAktiv)), f.IsAktiv.Value))
            End If
            If f.IsVerdichtung.HasValue Then
                whereClause.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(f.IsVerdichtung)), f.IsVerdichtung.Value))
            End If

            If f.UserfieldValueList.Count > 0 Then
                whereClause.AppendLine(WhereClauseHelper.GetUserFieldClause(GetUserFieldDefinition(), f.UserfieldValueList))
            End If

            whereClause.AppendLine("   " & GetSqlFieldName(NameOf(KstKtrBase.MandantId)) & " = " & GetCurrentMandantID)

            Return whereClause.ToString()

        End Function

        Protected Overridable Function GetKHKKostenstellenMaxLength() As IReadOnlyDictionary(Of String, Integer)
            Return New Dictionary(Of String, Integer) From {
                {NameOf(KstKtrBase.KstPreset), 1},
                {NameOf(KstKtrBase.Bezeichnung), 90},
                {NameOf(KstKtrBase.GruppeId), 10},
                {NameOf(KstKtrBase.Leiter), 50},
                {NameOf(KstKtrBase.Telefon), 32},
                {NameOf(KstKtrBase.Telefax), 32},
                {NameOf(KstKtrBase.EMail), 255},
                {NameOf(KstKtrBase.VerdichtungAuf), 20}
            }
        End Function

        ''' <summary>
        ''' Only properties whose column name differs are listed, and GetSqlFieldName passes any
        ''' other name through. For example, GruppeId becomes Gruppe while Bezeichnung stays
        ''' Bezeichnung.
        ''' </summary>
        Protected Overridable Function GetKHKKostenstellenFieldNames() As IReadOnlyDictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {NameOf(KstKtrBase.KstStelleId), PRIMARYKEY_ID},
                {NameOf(KstKtrBase.MandantId), PRIMARYKEY_MANDANT},
                {NameOf(KstKtrBase.BebuchbarBis), "Bebuchbarkeit"},
                {NameOf(KstKtrBase.GruppeId), "Gruppe"},
                {NameOf(KstKtrBase.IsVerdichtung), "Verdichtung"},
                {NameOf(KstKtrBase.IsAktiv), "Aktiv"}
            }
        End Function

        ''' <summary>
        ''' Properties missing from the length table get Nothing, meaning no known limit.
        ''' </summary>
        Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength

            If _sqlMaxLength.ContainsKey(propertyName) Then
                Return _sqlMaxLength(propertyName)
            Else
                Return Nothing
            End If

        End Function

        Protected Friend Function GetSqlFieldName(propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName

            If _sqlFieldNames.ContainsKey(propertyName) Then
                Return _sqlFieldNames(propertyName)
            Else
                Return propertyName
            End If

        End Function

        ''' <summary>
        ''' KstPreset is written as 'T' for Kostenstelle and 'R' otherwise, the same letters
        ''' GetWhereClause filters on. Every other property value is read by reflection as is. The
        ''' entity must be a KstKtrBase when the property is KstPreset, or the cast fails.
        ''' </summary>
        Protected Function GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue

            Select Case prop.Name

                Case NameOf(KstKtrBase.KstPreset)

                    Return If(CType(entity, KstKtrBase).KstPreset = Entities.KstPreset.Kostenstelle, "T", "R")

                Case Else

                    Return prop.GetValue(entity)

            End Select

        End Function

#End Region

    End Class

#End Region

End Namespace
