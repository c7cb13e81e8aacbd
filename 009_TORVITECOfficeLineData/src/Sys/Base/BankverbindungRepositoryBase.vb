' An abstract repository for the KHKBankverbindungenD table that builds its SQL SELECT text from a
' map of entity properties to column names and a WHERE clause from a filter. A derived class
' supplies execution, saving, deleting, timestamps and lookups. After the rows are read, the SEPA
' mandates for all returned IDs are fetched with one repository call. Each mandate is attached to
' its matching bank connection, and then every entity's change tracking is reset. The same
' property-to-column and maximum-length maps answer the ISqlMatchingHelper calls that entities use
' to translate property names and truncate values.
Imports System.Text
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
    Public MustInherit Class BankverbindungRepositoryBase
        Implements TORVITEC.Shared.Data.ISqlMatchingHelper

        ''' <summary>
        ''' Column names that the SEPA mandate entity also reuses as its primary-key dictionary
        ''' keys.
        ''' </summary>
        Public Const TABLENAME As String = "KHKBankverbindungenD"
        Protected Friend Const PRIMARYKEY_ID As String = "ID"
        Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"
        Protected Const TIMESTAMP As String = "Timestamp"


        ''' <summary>
        ''' Filled once in the constructor from the overridable builders and then only read, by the
        ''' select list, the WHERE clause and the ISqlMatchingHelper methods.
        ''' </summary>
        Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
        Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

        ''' <summary>
        ''' The derived class provides data access: running the built SQL, persistence, timestamps,
        ''' the current Mandant and bank lookups by BLZ or country code.
        ''' </summary>
        Protected Friend MustOverride ReadOnly Property SepaMandatRepository As SepaMandatRepositoryBase
        Protected Friend MustOverride Function GetCurrentTimestamp(bankverbindung As BankverbindungSharedBase) As Long
        Protected Friend MustOverride Function GetCountBankverbinungen(adresseId As Integer, excludeBankverbindungId As Integer) As Integer
        Protected Friend MustOverride Function GetNewSepaMandat(bankverbindung As BankverbindungSharedBase) As SepaMandatBase

        Protected Friend MustOverride Function IsEULand(landKZ As String) As Boolean
        Protected Friend MustOverride Function GetInstitut(blz As String) As String
        Protected Friend MustOverride Function GetBIC(blz As String) As String
        Protected Friend MustOverride Function GetCurrentMandantID() As Short

        ''' <summary>
        ''' Executes a complete SELECT built by the filter overload below and maps the rows to
        ''' entities.
        ''' </summary>
        Protected MustOverride Function GetBankverbindungList(selectQry As String) As IEnumerable(Of BankverbindungSharedBase)
        Protected Friend MustOverride Function Save(bankverbindung As BankverbindungSharedBase) As Boolean
        Protected Friend MustOverride Function IsDeleteAllowed(bankverbindung As BankverbindungSharedBase, ByRef outMsg As String) As Boolean
        Protected Friend MustOverride Function Delete(bankverbindung As BankverbindungSharedBase) As Boolean


        ''' <summary>
        ''' Both builders are Overridable and are called here, so an override runs before the
        ''' derived constructor body and must not depend on the derived instance's own fields.
        ''' </summary>
        Protected Sub New()
            Me._sqlFieldNames = GetKHKBankverbindungenFieldNames()
            Me._sqlMaxLength = GetKHKBankverbindungenMaxLength()
        End Sub

        ''' <summary>
        ''' Interprets a failed save by re-reading the stored timestamp. If it equals the entity's
        ''' timestamp, there was no concurrent change, so a generic error is returned. A stored
        ''' value of 0 means the row is gone. Any other value means someone else modified it.
        ''' </summary>
        Protected Function GetExceptionForInvalidTimestamp(bankverbindung As BankverbindungSharedBase) As Exception
            Dim repoTimestamp = Me.GetCurrentTimestamp(bankverbindung)
            If repoTimestamp = bankverbindung.Timestamp Then
                Return New Exception(My.Resources.DummyErrorTimestamp)
            ElseIf repoTimestamp = 0 Then
                Return New Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
            Else
                Return New Exception(My.Resources.ItemErrorSaveAlreadyModified)
            End If
        End Function

        ''' <summary>
        ''' The SQL is the select list, then WHERE, then the filter conditions, which always end
        ''' with the Mandant restriction, so an empty filter still yields valid SQL.
        ''' </summary>
        Protected Friend Function GetBankverbindungList(filter As IBankverbindungService.BankverbindungFilter) As IEnumerable(Of BankverbindungSharedBase)
            Dim selectQryBuilder As New StringBuilder
            selectQryBuilder.Append(GetSelectQry)
            selectQryBuilder.AppendLine("WHERE")
            selectQryBuilder.AppendLine(GetWhereClause(filter))
            Dim bankverbindungen = GetBankverbindungList(selectQryBuilder.ToString)

            ' All mandates for the loaded IDs come back from one call. Each is attached to the
            ' first bank connection with the same Id, and a mandate whose BankverbindungId matches
            ' none is dropped.
            Dim bankverbindungIds = bankverbindungen.Select(Function(item) item.Id)
            If Not bankverbindungIds Is Nothing AndAlso
                bankverbindungIds.Count > 0 Then
                Dim sepaList = SepaMandatRepository.GetSepaMandatList(bankverbindungIds)
                For Each sepa In sepaList
                    Dim passendeBankverbindung = bankverbindungen.Where(Function(item) item.Id = sepa.BankverbindungId).FirstOrDefault
                    If passendeBankverbindung IsNot Nothing Then
                        passendeBankverbindung.AddSepaMandat(sepa)
                    End If
                Next
            End If
            ' Resets runs after the mandates are attached, using each entity's own loaded
            ' timestamp, so a freshly loaded entity starts as unchanged.
            For Each BankverbindungItem In bankverbindungen
                BankverbindungItem.ResetDirty(BankverbindungItem.Timestamp)
            Next
            Return bankverbindungen
        End Function

        ''' <summary>
        ''' Every mapped column is written with a trailing comma, and the timestamp column comes
        ''' last so the list closes correctly. The timestamp is converted to bigint so it can be
        ''' read as a Long. For example, the Id entry adds the line "   ID, ".
        ''' </summary>
        Private Function GetSelectQry() As String
            Dim selectBuilder As New StringBuilder

            selectBuilder.AppendLine("SELECT")
            For Each PropertyName In _sqlFieldNames.Keys
                selectBuilder.AppendLine($"   {_sqlFieldNames(PropertyName)}, ")
            Next
            selectBuilder.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
            selectBuilder.AppendLine($"FROM {TABLENAME}")
            Return selectBuilder.ToString
        End Function

        ''' <summary>
        ''' Each condition is written so that it is followed by AND, and the fixed Mandant test
        ''' closes the chain. A list adds a condition only when it has entries, and its IsExcluded
        ''' flag turns it into a negated test.
        ''' </summary>
        Private Function GetWhereClause(f As IBankverbindungService.BankverbindungFilter) As String
            Dim whereBuilder As New StringBuilder
            If f.IdList.Count > 0 Then
                whereBuilder.AppendLine(WhereClauseHelper.GetInClause(
                    GetSqlFieldName(NameOf(BankverbindungSharedBase.Id)),
                    f.IdList.ToSqlString, f.IsExcludedIdList, True))
            End If
            If f.AdresseIdList.Count > 0 Then
                whereBuilder.AppendLine(WhereClauseHelper.GetInClause(
                    GetSqlFieldName("AdresseId"),
                    f.AdresseIdList.ToSqlString, f.IsExcludedAdresseIdList, True))
            End If
            ' Matches account numbers indirectly: it keeps addresses whose entry in
            ' KHKKontokorrent, for the current Mandant, has a Kto matching one of the patterns.
            ' The closing ") AND " is written by hand after the inner clause.
            If f.KtoIdLikeList.Count > 0 Then
                whereBuilder.AppendLine($"  {GetSqlFieldName("AdresseId")} IN (")
                whereBuilder.AppendLine("       SELECT Adresse FROM KHKKontokorrent ")
                whereBuilder.AppendLine($"       WHERE Mandant = {GetCurrentMandantID} AND ")
                whereBuilder.AppendLine(WhereClauseHelper.GetLikeClause(
                    "Kto", f.KtoIdLikeList, f.IsExcludedKtoIdLikeList, False))
                whereBuilder.AppendLine("  ) AND ")
            End If
            If f.IbanLikeList.Count > 0 Then
                whereBuilder.AppendLine(WhereClauseHelper.GetLikeClause(
                    GetSqlFieldName(NameOf(BankverbindungSharedBase.IBAN)),
                    f.IbanLikeList, f.IsExcludedIbanLikeList, True))
            End If
            If f.BicLikeList.Count > 0 Then
                whereBuilder.AppendLine(WhereClauseHelper.GetLikeClause(
                    GetSqlFieldName(NameOf(BankverbindungSharedBase.BicSwift)),
                    f.BicLikeList, f.IsExcludedBicLikeList, True))
            End If
            ' The patterns are tested against both Matchcode and MatchcodeIBAN. When including,
            ' either column may match (OR). When excluding, neither may match (AND). For example,
            ' with pattern "MUE%" included, a row matches if either column starts with MUE.
            If f.MatchcodeLikeList.Count > 0 Then
                whereBuilder.AppendLine("   (")
                whereBuilder.AppendLine(WhereClauseHelper.GetLikeClause(
                    GetSqlFieldName(NameOf(BankverbindungSharedBase.Matchcode)),
                    f.MatchcodeLikeList, f.IsExcludedMatchcodeLikeList, False))
                whereBuilder.AppendLine(If(f.IsExcludedMatchcodeLikeList, "   AND", "   OR"))
                whereBuilder.AppendLine(WhereClauseHelper.GetLikeClause(
                    GetSqlFieldName(NameOf(BankverbindungSharedBase.MatchcodeIBAN)),
                    f.MatchcodeLikeList, f.IsExcludedMatchcodeLikeList, False))
                whereBuilder.AppendLine("   ) AND ")
            End If
            ' This is always appended, so every query is limited to the current Mandant whatever
            ' the filter holds.
            whereBuilder.AppendLine("   Mandant = " & GetCurrentMandantID)
            Return whereBuilder.ToString
        End Function

        ''' <summary>
        ''' Keyed by entity property name, not column name. A property absent here has no length
        ''' limit, and GetMaxPropertyLength returns Nothing for it.
        ''' </summary>
        Protected Overridable Function GetKHKBankverbindungenMaxLength() As IReadOnlyDictionary(Of String, Integer)
            Return New Dictionary(Of String, Integer) From {
                {NameOf(BankverbindungSharedBase.Matchcode), 60},
                {NameOf(BankverbindungSharedBase.Bemerkung), 50},
                {NameOf(BankverbindungInlandBase.Konto), 35},
                {NameOf(BankverbindungInlandBase.BLZ), 8},
                {NameOf(BankverbindungSharedBase.IBAN), 34},
                {NameOf(BankverbindungInlandBase.Institut), 40},
                {NameOf(BankverbindungInlandBase.Lastschriftkennzeichen), 2},
                {NameOf(BankverbindungSharedBase.BicSwift), 11},
                {NameOf(BankverbindungAuslandBase.Strasse), 40},
                {NameOf(BankverbindungAuslandBase.Ort), 40},
                {NameOf(BankverbindungAuslandBase.Laenderschluessel), 3},
                {NameOf(BankverbindungSharedBase.KontoinhaberName), 27},
                {NameOf(BankverbindungSharedBase.MatchcodeIBAN), 60},
                {NameOf(BankverbindungSharedBase.KontoinhaberStrasse), 64},
                {NameOf(BankverbindungSharedBase.KontoinhaberPLZ), 24},
                {NameOf(BankverbindungSharedBase.KontoinhaberOrt), 40},
                {NameOf(BankverbindungSharedBase.KontoinhaberLand), 3},
                {NameOf(BankverbindungAuslandBase.Empfaenger), 70}
            }
        End Function

        ''' <summary>
        ''' Only the properties listed here become SELECT columns. Some names differ from their
        ''' column: BicSwift is read from Swift, KontoinhaberName from Kontoinhaber and Empfaenger
        ''' from NameOptional.
        ''' </summary>
        Protected Overridable Function GetKHKBankverbindungenFieldNames() As IReadOnlyDictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {NameOf(BankverbindungSharedBase.Id), PRIMARYKEY_ID},
                {NameOf(BankverbindungSharedBase.MandantId), PRIMARYKEY_MANDANT},
                {NameOf(BankverbindungSharedBase.AdresseId), "Adresse"},
                {NameOf(BankverbindungSharedBase.IsZahlung), "Zahlung"},
                {NameOf(BankverbindungSharedBase.IsLastschrift), "Lastschrift"},
                {NameOf(BankverbindungSharedBase.Attribut), "Attribut"},
                {NameOf(BankverbindungSharedBase.Matchcode), "Matchcode"},
                {NameOf(BankverbindungSharedBase.MatchcodeIBAN), "MatchcodeIBAN"},
                {NameOf(BankverbindungSharedBase.Bemerkung), "Bemerkung"},
                {NameOf(BankverbindungInlandBase.Konto), "Konto"},
                {NameOf(BankverbindungInlandBase.BLZ), "BLZ"},
                {NameOf(BankverbindungSharedBase.IBAN), "IBAN"},
                {NameOf(BankverbindungInlandBase.Institut), "Institut"},
                {NameOf(BankverbindungInlandBase.Lastschriftkennzeichen), "Lastschriftkennzeichen"},
                {NameOf(BankverbindungSharedBase.BicSwift), "Swift"},
                {NameOf(BankverbindungAuslandBase.Strasse), "Strasse"},
                {NameOf(BankverbindungAuslandBase.Ort), "Ort"},
                {NameOf(BankverbindungAuslandBase.Laenderschluessel), "Laenderschluessel"},
                {NameOf(BankverbindungSharedBase.IsZahlungStandard), "ZahlungStandard"},
                {NameOf(BankverbindungSharedBase.IsLastschriftStandard), "LastschriftStandard"},
                {NameOf(BankverbindungAuslandBase.Entgeltregelung), "Entgeltregelung"},
                {NameOf(BankverbindungAuslandBase.Transaktionsart), "Transaktionsart"},
                {NameOf(BankverbindungSharedBase.KontoinhaberName), "Kontoinhaber"},
                {NameOf(BankverbindungSharedBase.KontoinhaberStrasse), "KontoinhaberStrasse"},
                {NameOf(BankverbindungSharedBase.KontoinhaberPLZ), "KontoinhaberPLZ"},
                {NameOf(BankverbindungSharedBase.KontoinhaberOrt), "KontoinhaberOrt"},
                {NameOf(BankverbindungSharedBase.KontoinhaberLand), "KontoinhaberLand"},
                {NameOf(BankverbindungAuslandBase.Empfaenger), "NameOptional"}
            }
        End Function

        ''' <summary>
        ''' Serves ISqlMatchingHelper.GetSqlMaxLength. A property without an entry yields Nothing
        ''' rather than a number.
        ''' </summary>
        Protected Friend Overridable Function GetMaxPropertyLength(propertyName As String) As Integer? Implements TORVITEC.Shared.Data.ISqlMatchingHelper.GetSqlMaxLength
            If _sqlMaxLength.ContainsKey(propertyName) Then
                Return _sqlMaxLength(propertyName)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' An unmapped property name is returned unchanged, so callers always get a usable column
        ''' name even for properties outside the map.
        ''' </summary>
        Protected Friend Overridable Function GetSqlFieldName(propertyName As String) As String Implements TORVITEC.Shared.Data.ISqlMatchingHelper.GetSqlFieldName
            If _sqlFieldNames.ContainsKey(propertyName) Then
                Return _sqlFieldNames(propertyName)
            Else
                Return propertyName
            End If
        End Function

        ''' <summary>
        ''' Hands back the raw property value from reflection with no conversion.
        ''' </summary>
        Protected Friend Overridable Function GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object Implements TORVITEC.Shared.Data.ISqlMatchingHelper.GetSqlValue
            Return prop.GetValue(entity)
        End Function

    End Class
End Namespace
