' Builds SELECT and WHERE text for KHKKontokorrent rows, a table holding both KtoArt kinds (stored
' as 'D' for Kunde and 'K' otherwise). It also supplies the property-to-column, max-length and
' value-conversion rules used by entities and by the ISqlMatchingHelper interface. A caller passes
' a KontokorrentFilter to GetKtoList. The column list is the union of both dummy entities' fields,
' and the WHERE text is assembled from the non-empty filter parts and always ends with the current
' Mandant. The derived class then runs the query, and this base resets each loaded entity's dirty
' state. All database access, account-number caching and usage checks are left to overriding
' members.
Imports TORVITEC.OfficeLine.Data.Sys.Base
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
    Public MustInherit Class KontokorrentRepositoryBase
        Implements TORVITEC.Shared.Data.ISqlMatchingHelper

#Region "Declarations"
        Public Const TABLENAME As String = "KHKKontokorrent"
        Protected Friend Const PRIMARYKEY_ID As String = "Kto"
        Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"
        Protected Const TIMESTAMP As String = "Timestamp"

        ''' <summary>
        ''' Quick-Dictionary for all the PropertyNames that do not match their Sql Field Names
        ''' </summary>
        ''' <remarks>Usually this would be a const, but then the GetMethod would not be overridable</remarks>
        Private _sqlFieldNames As IReadOnlyDictionary(Of String, String) = GetKHKKontokorrentFieldNames()

        ''' <summary>
        ''' Quick-Dictionary for all the max-length properties
        ''' </summary>
        ''' <remarks>Usually this would be a const, but then the GetMethod would not be overridable</remarks>
        Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer) = GetKHKKontokorrentMaxLength()
#End Region

#Region "Abstract Declarations"
        Protected Friend MustOverride ReadOnly Property ValidZahlungskonditionen As IEnumerable(Of IZahlungskondition)
        Protected Friend MustOverride ReadOnly Property ValidInkassoarten As IEnumerable(Of IInkassoart)
        Protected Friend MustOverride Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, TORVITEC.Shared.Data.IUserFieldDefinition)
        Protected Friend MustOverride Function GetNewUserFieldCollection() As TORVITEC.Shared.Data.UserFieldCollectionBase
        Protected Friend MustOverride Function GetMask(ktoArt As KtoArt) As IMask
        Protected Friend MustOverride Function GetCurrentTimestamp(kto As KontokorrentSharedBase) As Long

        Public MustOverride Function GetNextDebitorNummer(initial As String) As String
        Public MustOverride Function GetNextKreditorNummer(initial As String) As String

        Protected Friend MustOverride Sub ReleaseKtoNummerFromCache(ktoArt As KtoArt, ktoNummer As String)

        Protected Friend MustOverride Function ExistsKto(ktoNummer As String) As Boolean
        Protected Friend MustOverride Function IsKtoInVKBelege(kto As KontokorrentDebitorBase) As Boolean
        Protected Friend MustOverride Function IsKtoInWdhVertraegen(kto As KontokorrentDebitorBase) As Boolean
        Protected Friend MustOverride Function IsKtoInEKBelege(kto As KontokorrentKreditorBase) As Boolean
        Protected Friend MustOverride Function IsKtoHauptlieferant(kto As KontokorrentKreditorBase) As Boolean
        Protected Friend MustOverride Function IsKtoInDispoStapel(kto As KontokorrentKreditorBase) As Boolean
        Protected Friend MustOverride Function IsKtoAbwRE(kto As KontokorrentSharedBase) As Boolean

        Public MustOverride Function IsKtoBebucht(kto As KontokorrentSharedBase) As Boolean

        Protected MustOverride Function GetDummyDebitor() As KontokorrentDebitorBase
        Protected MustOverride Function GetDummyKreditor() As KontokorrentKreditorBase

        Protected Friend MustOverride Function GetCurrentMandantID() As Short

        Protected MustOverride Function GetKtoList(selectQry As String) As IEnumerable(Of KontokorrentSharedBase)
        Protected Friend MustOverride Function Save(kto As KontokorrentSharedBase) As Boolean
        Protected Friend MustOverride Function Delete(kto As KontokorrentSharedBase) As Boolean

        Protected Friend MustOverride Function GetIgnoredFields(baseIgnoredFields As List(Of String)) As List(Of String)
#End Region

        ''' <summary>
        ''' Uses the same three-way check as InkassoartRepositoryBase. An equal stored timestamp
        ''' means the timestamp was not the cause, 0 means the row was deleted, and any other value
        ''' means it was modified elsewhere.
        ''' </summary>
        Protected Function GetExceptionForInvalidTimestamp(kto As KontokorrentSharedBase) As Exception
            Dim RepositoryTimestamp As Long = GetCurrentTimestamp(kto)
            If RepositoryTimestamp = kto.Timestamp Then
                Return New Exception(My.Resources.DummyErrorTimestamp)
            ElseIf RepositoryTimestamp = 0 Then
                Return New Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
            Else
                Return New Exception(My.Resources.ItemErrorSaveAlreadyModified)
            End If
        End Function

        ''' <summary>
        ''' Passing ktoArt as Nothing keeps both kinds of account; the filter decides the rest.
        ''' WHERE can be appended unconditionally because GetWhereClause always ends with the
        ''' Mandant condition.
        ''' </summary>
        Protected Friend Function GetKtoList(filter As IKontokorrentService.KontokorrentFilter, Optional ktoArt As KtoArt? = Nothing) As IEnumerable(Of KontokorrentSharedBase)
            Dim qry As New Text.StringBuilder()
            qry.Append(GetSelectQry())
            qry.AppendLine("WHERE")
            qry.AppendLine(GetWhereClause(filter, ktoArt))

            Dim result As IEnumerable(Of KontokorrentSharedBase) = GetKtoList(qry.ToString())

            qry = Nothing

            'set everything as redirty
            For Each k In result
                k.ResetDirty(k.Timestamp)
            Next

            Return result
        End Function

        Private Function GetSelectQry() As String
            ' Both dummies are needed because Debitor and Kreditor entities expose different
            ' properties stored in one table.
            Dim dummyDebitor As KontokorrentDebitorBase = GetDummyDebitor()
            Dim dummyKreditor As KontokorrentKreditorBase = GetDummyKreditor()
            Dim fieldNames As New List(Of String)

            For Each pv As TORVITEC.Shared.Data.PropertyValue In dummyDebitor.GetAllSqlFieldValues()
                fieldNames.Add(pv.SqlFieldName)
            Next
            For Each pv As TORVITEC.Shared.Data.PropertyValue In dummyKreditor.GetAllSqlFieldValues()
                ' Duplicates are dropped by column name, not by property name. Kreditor's
                ' Rechnungsersteller maps to Rechnungsempfaenger, the column Debitor's
                ' Rechnungsempfaenger also uses, so that column is selected once. Debitor columns
                ' come first and Kreditor-only columns follow.
                If Not fieldNames.Contains(pv.SqlFieldName) Then
                    fieldNames.Add(pv.SqlFieldName)
                End If
            Next

            Dim result As New Text.StringBuilder()
            result.AppendLine("SELECT")
            For Each fn As String In fieldNames
                result.AppendLine("   " + fn + ", ")
            Next
            ' This fixed last column is why every column line above can end with a comma.
            result.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
            result.AppendLine("FROM KHKKontokorrent")

            Return result.ToString()
        End Function

        Private Function GetWhereClause(f As IKontokorrentService.KontokorrentFilter, kontoArt As KtoArt?) As String
            Dim whereClause As New Text.StringBuilder()
            ' Kunde is encoded as 'D' and every other KtoArt as 'K', the same encoding GetSqlValue
            ' writes. For example, Kunde yields "   KtoArt = 'D' AND ".
            If kontoArt IsNot Nothing Then
                whereClause.AppendLine($"   {GetSqlFieldName(NameOf(IKontokorrentShared.KtoArt))} = '{If(kontoArt.Value = KtoArt.Kunde, "D", "K")}' AND ")
            End If

            ' Lines written directly at this level end with AND because the Mandant line always
            ' follows. The helper calls at this level pass True as the last argument, unlike the
            ' calls inside the address subquery.
            If f.KtoIdLikeList.Count > 0 Then
                whereClause.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(IKontokorrentShared.KtoId)), f.KtoIdLikeList, f.IsExcludedKtoIdLikeList, True))
            End If
            If f.MatchcodeLikeList.Count > 0 Then
                whereClause.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(IKontokorrentShared.Matchcode)), f.MatchcodeLikeList, f.IsExcludedMatchcodeLikeList, True))
            End If
            If f.AdresseIdList.Count > 0 Then
                ' The ids are turned into SQL list text with ToSqlString before the IN condition
                ' is built.
                whereClause.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName(NameOf(IKontokorrentShared.AdresseId)), f.AdresseIdList.ToSqlString(), f.IsExcludedAdresseIdList, True))
            End If


            ' Name and delivery-address filters run as a subquery on KHKAdressen for the same
            ' Mandant. Only accounts whose Adresse is among the matching addresses are kept.
            If f.NameLikeList.Count > 0 OrElse f.LieferStrasseLikeList.Count > 0 OrElse f.LieferOrtLikeList.Count > 0 OrElse f.LieferPlzLikeList.Count > 0 Then
                whereClause.AppendLine($"  {GetSqlFieldName(NameOf(IKontokorrentShared.AdresseId))} IN (")
                whereClause.AppendLine($"       SELECT {"Adresse"} FROM {"KHKAdressen"} ")
                whereClause.AppendLine($"       WHERE {PRIMARYKEY_MANDANT} = {GetCurrentMandantID()} AND ")
                whereClause.AppendLine("          ( ")

                If f.NameLikeList.Count > 0 Then
                    ' Name1 and Name2 are each wrapped in ISNULL before being joined with a space.
                    ' In SQL Server a NULL part would make the whole concatenation NULL and the
                    ' row would never match; with the wrap, 'ABC' and NULL become 'ABC '.
                    Dim LikeClause As String = WhereClauseHelper.GetLikeClause($"ISNULL({AdresseRepositoryBase.GetSqlFieldName(NameOf(IAdresse.Name1))}, '') + ' ' + ISNULL({AdresseRepositoryBase.GetSqlFieldName(NameOf(IAdresse.Name2))}, '')", f.NameLikeList, f.IsExcludedNameLikeList, False)
                    ' Inside the parentheses the helpers receive False, and this code adds AND
                    ' itself only when a later list is non-empty, so the last present part never
                    ' ends with AND. For example, with only names and PLZ the output is "(names)
                    ' AND" followed by "(plz)".
                    whereClause.AppendLine($"              ({LikeClause}) " + If(f.LieferStrasseLikeList.Count > 0 OrElse f.LieferOrtLikeList.Count > 0 OrElse f.LieferPlzLikeList.Count > 0, "AND", String.Empty))
                End If
                If f.LieferStrasseLikeList.Count > 0 Then
                    Dim LikeClause As String = WhereClauseHelper.GetLikeClause(AdresseRepositoryBase.GetSqlFieldName(NameOf(IAdresse.LieferStrasse)), f.LieferStrasseLikeList, f.IsExcludedLieferStrasseLikeList, False)
                    whereClause.AppendLine($"              ({LikeClause})" + If(f.LieferOrtLikeList.Count > 0 OrElse f.LieferPlzLikeList.Count > 0, "AND", String.Empty))
                End If
                If f.LieferOrtLikeList.Count > 0 Then
                    Dim LikeClause As String = WhereClauseHelper.GetLikeClause(AdresseRepositoryBase.GetSqlFieldName(NameOf(IAdresse.LieferOrt)), f.LieferOrtLikeList, f.IsExcludedLieferOrtLikeList, False)
                    whereClause.AppendLine($"              ({LikeClause})" + If(f.LieferPlzLikeList.Count > 0, "AND", String.Empty))
                End If
                If f.LieferPlzLikeList.Count > 0 Then
                    Dim LikeClause As String = WhereClauseHelper.GetLikeClause(AdresseRepositoryBase.GetSqlFieldName(NameOf(IAdresse.LieferPLZ)), f.LieferPlzLikeList, f.IsExcludedLieferPlzLikeList, False)
                    whereClause.AppendLine($"              ({LikeClause})")
                End If

                whereClause.AppendLine("          ) ")
                ' Closes the group and the IN subquery, and leaves AND open for the conditions
                ' that follow.
                whereClause.AppendLine("  ) AND ")
            End If


            If f.ZahlungskondIdLikeList.Count > 0 Then
                ' ZahlungskondId maps to the Zahlungskond column through the field-name table.
                whereClause.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(IZahlungskondition.ZahlungskondId)), f.ZahlungskondIdLikeList, f.IsExcludedZahlungskondIdLikeList, True))
            End If
            If f.KtoTyp.HasValue Then
                ' The enum is written as its numeric Short value; for example, a KtoTyp of 2
                ' becomes "KtoTyp = 2 AND".
                whereClause.AppendLine($"   {GetSqlFieldName(NameOf(IKontokorrentShared.KtoTyp))} = {CShort(f.KtoTyp.Value)} AND ")
            End If
            If f.LetzterUmsatzAb.HasValue Then
                ' The date text comes from ToSqlString, and rows with LetzterUmsatz on or after
                ' that date are kept.
                whereClause.AppendLine($"   {GetSqlFieldName(NameOf(IKontokorrentShared.LetzterUmsatz))} >= {f.LetzterUmsatzAb.Value.ToSqlString()} AND ")
            End If
            If f.IsAktiv.HasValue Then
                ' IsAktiv maps to the Aktiv column; the helper builds the condition from the
                ' column name and the requested Boolean.
                whereClause.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(KontokorrentSharedBase.IsAktiv)), f.IsAktiv.Value))
            End If
            If f.UserfieldValueList.Count > 0 Then
                ' User-field conditions need the definitions from GetUserFieldDefinition to match
                ' the filter values to their fields.
                whereClause.AppendLine(WhereClauseHelper.GetUserFieldClause(GetUserFieldDefinition(), f.UserfieldValueList))
            End If

            ' Always present as the final condition. It restricts rows to the current Mandant and
            ' closes the chain of ANDs, so the WHERE is valid even for a filter with no entries.
            whereClause.AppendLine($"   Mandant = {GetCurrentMandantID()}")

            Return whereClause.ToString()
        End Function

        ''' <summary>
        ''' Both converters forward to the Shared methods of ZahlungskonditionRepositoryBase, so
        ''' accounts and payment conditions share one conversion between Zahlungsfrist text and day
        ''' counts.
        ''' </summary>
        Protected Function GetZahlungsfristToTage(sageZahlungsfrist As String) As Short
            Return ZahlungskonditionRepositoryBase.GetZahlungsfristToTage(sageZahlungsfrist)
        End Function

        Protected Function GetTageToZahlungsfrist(tage As Short?) As String
            Return ZahlungskonditionRepositoryBase.GetTageToZahlungsfrist(tage)
        End Function

        ''' <summary>
        ''' Properties without an entry have no limit, and GetMaxPropertyLength returns Nothing for
        ''' them. For example, ABCKlasse allows 1 character and Referenznummer allows 80.
        ''' </summary>
        Protected Overridable Function GetKHKKontokorrentMaxLength() As IReadOnlyDictionary(Of String, Integer)
            Return New Dictionary(Of String, Integer) From {
                {NameOf(IKontokorrentShared.KtoId), 20},
                {NameOf(IKontokorrentShared.Matchcode), 50},
                {NameOf(IKontokorrentShared.Wkz), 3},
                {NameOf(IKontokorrentShared.EULand), 2},
                {NameOf(IKontokorrentShared.EUUStID), 15},
                {NameOf(IKontokorrentShared.GruppeId), 10},
                {NameOf(IKontokorrentDebitor.VertreterId), 10},
                {NameOf(IKontokorrentDebitor.Zahlungsmoral), 10},
                {NameOf(IKontokorrentKreditor.Liefermoral), 10},
                {NameOf(IKontokorrentShared.Kostenstelle), 20},
                {NameOf(IKontokorrentShared.Kostentraeger), 20},
                {NameOf(IKontokorrentDebitor.Tour), 10},
                {NameOf(IKontokorrentDebitor.Rechnungsempfaenger), 20},
                {NameOf(IKontokorrentKreditor.Rechnungsersteller), 20},
                {NameOf(IKontokorrentDebitor.Rechnungskreis), 10},
                {NameOf(IKontokorrentShared.Formularvariante), 10},
                {NameOf(IKontokorrentShared.Auswertungskennzeichen), 10},
                {NameOf(IKontokorrentShared.Referenznummer), 80},
                {NameOf(IKontokorrentShared.Versandart), 10},
                {NameOf(IKontokorrentShared.Lieferbedingung), 10},
                {NameOf(IKontokorrentDebitor.RabattgruppeId), 10},
                {NameOf(IKontokorrentShared.ABCKlasse), 1},
                {NameOf(IKontokorrentShared.Steuernummer), 20},
                {NameOf(IZkd.ZahlungskondId), 10},
                {NameOf(IZkd.InkassoartId), 10}
                }
        End Function

        ''' <summary>
        ''' Unlisted properties such as KtoArt or Matchcode use their own name as the column.
        ''' Kreditor's Rechnungsersteller and Wareneingangscode are stored in columns named
        ''' Rechnungsempfaenger and Erloescode.
        ''' </summary>
        Protected Overridable Function GetKHKKontokorrentFieldNames() As IReadOnlyDictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {NameOf(IKontokorrentShared.KtoId), PRIMARYKEY_ID},
                {NameOf(IKontokorrentShared.MandantId), PRIMARYKEY_MANDANT},
                {NameOf(IKontokorrentShared.AdresseId), "Adresse"},
                {NameOf(IKontokorrentShared.Sammelkonto), "Sammelkto"},
                {NameOf(IKontokorrentShared.BebuchbarBis), "Bebuchbarkeit"},
                {NameOf(IKontokorrentShared.Besteuerungsart), "Besteuerung"},
                {NameOf(IKontokorrentShared.IsEUDreiecksgeschaeft), "EUDreiecksgeschaeft"},
                {NameOf(IKontokorrentShared.GruppeId), "Gruppe"},
                {NameOf(IKontokorrentDebitor.VertreterId), "Vertreter"},
                {NameOf(IKontokorrentKreditor.Liefermoral), "Liefermoral"},
                {NameOf(IKontokorrentKreditor.Rechnungsersteller), "Rechnungsempfaenger"},
                {NameOf(IKontokorrentKreditor.Wareneingangscode), "Erloescode"},
                {NameOf(IKontokorrentDebitor.IsLiefersperre), "IstGesperrt"},
                {NameOf(IKontokorrentDebitor.PreislisteId), "Preisliste"},
                {NameOf(IKontokorrentDebitor.RabattlisteId), "Rabattliste"},
                {NameOf(IKontokorrentDebitor.IsProvisionsfaehig), "Provisionsfaehig"},
                {NameOf(IKontokorrentShared.Versandart), "Versand"},
                {NameOf(IKontokorrentDebitor.RabattgruppeId), "Rabattgruppe"},
                {NameOf(IKontokorrentDebitor.IsTeillieferungErlaubt), "Teillieferungen"},
                {NameOf(IKontokorrentShared.Steuernummer), "KundenSteuerNr"},
                {NameOf(IKontokorrentShared.IsAktiv), "Aktiv"},
                {NameOf(IZkd.ZahlungskondId), "Zahlungskond"},
                {NameOf(IZkd.InkassoartId), "Inkassoart"}
            }
        End Function

        Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer?
            If _sqlMaxLength.ContainsKey(propertyName) Then
                Return _sqlMaxLength(propertyName)
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' The explicit interface members are Private and forward to the Protected Friend methods,
        ''' so the interface and derived code share one lookup.
        ''' </summary>
        Private Function GetSqlMaxLength(propertyName As String) As Integer? Implements TORVITEC.Shared.Data.ISqlMatchingHelper.GetSqlMaxLength
            Return GetMaxPropertyLength(propertyName)
        End Function

        Protected Friend Function GetSqlFieldName(propertyName As String) As String
            Return If(_sqlFieldNames.ContainsKey(propertyName), _sqlFieldNames(propertyName), propertyName)
        End Function
        Private Function ISqlMatchingHelper_GetSqlFieldName(propertyName As String) As String Implements TORVITEC.Shared.Data.ISqlMatchingHelper.GetSqlFieldName
            Return GetSqlFieldName(propertyName)
        End Function

        Protected Overridable Function GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object
            ' Converts entity values into what the columns expect; properties not listed here are
            ' read unchanged.
            Select Case prop.Name
                Case NameOf(KontokorrentSharedBase.KtoArt)
                    ' Writes 'D' for Kunde and 'K' otherwise, matching the KtoArt condition in
                    ' GetWhereClause.
                    Return If(DirectCast(entity, KontokorrentSharedBase).KtoArt = KtoArt.Kunde, "D", "K")
                Case NameOf(Zkd.Nettobedingung),
                     NameOf(Zkd.Skontobedingung1),
                     NameOf(Zkd.Skontobedingung2)
                    Dim ZahlungsfristTage As Short? = Nothing
                    ' For these property names the entity must be a Zkd or the cast fails. Inline
                    ' days are converted only when ZahlungskondId is blank. With a named condition
                    ' the value stays Nothing, and GetTageToZahlungsfrist(Nothing) is returned
                    ' instead.
                    With DirectCast(entity, Zkd)
                        If String.IsNullOrWhiteSpace(.ZahlungskondId) Then
                            ZahlungsfristTage = TORVITEC.Shared.Data.ConversionHelper.ToInt16(prop.GetValue(entity))
                        End If
                    End With
                    Return GetTageToZahlungsfrist(ZahlungsfristTage)
                Case NameOf(Zkd.Skontoprozent1),
                     NameOf(Zkd.Skontoprozent2),
                     NameOf(Zkd.InkassoartId)
                    With DirectCast(entity, Zkd)
                        ' Percentages and the InkassoartId are written only for accounts with a
                        ' blank ZahlungskondId; otherwise Nothing is returned for the column.
                        If String.IsNullOrWhiteSpace(.ZahlungskondId) Then
                            Return prop.GetValue(entity)
                        End If
                    End With
                    Return Nothing
                Case Else
                    Return prop.GetValue(entity)
            End Select
        End Function
        Private Function ISqlMatchingHelper_GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object Implements TORVITEC.Shared.Data.ISqlMatchingHelper.GetSqlValue
            Return GetSqlValue(entity, prop)
        End Function

    End Class
End Namespace
