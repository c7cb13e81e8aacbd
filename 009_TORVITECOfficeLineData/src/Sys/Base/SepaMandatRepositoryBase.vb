' Loads SEPA direct-debit mandates from KHKSepaLsMandat for a set of bank-connection ids and
' attaches their versions and usage records. A derived class runs the SQL, reads timestamps and
' supplies the current Mandant. The constructor fills the property-to-column and max-length maps
' first, and GetSelectQry, GetWhereClause and the ISqlMatchingHelper members all read them.
' GetSepaMandatList sends one mandate query, then one batched query each through VersionRepository
' and VerwendungRepository for all returned ids, and matches the rows to mandates in memory by
' SepaMandatId.
Imports System.Text
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
    Public MustInherit Class SepaMandatRepositoryBase
        Implements ISqlMatchingHelper

        Public Const TABLENAME As String = "KHKSepaLsMandat"

        Protected Friend Const PRIMARYKEY_ID As String = "ID"
        Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"

        Protected Const TIMESTAMP As String = "Timestamp"

        ''' <summary>
        ''' Keyed by entity property name; the values are the column names listed in the SELECT, in
        ''' the dictionary's enumeration order.
        ''' </summary>
        Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
        ''' <summary>
        ''' Empty in this base class, so no mandate property has a length limit unless a derived
        ''' class overrides GetKHKSepaLsMandatMaxLength.
        ''' </summary>
        Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

        Protected MustOverride ReadOnly Property VersionRepository As SepaMandatVersionRepositoryBase
        Protected MustOverride ReadOnly Property VerwendungRepository As SepaMandatVerwendungRepositoryBase

        Protected Friend MustOverride Function GetCurrentTimestamp(sepaMandat As SepaMandatBase) As Int64
        Protected Friend MustOverride Function IsMandatUsedInLSvorschlaege(bankverbindungId As Integer, mandatId As Integer, land As Land) As Boolean
        Protected Friend MustOverride Function GetCurrentMandantID() As Int16

        Protected MustOverride Function GetSepaMandatList(selectQry As String) As IEnumerable(Of SepaMandatBase)

        Protected Sub New()
            _sqlFieldNames = GetKHKSepaLsMandatFieldNames()
            _sqlMaxLength = GetKHKSepaLsMandatMaxLength()
        End Sub

        ''' <summary>
        ''' Compares the entity's timestamp with the one now in the database. A current value of 0
        ''' selects the already-deleted message, and any other difference (entity 5 against database
        ''' 7, say) selects the already-modified message. An equal value yields the dummy timestamp
        ''' message.
        ''' </summary>
        Protected Function GetExceptionForInvalidTimestamp(sepaMandat As SepaMandatBase) As Exception
            Dim currentTimestamp As Int64 = GetCurrentTimestamp(sepaMandat)

            If currentTimestamp = sepaMandat.Timestamp Then
                Return New Exception(My.Resources.Resources.DummyErrorTimestamp)
            ElseIf currentTimestamp = 0 Then
                Return New Exception(My.Resources.Resources.ItemErrorSaveAlreadyDeleted)
            Else
                Return New Exception(My.Resources.Resources.ItemErrorSaveAlreadyModified)
            End If
        End Function

        Protected Friend Function GetSepaMandatList(bankverbindungIdList As IEnumerable(Of Integer)) As IEnumerable(Of SepaMandatBase)
            Dim sb As New StringBuilder
            sb.Append(GetSelectQry)
            sb.AppendLine("WHERE")
            sb.AppendLine(GetWhereClause(bankverbindungIdList))
            Dim result As IEnumerable(Of SepaMandatBase) = GetSepaMandatList(sb.ToString())
            sb = Nothing

            Dim listOfVersions As IEnumerable(Of SepaMandatVersionBase) = Nothing
            Dim listOfVerwendungen As IEnumerable(Of SepaMandatVerwendungBase) = Nothing

            Dim listOfIds = result.Select(Function(item) item.Id)
            ' When no mandates come back, both lists stay Nothing and no version or usage query is
            ' sent.
            If Not listOfIds Is Nothing AndAlso listOfIds.Count > 0 Then
                listOfVersions = VersionRepository.GetSepaMandatVersionList(listOfIds)
                listOfVerwendungen = VerwendungRepository.GetSepaMandatVerwendungList(listOfIds)
            End If

            For Each mandat In result
                Dim aktuelleVersionen As IEnumerable(Of SepaMandatVersionBase)

                If Not listOfVersions Is Nothing Then
                    ' A mandate needs exactly one version flagged Aktuell. With none or several,
                    ' Continue For skips it, so it stays in the result but gets neither a version
                    ' nor its usage list. Example: for mandate 3, version 10 (Aktuell) and version
                    ' 11 (not Aktuell) leave one match, so version 10 is set.
                    aktuelleVersionen = listOfVersions.Where(Function(item) item.SepaMandatId = mandat.Id And item.Aktuell = True)
                    If Not aktuelleVersionen Is Nothing AndAlso aktuelleVersionen.Count = 1 Then
                        mandat.SetSepaVersion(aktuelleVersionen(0))
                    Else
                        Continue For
                    End If
                End If

                If Not listOfVerwendungen Is Nothing Then
                    ' Filters the batched usages down to this mandate; a mandate without usages
                    ' receives an empty sequence.
                    Dim listOfVerwendungsmuster As IEnumerable(Of SepaMandatVerwendungBase) = listOfVerwendungen.Where(Function(item) item.SepaMandatId = mandat.Id)
                    mandat.SetVerwendungList(listOfVerwendungsmuster)
                End If
            Next

            Return result
        End Function

        Private Function GetSelectQry() As String
            Dim sb As New StringBuilder
            sb.AppendLine("SELECT")

            ' Each column is written with a trailing comma; the Timestamp column appended
            ' afterwards closes the list, so no dangling comma reaches FROM.
            For Each key In _sqlFieldNames.Keys
                sb.AppendLine("   " & _sqlFieldNames(key) & ", ")
            Next

            ' The row version is converted to bigint so it can be read into the Int64 Timestamp
            ' that GetExceptionForInvalidTimestamp compares.
            sb.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
            sb.AppendLine("FROM KHKSepaLsMandat")

            Return sb.ToString()
        End Function

        Private Function GetWhereClause(bankverbindungIdList As IEnumerable(Of Integer)) As String
            Dim sb As New StringBuilder

            ' With an empty id list the IN condition is left out and the filter reduces to the
            ' current Mandant, so every mandate of that Mandant is loaded.
            If bankverbindungIdList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName("BankverbindungId"), bankverbindungIdList.ToSqlString(), False, True))
            End If

            ' The Mandant condition is always appended, keeping results within the current
            ' Mandant.
            sb.AppendLine("   Mandant = " & GetCurrentMandantID())

            Return sb.ToString()
        End Function

        Protected Overridable Function GetKHKSepaLsMandatMaxLength() As IReadOnlyDictionary(Of String, Integer)
            Return New Dictionary(Of String, Integer)
        End Function

        Protected Overridable Function GetKHKSepaLsMandatFieldNames() As IReadOnlyDictionary(Of String, String)
            ' Only Id and MandantId map to differently named columns (ID, Mandant), and Land is
            ' keyed by a literal. The SELECT lists the values in this dictionary's enumeration
            ' order.
            Return New Dictionary(Of String, String) From {
                {NameOf(SepaMandatBase.Id), PRIMARYKEY_ID},
                {NameOf(SepaMandatBase.MandantId), PRIMARYKEY_MANDANT},
                {NameOf(SepaMandatBase.BankverbindungId), NameOf(SepaMandatBase.BankverbindungId)},
                {"Land", "Land"},
                {NameOf(SepaMandatBase.SignierungsDatum), NameOf(SepaMandatBase.SignierungsDatum)},
                {NameOf(SepaMandatBase.LetzteAusfuehrungAm), NameOf(SepaMandatBase.LetzteAusfuehrungAm)},
                {NameOf(SepaMandatBase.MandatsTyp), NameOf(SepaMandatBase.MandatsTyp)},
                {NameOf(SepaMandatBase.AktivierungsStatus), NameOf(SepaMandatBase.AktivierungsStatus)},
                {NameOf(SepaMandatBase.LastschriftTyp), NameOf(SepaMandatBase.LastschriftTyp)},
                {NameOf(SepaMandatBase.Memo), NameOf(SepaMandatBase.Memo)}
            }
        End Function

        ''' <summary>
        ''' Returns Nothing for any property without an entry, meaning no limit is known.
        ''' </summary>
        Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength
            If _sqlMaxLength.ContainsKey(propertyName) Then
                Return _sqlMaxLength(propertyName)
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Unmapped properties fall back to their own name as column name; for example, Memo stays
        ''' Memo while MandantId becomes Mandant.
        ''' </summary>
        Protected Friend Function GetSqlFieldName(propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName
            If _sqlFieldNames.ContainsKey(propertyName) Then
                Return _sqlFieldNames(propertyName)
            End If

            Return propertyName
        End Function

        ''' <summary>
        ''' Hands the property value over unchanged via reflection, with no conversion for SQL.
        ''' </summary>
        Private Function GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue
            Return prop.GetValue(entity)
        End Function
    End Class

End Namespace
