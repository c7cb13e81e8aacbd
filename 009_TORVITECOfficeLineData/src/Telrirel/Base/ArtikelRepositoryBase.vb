' Builds and runs the SQL that loads articles and article groups for the current client (Mandant),
' and maps article properties to columns in the article, variant and group tables. A subclass
' supplies the database access (timestamps, running a query, number allocation) and this base
' turns filter objects into SELECT text and hands it to those overrides. The constructor fills
' Shared lookup maps and a Shared delegate, so every repository instance, and the Shared helpers
' GetSqlFieldNameArtikelGr and GetTextFormatiertData, use the maps and the delegate of the most
' recently constructed repository. At least one repository must be constructed before those Shared
' helpers are called.
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Telrirel.Base

    Public MustInherit Class ArtikelRepositoryBase
        Implements ISqlMatchingHelper

#Region "private declarations"

        ''' <summary>
        ''' Article master table; in article queries every property not listed in the variant map is
        ''' read from here.
        ''' </summary>
        Protected Const TABLENAME_A As String = "KHKArtikel"
        ''' <summary>
        ''' Variant table, joined to the article table on Mandant and Artikelnummer; only properties
        ''' in _sqlFieldNamesAV are read from it.
        ''' </summary>
        Protected Const TABLENAME_AV As String = "KHKArtikelVarianten"
        Protected Const TABLENAME_AGR As String = "KHKArtikelgruppen"

        Protected Friend Const PRIMARYKEY_ID As String = "Artikelnummer"
        Protected Friend Const PRIMARYKEY_ID2 As String = "AuspraegungID"
        Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"
        Protected Const TIMESTAMP As String = "Timestamp"

        ''' <summary>
        ''' Property name to column name in KHKArtikel. A property found in no map is used unchanged
        ''' as the column name.
        ''' </summary>
        Private Shared _sqlFieldNamesA As IReadOnlyDictionary(Of String, String)
        ''' <summary>
        ''' Property name to column name in KHKArtikelVarianten. Being in this map is also what
        ''' routes a property to the variant table, which is why it holds entries that map a name to
        ''' itself.
        ''' </summary>
        Private Shared _sqlFieldNamesAV As IReadOnlyDictionary(Of String, String)
        Private Shared _sqlFieldNamesAGR As IReadOnlyDictionary(Of String, String)
        ''' <summary>
        ''' Maximum text lengths keyed by property name. It is built lazily once, and every later
        ''' constructor gets the same instance back.
        ''' </summary>
        Private Shared _sqlMaxLength As Dictionary(Of String, Integer)
        ''' <summary>
        ''' Bound to the GetTextFormatiertData override of the last constructed repository, so the
        ''' Shared GetTextFormatiertData can reach instance-level data access.
        ''' </summary>
        Private Shared _getTextFormatiertValues As GetTextFormatiertValues

        Private Delegate Function GetTextFormatiertValues(selectQry As String, inputValues As IEnumerable(Of PropertyValue)) As IEnumerable(Of PropertyValue)

#End Region

#Region "to be implemented"

        Protected Friend MustOverride Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition)

        Protected Friend MustOverride Function GetNewUserFieldCollection() As UserFieldCollectionBase

        Protected Friend MustOverride Function GetMask() As IMask

        Protected Friend MustOverride Function GetCurrentTimestamp(artikel As ArtikelBase) As Long

        Public MustOverride Function GetNextArtikelNummer(initial As System.String) As String

        Protected Friend MustOverride Sub ReleaseArtikelNummerFromCache(artikelNummer As String)

        Protected Friend MustOverride Function ExistsArtikel(artikelNummer As String) As Boolean

        Protected MustOverride Function GetCurrentMandantID() As System.Int16

        Protected MustOverride Function GetDummyArtikel() As ArtikelBase

        Protected MustOverride Function GetArtikelList(selectQry As String) As IEnumerable(Of ArtikelBase)

        Protected MustOverride Function GetTextFormatiertData(selectQry As String, inputValues As IEnumerable(Of PropertyValue)) As IEnumerable(Of PropertyValue)

        Protected MustOverride Function GetDummyArtikelgruppe() As ArtikelgruppeBase

        Protected MustOverride Function GetArtikelgruppeList(selectQry As String) As IEnumerable(Of ArtikelgruppeBase)

#End Region

#Region "ctor"

        ''' <summary>
        ''' Each construction reassigns every Shared field, so a newer repository replaces the maps
        ''' and the delegate used by all instances.
        ''' </summary>
        Protected Sub New()
            _sqlFieldNamesA = GetKHKArtikelFieldNames()
            _sqlFieldNamesAV = GetKHKArtikelVariantenFieldNames()
            _sqlFieldNamesAGR = GetKHKArtikelGruppenFieldNames()
            _sqlMaxLength = GetKHKArtikelMaxLength()
            ' Binds to the instance override of the two-argument overload, not to the Shared
            ' three-argument one.
            _getTextFormatiertValues = AddressOf GetTextFormatiertData
        End Sub

#End Region

#Region "protected methods for getting data"

        ''' <summary>
        ''' Tells apart the causes of a failed save by re-reading the stored timestamp. Equal to the
        ''' entity's timestamp gives DummyErrorTimestamp, because the timestamp was not the cause.
        ''' Zero gives ItemErrorSaveAlreadyDeleted. Any other value gives
        ''' ItemErrorSaveAlreadyModified. Example: the entity holds 500 and the database returns 0,
        ''' which means deleted.
        ''' </summary>
        Protected Function GetExceptionForInvalidTimestamp(artikel As ArtikelBase) As Exception

            Dim actualTimestamp As Int64 = GetCurrentTimestamp(artikel)

            Return If(actualTimestamp = artikel.Timestamp,
                New Exception(My.Resources.DummyErrorTimestamp),
                If(actualTimestamp = 0,
                    New Exception(My.Resources.ItemErrorSaveAlreadyDeleted),
                    New Exception(My.Resources.ItemErrorSaveAlreadyModified)))

        End Function

        ''' <summary>
        ''' Puts the generic select, WHERE and the filter conditions together, runs them through the
        ''' subclass query, and then gives every loaded article ResetDirty with its own Timestamp as
        ''' the baseline for later change tracking.
        ''' </summary>
        Protected Friend Function GetArtikelList(filter As IArtikelService.ArtikelFilter) As IEnumerable(Of ArtikelBase)
            Dim qry As Text.StringBuilder = New Text.StringBuilder
            qry.Append(GetArtikelSelectQry)
            qry.AppendLine("WHERE")
            qry.AppendLine(GetWhereClause(filter))

            Dim retVal As IEnumerable(Of ArtikelBase) = GetArtikelList(qry.ToString)

            For Each artikel In retVal
                artikel.ResetDirty(artikel.Timestamp)
            Next

            Return retVal
        End Function

        ''' <summary>
        ''' A dummy article supplies the list of SQL field properties. Each property is qualified
        ''' with its table, for example EAN becomes KHKArtikelVarianten.EANNummer and IsAktiv
        ''' becomes KHKArtikel.Aktiv.
        ''' </summary>
        Protected Function GetArtikelSelectQry() As String

            Dim properties As IEnumerable(Of PropertyValue) = GetDummyArtikel().GetAllSqlFieldValues(False)
            Dim sb As New System.Text.StringBuilder

            sb.AppendLine("SELECT")
            For Each fieldValue In properties
                sb.AppendLine($"   {GetSqlTableAndFieldNameArtikel(fieldValue.PropertyName)},")
            Next
            ' Timestamp is always the last column so the comma after each earlier field stays
            ' valid. It is converted to bigint so it can be read as the Long that the entities
            ' compare in GetExceptionForInvalidTimestamp.
            sb.AppendLine($"   CONVERT(bigint, {GetSqlTableAndFieldNameArtikel(TIMESTAMP)}) AS {TIMESTAMP}")
            sb.AppendLine($"FROM {TABLENAME_A}")
            sb.AppendLine($"   INNER JOIN {TABLENAME_AV} ON ")
            sb.AppendLine($"{vbTab}{vbTab}{TABLENAME_AV}.{PRIMARYKEY_MANDANT} = {TABLENAME_A}.{PRIMARYKEY_MANDANT} AND")
            sb.AppendLine($"{vbTab}{vbTab}{TABLENAME_AV}.{PRIMARYKEY_ID} = {TABLENAME_A}.{PRIMARYKEY_ID}")

            Return sb.ToString

        End Function

        ''' <summary>
        ''' Each filter list or flag that is set adds one condition through WhereClauseHelper. Empty
        ''' lists and Nothing flags add nothing. The Mandant condition is always appended last and
        ''' without a trailing AND, so the WHERE clause is never empty and always limits the result
        ''' to the current client.
        ''' </summary>
        Protected Overridable Function GetWhereClause(f As IArtikelService.ArtikelFilter) As String

            Dim sb As Text.StringBuilder = New Text.StringBuilder

            If f.ArtikelnummerLikeList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetLikeClause(
                              GetSqlTableAndFieldNameArtikel(PRIMARYKEY_ID),
                              f.ArtikelnummerLikeList,
                              f.IsExcludeArtikelnummerLikeList,
                              True))
            End If

            ' AuspraegungId is passed as a single value and is never excluded, so it selects
            ' exactly one variant.
            If f.AuspraegungId IsNot Nothing Then
                sb.AppendLine(WhereClauseHelper.GetInClause(
                              GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.AuspraegungId)),
                              f.AuspraegungId.ToString,
                              False,
                              True))
            End If

            If f.MatchcodeLikeList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetLikeClause(
                              GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.Matchcode)),
                              f.MatchcodeLikeList,
                              f.IsExcludeMatchcodeLikeList,
                              True))
            End If

            ' Matches against both descriptions joined by a space, with NULL treated as empty. For
            ' example, Bezeichnung1 'Schraube' and a NULL Bezeichnung2 give 'Schraube ', so one
            ' pattern can match text in either field.
            If f.BezeichnungLikeList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetLikeClause(
                                $"ISNULL({GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.Bezeichnung1))}, '') + ' ' + ISNULL({GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.Bezeichnung2))}, '')",
                                f.BezeichnungLikeList,
                                f.IsExcludeBezeichnungLikeList,
                                True))
            End If

            ' Builds an OR of groups, each group being the AND of its key columns, and closes with
            ' its own AND so the Mandant condition can follow.
            If f.ArtikelgruppeList.Count > 0 Then
                sb.AppendLine("   (")
                For i As Integer = 0 To f.ArtikelgruppeList.Count - 1
                    sb.AppendLine("       (")

                    Dim aGr As Entities.IArtikelgruppe = f.ArtikelgruppeList(i)

                    ' When child groups are included, a level whose value is the sentinel EMPTY
                    ' (any case) is left out. A group like that then matches every article below
                    ' its other levels. Without that option, EMPTY is compared literally.
                    If Not f.IsIncludeChildArtikelgruppen OrElse Not aGr.Artikelgruppe.ToUpper.Equals("EMPTY") Then
                        sb.AppendLine($"       {TABLENAME_A}.{GetSqlFieldNameArtikelGr(NameOf(ArtikelgruppeBase.Artikelgruppe))} = {aGr.Artikelgruppe.ToString.ToSqlString} AND ")
                    End If

                    If Not f.IsIncludeChildArtikelgruppen OrElse Not aGr.Vaterartikelgruppe.ToUpper.Equals("EMPTY") Then
                        sb.AppendLine($"       {TABLENAME_A}.{GetSqlFieldNameArtikelGr(NameOf(ArtikelgruppeBase.Vaterartikelgruppe))} = {aGr.Vaterartikelgruppe.ToString.ToSqlString} AND ")
                    End If

                    sb.AppendLine($"       {TABLENAME_A}.{GetSqlFieldNameArtikelGr(NameOf(ArtikelgruppeBase.Hauptartikelgruppe))} = {aGr.Hauptartikelgruppe.ToString.ToSqlString}")

                    ' The group after the last one gets no OR, so the parenthesised block ends
                    ' correctly before its closing AND.
                    sb.AppendLine($"       ) {If(i <> f.ArtikelgruppeList.Count - 1, "OR", String.Empty)}")
                Next
                sb.AppendLine("   ) AND ")
            End If

            If f.EANList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetLikeClause(
                              GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.EAN)),
                              f.EANList,
                              f.IsExcludeEANList,
                              True))
            End If

            If f.HauptlieferantList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetInClause(
                              GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.Hauptlieferant)),
                              f.HauptlieferantList.ToSqlString,
                              f.IsExcludeHauptlieferantList,
                              True))
            End If

            If f.HerstellerLikeList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetLikeClause(
                              GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.Hersteller)),
                              f.HerstellerLikeList,
                              f.IsExcludeHerstellerLikeList,
                              True))
            End If

            If f.HerstellerArtikelnummerLikeList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetLikeClause(
                              GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.HerstellerArtikelnummer)),
                              f.HerstellerArtikelnummerLikeList,
                              f.IsExcludeHerstellerArtikelnummerLikeList,
                              True))
            End If

            If f.MengeneinheitBasisList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetInClause(
                              GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.MengeneinheitBasis)),
                              f.MengeneinheitBasisList.ToSqlString,
                              f.IsExcludeMengeneinheitBasisList,
                              True))
            End If

            ' Nullable flags: Nothing leaves the flag unrestricted, and True or False restricts to
            ' that value.
            If f.IsAktiv IsNot Nothing Then
                sb.AppendLine(WhereClauseHelper.GetKHKBooleanClause(
                              GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.IsAktiv)),
                              f.IsAktiv.Value))
            End If

            If f.IsFavorit IsNot Nothing Then
                sb.AppendLine(WhereClauseHelper.GetKHKBooleanClause(
                              GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.IsFavorit)),
                              f.IsFavorit.Value))
            End If

            If f.IsVorlage IsNot Nothing Then
                sb.AppendLine(WhereClauseHelper.GetKHKBooleanClause(
                              GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.IsVorlage)),
                              f.IsVorlage.Value))
            End If

            If f.UserfieldValueList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetUserFieldClause(
                              GetUserFieldDefinition(),
                              f.UserfieldValueList))
            End If

            sb.AppendLine($"{vbTab}{vbTab}{GetSqlTableAndFieldNameArtikel(NameOf(ArtikelBase.MandantId))} = {GetCurrentMandantID()}")
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Reads the requested fields of one article from KHKArtikel alone, so the column names are
        ''' not qualified with a table. Mandant is the last column so the comma after each earlier
        ''' field stays valid.
        ''' </summary>
        Private Shared Function GetTextFormatiertSelectQry(mandantId As Int16, artikelnummer As String, fields As IEnumerable(Of PropertyValue)) As String
            Dim sb As Text.StringBuilder = New Text.StringBuilder


            sb.AppendLine("SELECT")
            For Each fieldValue In fields
                sb.AppendLine($"   {fieldValue.SqlFieldName},")
            Next
            sb.AppendLine($"   {PRIMARYKEY_MANDANT}")
            sb.AppendLine($"FROM {TABLENAME_A}")
            sb.AppendLine("WHERE ")
            sb.AppendLine($"   {PRIMARYKEY_MANDANT} = {mandantId} AND ")
            sb.AppendLine($"   {PRIMARYKEY_ID} = {artikelnummer.ToSqlString}")

            Return sb.ToString

        End Function

        ''' <summary>
        ''' Works the same way as the article overload but does not reset dirty state on the loaded
        ''' groups.
        ''' </summary>
        Protected Friend Function GetArtikelgruppeList(filter As IArtikelService.ArtikelgruppeFilter) As IEnumerable(Of ArtikelgruppeBase)

            Dim sb As System.Text.StringBuilder = New Text.StringBuilder
            sb.AppendLine(GetArtikelgruppenSelectQry())
            sb.AppendLine("WHERE")
            sb.AppendLine(GetWhereClause(filter))

            Return GetArtikelgruppeList(sb.ToString)

        End Function

        ''' <summary>
        ''' Only the Mandant column is renamed through the group map. Timestamp is the last column
        ''' and is converted to bigint, as in the article select.
        ''' </summary>
        Protected Function GetArtikelgruppenSelectQry() As String
            Dim fields As IEnumerable(Of PropertyValue) = GetDummyArtikelgruppe.GetAllSqlFieldValues
            Dim sb As System.Text.StringBuilder = New Text.StringBuilder

            sb.AppendLine("SELECT")
            For Each fieldValue In fields
                sb.AppendLine($"   {GetSqlFieldNameArtikelGr(fieldValue.PropertyName)},")
            Next
            sb.AppendLine($"   CONVERT(bigint, {TIMESTAMP}) AS {TIMESTAMP}")
            sb.AppendLine($"FROM {TABLENAME_AGR}")
            Return sb.ToString
        End Function

        ''' <summary>
        ''' The group columns Hauptartikelgruppe, Vaterartikelgruppe and Artikelgruppe match by IN
        ''' list, and Bezeichnung matches by pattern. The Mandant condition always closes the
        ''' clause, just as in the article overload.
        ''' </summary>
        Protected Overridable Function GetWhereClause(f As IArtikelService.ArtikelgruppeFilter) As String

            Dim sb As New System.Text.StringBuilder

            If f.HauptartikelgruppeList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetInClause(
                              GetSqlFieldNameArtikelGr(NameOf(ArtikelgruppeBase.Hauptartikelgruppe)),
                              f.HauptartikelgruppeList.ToSqlString,
                              f.IsExcludeHauptartikelgruppeList,
                              True))
            End If

            If f.VaterartikelgruppeList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetInClause(
                              GetSqlFieldNameArtikelGr(NameOf(ArtikelgruppeBase.Vaterartikelgruppe)),
                              f.VaterartikelgruppeList.ToSqlString,
                              f.IsExcludeVaterartikelgruppeList,
                              True))
            End If

            If f.ArtikelgruppeList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetInClause(
                              GetSqlFieldNameArtikelGr(NameOf(ArtikelgruppeBase.Artikelgruppe)),
                              f.ArtikelgruppeList.ToSqlString,
                              f.IsExcludeArtikelgruppeList,
                              True))
            End If

            If f.BezeichnungLikeList.Count > 0 Then
                sb.AppendLine(WhereClauseHelper.GetLikeClause(
                              GetSqlFieldNameArtikelGr(NameOf(ArtikelgruppeBase.Bezeichnung)),
                              f.BezeichnungLikeList,
                              f.IsExcludeBezeichnungLikeList,
                              True))
            End If

            sb.AppendLine($"{vbTab}{vbTab}{GetSqlFieldNameArtikelGr(NameOf(ArtikelgruppeBase.MandantId))} = {GetCurrentMandantID()}")

            Return sb.ToString
        End Function


        ''' <summary>
        ''' Returns the cached map when one exists, so an override only takes effect if it runs
        ''' before the Shared field is first set. Example: Artikelnummer is limited to 31 and EAN to
        ''' 15.
        ''' </summary>
        Protected Overridable Function GetKHKArtikelMaxLength() As Dictionary(Of String, Integer)

            If _sqlMaxLength IsNot Nothing Then Return _sqlMaxLength

            _sqlMaxLength = New Dictionary(Of String, Integer)

            With _sqlMaxLength
                .Add(PRIMARYKEY_ID, 31)

                .Add(NameOf(ArtikelBase.Bezeichnung1), 50)
                .Add(NameOf(ArtikelBase.Bezeichnung2), 50)
                .Add(NameOf(ArtikelBase.Matchcode), 50)
                .Add(NameOf(ArtikelBase.Hersteller), 20)
                .Add(NameOf(ArtikelBase.HerstellerArtikelnummer), 20)

                .Add(NameOf(ArtikelBase.SachkontoVK), 20)
                .Add(NameOf(ArtikelBase.SachkontoEK), 20)
                .Add(NameOf(ArtikelBase.SachkontoWB), 20)
                .Add(NameOf(ArtikelBase.SachkontoWZ), 20)

                .Add(NameOf(ArtikelBase.MengeneinheitBasis), 5)
                .Add(NameOf(ArtikelBase.MengeneinheitVerkauf), 5)
                .Add(NameOf(ArtikelBase.MengeneinheitLager), 5)

                .Add(NameOf(ArtikelBase.Kostenstelle), 20)
                .Add(NameOf(ArtikelBase.Kostentraeger), 20)

                .Add(NameOf(ArtikelBase.Rabattgruppe), 10)
                .Add(NameOf(ArtikelBase.Variante), 10)
                .Add(NameOf(ArtikelBase.EAN), 15)
                .Add(NameOf(ArtikelBase.Hauptlieferant), 20)
                .Add(NameOf(ArtikelBase.LetzterLieferant), 20)
            End With
            Return _sqlMaxLength
        End Function

        ''' <summary>
        ''' Keys are entity property names and values are KHKArtikel column names. For example,
        ''' HerstellerArtikelnummer is read from HArtikelnummer.
        ''' </summary>
        Protected Overridable Function GetKHKArtikelFieldNames() As IReadOnlyDictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {PRIMARYKEY_ID, PRIMARYKEY_ID},
                {"MandantId", PRIMARYKEY_MANDANT},
                {"MengeneinheitBasis", "Basismengeneinheit"},
                {"NKS_BME", "DezimalstellenBasis"},
                {"IsVerkaufsartikel", "IstVerkaufsartikel"},
                {"MengeneinheitVerkauf", "Verkaufsmengeneinheit"},
                {"UmrechnungVKME_BME", "UmrechnungsfaktorVK"},
                {"NKS_VKME", "DezimalstellenVK"},
                {"IsLagerfuehrunng", "Lagerfuehrung"},
                {"MengeneinheitLager", "Lagermengeneinheit"},
                {"UmrechnungLME_BME", "UmrechnungsFaktorLME"},
                {"NKS_LME", "DezimalstellenLager"},
                {"Seriennummernpflicht", "Nachweispflicht"},
                {"IsEinkaufsartikel", "IstBestellartikel"},
                {"HauptlagerPlatzID", "PlatzID"},
                {"HerstellerArtikelnummer", "HArtikelnummer"},
                {"IsAktiv", "Aktiv"},
                {"IsFavorit", "IstFavorit"},
                {"IsVorlage", "IstVorlage"},
                {"IsProvisionierbar", "IstProvisionierbar"},
                {"IsRabattfaehig", "IstRabattfaehig"},
                {"IsSkontierfaehig", "IstSkontierfaehig"},
                {"IsFertigungsartikel", "IstFertigungsartikel"}
            }
        End Function

        ''' <summary>
        ''' Every key here is read from KHKArtikelVarianten, including keys that map to their own
        ''' name such as ABCKlasse.
        ''' </summary>
        Protected Overridable Function GetKHKArtikelVariantenFieldNames() As IReadOnlyDictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {"AuspraegungId", PRIMARYKEY_ID2},
                {"ABCKlasse", "ABCKlasse"},
                {"Hauptlieferant", "Hauptlieferant"},
                {"LetzterLieferant", "LetzterLieferant"},
                {"WiederbeschaffungszeitTage", "Wiederbeschaffungszeit"},
                {"Meldebestand", "Meldebestand"},
                {"LetzterEK", "LetzterEK"},
                {"MittlererEK", "MittlererEK"},
                {"KalkulatorischerEK", "KalkulatorischerEK"},
                {"EAN", "EANNummer"}
            }
        End Function

        ''' <summary>
        ''' Only MandantId differs from its column name. All other group properties are used
        ''' unchanged.
        ''' </summary>
        Protected Overridable Function GetKHKArtikelGruppenFieldNames() As IReadOnlyDictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {"MandantId", PRIMARYKEY_MANDANT}
            }
        End Function


        ''' <summary>
        ''' Returns Nothing when no limit is registered. For example, Matchcode gives 50 and
        ''' Bezeichnung gives Nothing.
        ''' </summary>
        Friend Function GetMaxPropertyLength(propertyName As String) As Integer?

            If _sqlMaxLength.ContainsKey(propertyName) Then

                Return _sqlMaxLength(propertyName)

            Else

                Return Nothing

            End If

        End Function
        Private Function GetSqlMaxLength(propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength
            Return GetMaxPropertyLength(propertyName)
        End Function

        ''' <summary>
        ''' Example: EAN gives KHKArtikelVarianten.EANNummer, and Matchcode, which is in no map,
        ''' gives KHKArtikel.Matchcode.
        ''' </summary>
        Protected Friend Function GetSqlTableAndFieldNameArtikel(propertyName As String) As String
            Return $"{GetTableArtikel(propertyName)}.{GetSqlFieldNameArtikel(propertyName)}"
        End Function

        ''' <summary>
        ''' The article map is checked before the variant map. The table is chosen separately by
        ''' GetTableArtikel, which looks only at the variant map.
        ''' </summary>
        Protected Friend Function GetSqlFieldNameArtikel(propertyName As String) As String

            If _sqlFieldNamesA.ContainsKey(propertyName) Then

                Return _sqlFieldNamesA(propertyName)

            ElseIf _sqlFieldNamesAV.ContainsKey(propertyName) Then

                Return _sqlFieldNamesAV(propertyName)

            Else

                Return propertyName

            End If

        End Function

        Private Function GetSqlFieldName(propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName
            Return GetSqlFieldNameArtikel(propertyName)
        End Function

        Protected Function GetTableArtikel(propertyName As String) As String

            If _sqlFieldNamesAV.ContainsKey(propertyName) Then

                Return TABLENAME_AV

            Else

                Return TABLENAME_A

            End If

        End Function

        ''' <summary>
        ''' Shared, but it reads the map set by the constructor, so it needs an existing repository
        ''' instance.
        ''' </summary>
        Protected Friend Shared Function GetSqlFieldNameArtikelGr(propertyName As String) As String

            If _sqlFieldNamesAGR.ContainsKey(propertyName) Then

                Return _sqlFieldNamesAGR(propertyName)

            Else

                Return propertyName

            End If

        End Function

#End Region

#Region "friend methods"

        ''' <summary>
        ''' Builds the query for one article's fields and runs it through the delegate, that is,
        ''' through the data access of the most recently constructed repository.
        ''' </summary>
        Friend Shared Function GetTextFormatiertData(artikelnummer As String, mandantId As Int16, properties As IEnumerable(Of PropertyValue)) As IEnumerable(Of PropertyValue)
            Dim retVal As IEnumerable(Of PropertyValue)
            Dim selectQry As String = GetTextFormatiertSelectQry(mandantId, artikelnummer, properties)


            retVal = _getTextFormatiertValues(selectQry, properties)

            Return retVal

        End Function

        ''' <summary>
        ''' Hook for turning a property value into its SQL value. By default it returns the raw
        ''' reflected value, and ISqlMatchingHelper reaches it through the explicit implementation
        ''' below.
        ''' </summary>
        Protected Overridable Function GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object
            Return prop.GetValue(entity)
        End Function

        Private Function ISqlMatchingHelper_GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue
            Return GetSqlValue(entity, prop)
        End Function

#End Region

    End Class

End Namespace
