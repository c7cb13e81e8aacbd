' Builds queries against KHKSepaLsMandatVersion and supplies column names and length limits for
' SepaMandatVersionBase. Derived classes run the SQL, read timestamps, check reference uniqueness
' and name the current Mandant. The constructor fills both maps, which GetSelectQry,
' GetWhereClause, the ORDER BY and the ISqlMatchingHelper members then read, and each version
' object receives this repository as its helper. SepaMandatRepositoryBase calls the public
' GetSepaMandatVersionList once with all loaded mandate ids and picks each mandate's current
' version from the result.
Imports System.Text
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions


Namespace Sys.Base
    Public MustInherit Class SepaMandatVersionRepositoryBase
        Implements ISqlMatchingHelper

        Public Const TABLENAME As String = "KHKSepaLsMandatVersion"

        Protected Friend Const PRIMARYKEY_ID As String = "ID"
        Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"

        Protected Const TIMESTAMP As String = "Timestamp"

        ''' <summary>
        ''' Maps property name to column; the SELECT lists the values in enumeration order.
        ''' </summary>
        Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
        ''' <summary>
        ''' The version setters consult it through GetSqlMaxLength before storing strings.
        ''' </summary>
        Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

        Protected Friend MustOverride Function GetCurrentTimestamp(mandatVersion As SepaMandatVersionBase) As Int64
        ''' <summary>
        ''' Each version's constructor binds this as the reference uniqueness check that Validate
        ''' calls with the current MandatsNummer.
        ''' </summary>
        Protected Friend MustOverride Function IsMandatsreferenzAlreadyUsed(referenznummer As String) As Boolean
        Protected Friend MustOverride Function GetCurrentMandantID() As Int16

        Protected MustOverride Function GetSepaMandatVersionList(selectQry As String) As IEnumerable(Of SepaMandatVersionBase)

        Protected Sub New()
            _sqlFieldNames = GetKHKSepaLsMandatVersionFieldNames()
            _sqlMaxLength = GetKHKSepaLsMandatVersionMaxLength()
        End Sub

        ''' <summary>
        ''' Same rule as for mandates. A database timestamp of 0 gives the already-deleted message,
        ''' a different nonzero value gives the already-modified one, and an equal value gives the
        ''' dummy timestamp message.
        ''' </summary>
        Protected Function GetExceptionForInvalidTimestamp(mandatVersion As SepaMandatVersionBase) As Exception
            Dim currentTimestamp As Int64 = GetCurrentTimestamp(mandatVersion)

            If currentTimestamp = mandatVersion.Timestamp Then
                Return New Exception(My.Resources.Resources.DummyErrorTimestamp)
            ElseIf currentTimestamp = 0 Then
                Return New Exception(My.Resources.Resources.ItemErrorSaveAlreadyDeleted)
            Else
                Return New Exception(My.Resources.Resources.ItemErrorSaveAlreadyModified)
            End If
        End Function

        ''' <summary>
        ''' Rows are sorted by MandatId, then ID, so the versions of one mandate come back together
        ''' in ascending ID order.
        ''' </summary>
        Public Function GetSepaMandatVersionList(sepaMandatIdList As IEnumerable(Of Integer)) As IEnumerable(Of SepaMandatVersionBase)
            Dim sb As New StringBuilder
            sb.Append(GetSelectQry)
            sb.AppendLine("WHERE")
            sb.AppendLine(GetWhereClause(sepaMandatIdList))
            sb.AppendLine("ORDER BY")
            ' The comma separates the two sort columns; the mapping turns SepaMandatId into the
            ' column MandatId.
            sb.AppendLine("   " & GetSqlFieldName(NameOf(SepaMandatVersionBase.SepaMandatId)) & ",")
            sb.AppendLine("   " & GetSqlFieldName(NameOf(SepaMandatVersionBase.Id)))
            Dim result As IEnumerable(Of SepaMandatVersionBase) = GetSepaMandatVersionList(sb.ToString())
            sb = Nothing

            Return result
        End Function

        Private Function GetSelectQry() As String
            Dim sb As New StringBuilder
            sb.AppendLine("SELECT")

            For Each key In _sqlFieldNames.Keys
                ' Every mapped column gets a trailing comma, which the Timestamp column added
                ' afterwards closes.
                sb.AppendLine("   " & _sqlFieldNames(key) & ", ")
            Next

            ' The bigint conversion yields the Int64 that GetExceptionForInvalidTimestamp compares
            ' against the entity's Timestamp.
            sb.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
            sb.AppendLine("FROM KHKSepaLsMandatVersion")

            Return sb.ToString()
        End Function

        Private Function GetWhereClause(sepaMandatIdList As IEnumerable(Of Integer)) As String
            Dim sb As New StringBuilder

            ' Without ids the IN condition is dropped and every version of the current Mandant is
            ' returned.
            If sepaMandatIdList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName(NameOf(SepaMandatVersionBase.SepaMandatId)), sepaMandatIdList.ToSqlString(), False, True))
            End If

            ' The Mandant condition is always present, keeping versions of other Mandanten out of
            ' the result.
            sb.AppendLine("   Mandant = " & GetCurrentMandantID())

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Per-property character limits used by the version setters; for example, DebitorBIC
        ''' allows 11 and DebitorLand 3. Properties without an entry, such as Aktuell or
        ''' OriginalVersionId, get no limit.
        ''' </summary>
        Protected Overridable Function GetKHKSepaLsMandatVersionMaxLength() As IReadOnlyDictionary(Of String, Integer)
            Return New Dictionary(Of String, Integer) From {
                {NameOf(SepaMandatVersionBase.DebitorName), 50},
                {NameOf(SepaMandatVersionBase.DebitorName2), 50},
                {NameOf(SepaMandatVersionBase.DebitorKostenTraeger), 50},
                {NameOf(SepaMandatVersionBase.DebitorIBAN), 34},
                {NameOf(SepaMandatVersionBase.DebitorBIC), 11},
                {NameOf(SepaMandatVersionBase.UCI), 34},
                {NameOf(SepaMandatVersionBase.MandatsNummer), 50},
                {NameOf(SepaMandatVersionBase.DebitorStrasse), 64},
                {NameOf(SepaMandatVersionBase.DebitorPlz), 24},
                {NameOf(SepaMandatVersionBase.DebitorOrt), 40},
                {NameOf(SepaMandatVersionBase.DebitorLand), 3},
                {NameOf(SepaMandatVersionBase.CreditorName), 50},
                {NameOf(SepaMandatVersionBase.CreditorName2), 50}
            }
        End Function

        ''' <summary>
        ''' Only Id, MandantId and SepaMandatId map to differently named columns (ID, Mandant,
        ''' MandatId); every other property uses its own name.
        ''' </summary>
        Protected Overridable Function GetKHKSepaLsMandatVersionFieldNames() As IReadOnlyDictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {NameOf(SepaMandatVersionBase.Id), PRIMARYKEY_ID},
                {NameOf(SepaMandatVersionBase.MandantId), PRIMARYKEY_MANDANT},
                {NameOf(SepaMandatVersionBase.SepaMandatId), "MandatId"},
                {NameOf(SepaMandatVersionBase.DebitorName), NameOf(SepaMandatVersionBase.DebitorName)},
                {NameOf(SepaMandatVersionBase.DebitorName2), NameOf(SepaMandatVersionBase.DebitorName2)},
                {NameOf(SepaMandatVersionBase.DebitorKostenTraeger), NameOf(SepaMandatVersionBase.DebitorKostenTraeger)},
                {NameOf(SepaMandatVersionBase.DebitorIBAN), NameOf(SepaMandatVersionBase.DebitorIBAN)},
                {NameOf(SepaMandatVersionBase.DebitorBIC), NameOf(SepaMandatVersionBase.DebitorBIC)},
                {NameOf(SepaMandatVersionBase.UCI), NameOf(SepaMandatVersionBase.UCI)},
                {NameOf(SepaMandatVersionBase.MandatsNummer), NameOf(SepaMandatVersionBase.MandatsNummer)},
                {NameOf(SepaMandatVersionBase.Aktuell), NameOf(SepaMandatVersionBase.Aktuell)},
                {NameOf(SepaMandatVersionBase.ErstelltAm), NameOf(SepaMandatVersionBase.ErstelltAm)},
                {NameOf(SepaMandatVersionBase.GueltigBis), NameOf(SepaMandatVersionBase.GueltigBis)},
                {NameOf(SepaMandatVersionBase.DebitorStrasse), NameOf(SepaMandatVersionBase.DebitorStrasse)},
                {NameOf(SepaMandatVersionBase.DebitorPlz), NameOf(SepaMandatVersionBase.DebitorPlz)},
                {NameOf(SepaMandatVersionBase.DebitorOrt), NameOf(SepaMandatVersionBase.DebitorOrt)},
                {NameOf(SepaMandatVersionBase.DebitorLand), NameOf(SepaMandatVersionBase.DebitorLand)},
                {NameOf(SepaMandatVersionBase.CreditorName), NameOf(SepaMandatVersionBase.CreditorName)},
                {NameOf(SepaMandatVersionBase.OriginalVersionId), NameOf(SepaMandatVersionBase.OriginalVersionId)},
                {NameOf(SepaMandatVersionBase.OriginalVersionState), NameOf(SepaMandatVersionBase.OriginalVersionState)},
                {NameOf(SepaMandatVersionBase.CreditorName2), NameOf(SepaMandatVersionBase.CreditorName2)}
            }
        End Function

        ''' <summary>
        ''' Nothing means no limit is recorded for that property.
        ''' </summary>
        Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength
            If _sqlMaxLength.ContainsKey(propertyName) Then
                Return _sqlMaxLength(propertyName)
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Unmapped property names are used as column names unchanged.
        ''' </summary>
        Protected Friend Function GetSqlFieldName(propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName
            If _sqlFieldNames.ContainsKey(propertyName) Then
                Return _sqlFieldNames(propertyName)
            End If

            Return propertyName
        End Function

        ''' <summary>
        ''' Returns the raw property value by reflection, with no conversion.
        ''' </summary>
        Private Function GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue
            Return prop.GetValue(entity)
        End Function
    End Class

End Namespace
