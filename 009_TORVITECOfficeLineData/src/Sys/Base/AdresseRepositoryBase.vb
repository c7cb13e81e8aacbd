Imports System.Reflection
Imports System.Text
Imports AdresseFilter = TORVITEC.OfficeLine.Data.Sys.IAdresseService.AdresseFilter
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions.StringExtensions

Namespace Sys.Base
  ''' <summary>
  ''' Version-independent SQL for KHKAdressen. It builds SELECT and WHERE and maps property names to
  ''' column names and maximum lengths, while derived classes run the queries and supply the
  ''' userfields.
  ''' </summary>
  Public MustInherit Class AdresseRepositoryBase
    Implements ISqlMatchingHelper

    Public Const TABLENAME = "KHKAdressen"
    Protected Const TIMESTAMP = "Timestamp"
    Protected Friend Const PRIMARYKEY_ID = "Adresse"
    Protected Friend Const PRIMARYKEY_MANDANT = "Mandant"

#Region "Virtual Methods"

    ''' <summary>
    ''' Liefert die Userfield-Definitionen entsprechend des KHKVersion des aktiven Mandanten
    ''' zurück
    ''' </summary>
    ''' <returns>Ein Dictionary in dem die 'Sql-Primary-Keys' der Userfields
    ''' auf die entsprechende <see cref="IUserFieldDefinition"/> abgebildet werden.</returns>
    Protected Friend MustOverride Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition)

    ''' <summary>
    ''' Erstellt ein, den Versionsspezifischen Userfields entsprechendes <see cref="UserFieldCollectionBase"/> welches die
    ''' Userfield-Werte (z.B. ausgelesen aus der DB) enthält
    ''' </summary>
    ''' <returns>Ein nicht-initialisiertes <see cref="UserFieldCollectionBase"/> ohne Werte</returns>
    Protected Friend MustOverride Function GetNewUserFieldCollection() As UserFieldCollectionBase

    ''' <summary>
    ''' Liefert den aktuellen Timestamp zurück
    ''' </summary>
    ''' <param name="adresse">Die abzufragende Adresse</param>
    ''' <returns>Der aktuelle Timestamp in Sql oder 0 falls die Adresse gelöscht wurde</returns>
    Protected Friend MustOverride Function GetCurrentTimestamp(adresse As AdresseBase) As Long

    ''' <summary>
    ''' Liefert eine Implementierung der Adresse zurück
    ''' </summary>
    Protected MustOverride Function GetDummyAdresse() As AdresseBase

    ''' <summary>
    ''' Liefert die aktuelle MandantID zurück
    ''' </summary>
    ''' <returns>Eine MandantID</returns>
    Protected Friend MustOverride Function GetCurrentMandantID() As Short

    ''' <summary>
    ''' Liefert eine Liste aller Adressen des aktuellen Mandanten
    ''' zurück (Erstellt eine neue Instanz der Adressen welche mit 'Clean' = True markiert sind)
    ''' </summary>
    ''' <param name="selectQry">Vollständiges-Sql-Query mit einem SELECT auf die Tabelle KHKAdressen zzgl. Filter-Bedingung</param>
    ''' <returns>Ein <see cref="AdresseBase"/> mit allen Adressen des aktuellen Mandanten</returns>
    Protected MustOverride Function GetAdresseList(selectQry As String) As IEnumerable(Of AdresseBase)

    ''' <summary>
    ''' Speichert die Adresse inkl. aller Subentitäten (Operationen mit Bezug auf <see cref="AdresseBase"/>
    ''' </summary>
    ''' <param name="adresse">Die zu speichernde Adresse</param>
    ''' <returns>True; wenn erfolgreich gespeichert</returns>
    Protected Friend MustOverride Function Save(adresse As AdresseBase) As Boolean

    ''' <summary>
    ''' Liefert True wenn die Adresse gelöscht werden kann
    ''' </summary>
    ''' <param name="adresse">Adresse die geprüft werden soll</param>
    ''' <param name="outMsg">Antwort falls Adresse nicht gelöscht werden kann</param>
    ''' <returns>True, wenn die Adresse gelöscht werden kann</returns>
    Protected Friend MustOverride Function IsDeleteAllowed(adresse As AdresseBase, ByRef outMsg As String) As Boolean

    ''' <summary>
    ''' Löscht die Adresse aus der Datenbank
    ''' </summary>
    ''' <param name="adresse">Zu löschende Adresse</param>
    ''' <returns>True; wenn erfolgreich gelöscht</returns>
    Protected Friend MustOverride Function Delete(adresse As AdresseBase) As Boolean

#End Region

    ''' <summary>
    ''' Erstellt eine neue Repositorybase
    ''' </summary>
    Protected Sub New()
      ' Both calls run before any derived constructor body, so overrides of these methods must not
      ' rely on fields a derived class sets there. _sqlFieldNames is Shared: each construction
      ' replaces it for all instances and for the Shared GetSqlFieldName, which needs at least one
      ' repository to have been built.
      _sqlFieldNames = GetKHKAdressenFieldNames()
      _sqlMaxLength = GetKHKAdressenMaxLength()
    End Sub

    ''' <summary>
    ''' Erstellt eine verwertbare Exception um zu erklären warum die Adresse nicht gespeichert werden konnte
    ''' </summary>
    ''' <param name="adresse">Adresse, die gespeichert werden sollte</param>
    ''' <returns>Eine Exception mit verwertbarem Inhalt</returns>
    ''' <remarks>Wenn in vorhinein der Timestamp mit 'GetCurrentTimestamp' abgerufen 
    ''' und gecheckt wird ist diese Methode schneller</remarks>
    Protected Function GetExceptionForInvalidTimestamp(adresse As AdresseBase) As Exception
      Dim newTimestamp = GetCurrentTimestamp(adresse)
      ' Order matters. Equal timestamps mean the row is unchanged, so the failure was not a
      ' conflict. Only after that does 0 mean the row is gone. For example, an entity with
      ' Timestamp 0 whose row is missing hits this first branch, not the deleted one.
      If newTimestamp = adresse.Timestamp Then
        Return New Exception(My.Resources.DummyErrorTimestamp)
      ElseIf newTimestamp = 0 Then
        Return New Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
      Else
        Return New Exception(My.Resources.ItemErrorSaveAlreadyModified)
      End If
    End Function

    ''' <summary>
    ''' Liefert alle Adressen zurück, die dem Filterobjekt entsprechen
    ''' </summary>
    ''' <param name="filter">Das Filterobjekt</param>
    ''' <returns>Die gefilterten Adressen</returns>
    Protected Friend Function GetAdresseList(filter As AdresseFilter) As IEnumerable(Of AdresseBase)
      Dim sbQry = New StringBuilder
      ' GetSelectQry ends with the FROM line. The WHERE body always contains at least the Mandant
      ' condition.
      sbQry.Append(GetSelectQry)
      sbQry.AppendLine("WHERE")
      sbQry.AppendLine(GetWhereClause(filter))

      Dim adressList = GetAdresseList(sbQry.ToString)
      sbQry = Nothing
      For Each adresse In adressList
        ' Loaded entities are marked clean with their own timestamp, so Save reports them as
        ' ignored until a property changes.
        adresse.ResetDirty(adresse.Timestamp)
      Next
      Return adressList
    End Function

#Region "Sql Construction"

    ''' <summary>
    ''' Liefert alle in der Datenbank enthaltenen Sql-Felder 
    ''' in einem vollständiges SELECT-Statement 
    ''' für die Tabelle <see cref="TABLENAME"/>
    ''' zurück
    ''' </summary>
    ''' <returns>Ein Sql-SELECT inkl. tableName</returns>
    ''' <remarks>Standard-Implementierung für <see cref="GetAdresseList(AdresseFilter)"/></remarks>
    Private Function GetSelectQry() As String
      Dim props = GetDummyAdresse.GetAllSqlFieldValues
      Dim sb = New StringBuilder
      sb.AppendLine("SELECT")
      For Each prop In props
        ' Every field gets a trailing comma. Timestamp is appended last without one and closes the
        ' list.
        sb.AppendLine("   " & prop.SqlFieldName & ", ")
      Next
      ' Timestamp is converted to bigint so it is read as the Long value that ResetDirty and
      ' GetExceptionForInvalidTimestamp work with.
      sb.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
      sb.AppendLine($"FROM KHKAdressen")
      Return sb.ToString
    End Function

    ''' <summary>
    ''' Liefert ein 'vollständiges' WHERE für das zu übergebende Filterobjekt zurück
    ''' </summary>
    ''' <param name="f">Das Filterobjekt</param>
    ''' <returns>Die vollständige WHERE-Clause ohne enthaltenem WHERE</returns>
    ''' <remarks>Der WhereClause enthält immer die MandantID</remarks>
    Private Function GetWhereClause(f As AdresseFilter) As String
      Dim sb = New StringBuilder

      ' Each block is added only when its list has entries. An empty list means no restriction,
      ' not "match nothing".
      If f.IdList.Count > 0 Then
        sb.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName(NameOf(Adresse.AdresseId)), f.IdList.ToSqlString, f.IsExcludedIdList, True))
      End If
      If f.MatchcodeLikeList.Count > 0 Then
        sb.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(Adresse.Matchcode)), f.MatchcodeLikeList, f.IsExcludedMatchcodeLikeList, True))
      End If
      If f.KtoIdList.Count > 0 Then
        ' The Kto block is written by hand and ends with AND, as every fragment before the Mandant
        ' line must. An address is matched only if a KHKKontokorrent row of the current Mandant
        ' references it.
        sb.AppendLine($"  {GetSqlFieldName(NameOf(Adresse.AdresseId))} IN (")
        sb.AppendLine("       SELECT Adresse FROM KHKKontokorrent ")
        sb.AppendLine($"       WHERE Mandant = {GetCurrentMandantID} AND ")
        sb.AppendLine($"          Kto IN ({f.KtoIdList.ToSqlString}) ")
        sb.AppendLine("  ) AND ")
      End If
      If f.NameLikeList.Count > 0 Then
        ' ISNULL keeps a missing Name2 from turning the whole concatenation NULL. For example,
        ' Name1 'Abc' with Name2 NULL becomes 'Abc ' and can still match 'Abc%'.
        Dim fieldname = $"ISNULL({GetSqlFieldName(NameOf(AdresseBase.Name1))}, '') + ' ' + ISNULL({GetSqlFieldName(NameOf(AdresseBase.Name2))}, '')"
        sb.AppendLine(WhereClauseHelper.GetLikeClause(fieldname, f.NameLikeList, f.IsExcludedNameLikeList, True))
      End If
      If f.LieferStrasseLikeList.Count > 0 Then
        sb.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(AdresseBase.LieferStrasse)), f.LieferStrasseLikeList, f.IsExcludedLieferStrasseLikeList, True))
      End If
      If f.LieferPlzLikeList.Count > 0 Then
        sb.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(AdresseBase.LieferPLZ)), f.LieferPlzLikeList, f.IsExcludedLieferPlzLikeList, True))
      End If
      If f.LieferOrtLikeList.Count > 0 Then
        sb.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(AdresseBase.LieferOrt)), f.LieferOrtLikeList, f.IsExcludedLieferOrtLikeList, True))
      End If
      If f.IsAktiv.HasValue Then
        ' NameOf(f.IsAktiv) gives 'IsAktiv', which GetSqlFieldName maps to the column Aktiv, so
        ' the filter property must keep the entity's property name.
        sb.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(f.IsAktiv)), f.IsAktiv.Value))
      End If
      If f.UserfieldValueList.Count > 0 Then
        sb.AppendLine(WhereClauseHelper.GetUserFieldClause(GetUserFieldDefinition, f.UserfieldValueList))
      End If
      ' This is always appended last and without a condition, so results never cross Mandant
      ' boundaries and the WHERE after the keyword is never empty.
      sb.AppendLine("   Mandant = " & CInt(GetCurrentMandantID))
      Return sb.ToString
    End Function

    ''' <summary>
    ''' Liefert die Sql-Max-Länge für eine Property zurück
    ''' </summary>
    ''' <param name="propertyName">Name der Property</param>
    ''' <returns>Die max. Länge oder Nothing, wenn keine bekannt ist</returns>
    Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer?
      ' Keys are property names, not column names. A property that is not listed gives Nothing,
      ' meaning no known limit.
      If _sqlMaxLength.ContainsKey(propertyName) Then
        Return _sqlMaxLength(propertyName)
      Else
        Return Nothing
      End If
    End Function

#Region "Abwichende Sql-Bezeichnungen"

    ''' <summary>
    ''' Liefert ein Dictionary in dem die Sql-Max-Längen für ALLE
    ''' Sql-Felder von KHKAdressen enthalten sind
    ''' </summary>
    ''' <returns>Ein Dictionary mit einer Sql-PropertyName und der max-length</returns>
    Protected Overridable Function GetKHKAdressenMaxLength() As IReadOnlyDictionary(Of String, Integer)
      ' NameOf yields only the last identifier, so AdresseBase.Name1 gives 'Name1' and all
      ' properties share one flat key space. A duplicate key makes the initializer throw
      ' ArgumentException while the repository is being constructed.
      Dim d = New Dictionary(Of String, Integer) From {
        {NameOf(Adresse.Matchcode), 50},
        {NameOf(Adresse.Anrede), 50},
        {NameOf(AdresseBase.Name1), 50},
        {NameOf(AdresseBase.Name2), 50},
        {NameOf(AdresseBase.LieferZusatz), 64},
        {NameOf(AdresseBase.LieferStrasse), 64},
        {NameOf(AdresseBase.LieferLand), 3},
        {NameOf(AdresseBase.LieferPLZ), 24},
        {NameOf(AdresseBase.LieferOrt), 40},
        {NameOf(AdresseBase.PostZusatz), 64},
        {NameOf(AdresseBase.PostStrasse), 64},
        {NameOf(AdresseBase.PostLand), 3},
        {NameOf(AdresseBase.PostPLZ), 24},
        {NameOf(AdresseBase.PostOrt), 40},
        {NameOf(Adresse.Ansprache), 50},
        {NameOf(Adresse.Telefon), 32},
        {NameOf(Adresse.Telefax), 32},
        {NameOf(Adresse.Mobilfunk), 32},
        {NameOf(Adresse.EMail), 255},
        {NameOf(Adresse.Homepage), 130},
        {NameOf(Adresse.Sprache), 3},
        {NameOf(Adresse.GruppeId), 10},
        {NameOf(Adresse.Auswertungskennzeichen), 10},
        {NameOf(Adresse.Referenz), 20},
        {NameOf(Adresse.Abladestelle), 5},
        {NameOf(Adresse.Werkschluessel), 3}
      }
      Return d
    End Function

    ''' <summary>
    ''' Liefert ein Dictionary das die 'Klassen-Feldnamen' auf die abweichenden 'Sql-Feldnamen' abbildet
    ''' </summary>
    ''' <returns>Eine Key-Value-List mit abweichenden Klassen-/Sql-Feldnamen</returns>
    Protected Overridable Function GetKHKAdressenFieldNames() As IReadOnlyDictionary(Of String, String)
      ' Only names that differ are listed. Any other property name is used unchanged as the column
      ' name: GruppeId becomes Gruppe, but Matchcode stays Matchcode.
      Dim d = New Dictionary(Of String, String) From {
        {NameOf(Adresse.AdresseId), PRIMARYKEY_ID},
        {NameOf(Adresse.MandantId), PRIMARYKEY_MANDANT},
        {NameOf(Adresse.GruppeId), "Gruppe"},
        {NameOf(Adresse.IsA1Besteuerung), "A1Besteuerung"},
        {NameOf(Adresse.IsAktiv), "Aktiv"}
      }
      Return d
    End Function

#End Region

    ''' <summary>
    ''' Dictionary welches die Sql-Max-Längen für ALLE
    ''' Sql-Felder von KHKAdressen enthält
    ''' </summary>
    Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

    ''' <summary>
    ''' Dictionary welches die abweichenden Property-Namen der Klasse
    ''' auf die Sql-Feldnamen abbildet
    ''' </summary>
    Private Shared _sqlFieldNames As IReadOnlyDictionary(Of String, String)

#End Region

#Region "ISqlMatchingHelper"

    ''' <summary>
    ''' These are private interface implementations, reachable only through ISqlMatchingHelper. They
    ''' forward to the overridable or shared members.
    ''' </summary>
    Private Function GetSqlMaxLength(propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength
      Return GetMaxPropertyLength(propertyName)
    End Function

    Private Function ISqlMatchingHelper_GetSqlFieldName(propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName
      Return GetSqlFieldName(propertyName)
    End Function

    ''' <summary>
    ''' Liefert den versionsunabhängigen Datenbankfeldnamen für eine Property
    ''' des Datentyps
    ''' </summary>
    ''' <param name="propertyName">Name der Property zu der der Datenbankfeldname ermittelt werden soll</param>
    ''' <returns>Der Datenbankfeldname der Property</returns>
    ''' <remarks>Enthält abweichende Feldbezeichnung auf Datenbankebene</remarks>
    Protected Friend Shared Function GetSqlFieldName(propertyName As String) As String
      If _sqlFieldNames.ContainsKey(propertyName) Then
        Return _sqlFieldNames(propertyName)
      Else
        Return propertyName
      End If
    End Function

    ''' <summary>
    ''' Liefert den Wert der Property so wie er in der Datenbank geschrieben/gefiltert werden soll
    ''' </summary>
    ''' <param name="entity">Objekt zu welchem die Property gehört</param>
    ''' <param name="prop">Property für die der Wert ermittelt werden soll</param>
    ''' <returns>Der SqlValue der Property</returns>
    ''' <remarks>Enthält abweichende Values auf Datenbankebene</remarks>
    Protected Overridable Function GetSqlValue(entity As Object, prop As PropertyInfo) As Object
      ' The default passes the property value through unchanged. This is the override point for
      ' columns whose stored value differs from the property.
      Dim propName = prop.Name
      Return prop.GetValue(entity)
    End Function

    Private Function ISqlMatchingHelper_GetSqlValue(entity As Object, prop As PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue
      Return GetSqlValue(entity, prop)
    End Function

#End Region

  End Class

End Namespace
