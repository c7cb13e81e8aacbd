' Describes an item master record with units, sales, stock, purchasing, accounting codes and user
' fields. Implementations are also IDisposable and carry an error collection, so callers dispose
' an item after use.
Imports TORVITEC.Shared.Data

Namespace Telrirel.Entities
Public Interface IArtikel
    Inherits IEntityWithErrorCollection, IDisposable


    ''' <summary>
    ''' Client, item number and variant id are read-only, so an item's key cannot change through
    ''' this interface.
    ''' </summary>
    ReadOnly Property MandantId() As Short
    ReadOnly Property Artikelnummer() As String
    ReadOnly Property AuspraegungId() As Integer

    ''' <summary>
    ''' The group is held here as an IArtikelgruppe object, whereas positions expose group keys only
    ''' as strings.
    ''' </summary>
    Property Artikelgruppe() As IArtikelgruppe
    Property Matchcode() As String
    Property Bezeichnung1() As String
    Property Bezeichnung2() As String
    ''' <summary>
    ''' Both text objects are read-only references; the text is reached through the returned
    ''' ITextFormatiert, not by assigning a new one.
    ''' </summary>
    ReadOnly Property Dimensionstext As ITextFormatiert
    ReadOnly Property Langtext As ITextFormatiert
    Property Memo() As String
    Property ABCKlasse() As Char

    'Ausprägung und Varianten
    Property Variante() As String

    '******************************************************************
    '' Grunddaten
    Property MengeneinheitBasis() As String
    Property NKS_BME() As ArtikelNKS

    Property IsVerkaufsartikel() As Boolean
    ''' <summary>
    ''' The sales unit and the stock unit each pair a unit with a conversion factor against the base
    ''' unit and their own ArtikelNKS decimal setting.
    ''' </summary>
    Property PreiseinheitVK() As ArtikelPreiseinheit
    Property Rabattgruppe() As String
    Property MengeneinheitVerkauf() As String
    Property UmrechnungVKME_BME() As Decimal
    Property NKS_VKME() As ArtikelNKS


    Property IsLagerfuehrunng() As Boolean
    Property MengeneinheitLager() As String
    Property UmrechnungLME_BME() As Decimal
    Property NKS_LME() As ArtikelNKS


    ''' <summary>
    ''' Both duties use ArtikelNachweispflicht; an unset value is 0, which is Keine.
    ''' </summary>
    Property Seriennummernpflicht As ArtikelNachweispflicht
    Property Chargenpflicht As ArtikelNachweispflicht

    Property IsEinkaufsartikel() As Boolean
    Property Hauptlieferant() As String
    ReadOnly Property LetzterLieferant() As String
    Property WiederbeschaffungszeitTage() As Short
    Property Meldebestand() As Decimal
    Property LetzterEK() As Decimal
    Property MittlererEK() As Decimal
    Property KalkulatorischerEK() As Decimal
    Property HauptlagerPlatzID() As Integer

    Property Hersteller() As String
    Property HerstellerArtikelnummer() As String
    Property EAN() As String

    Property IsAktiv() As Boolean
    Property IsFavorit() As Boolean
    Property IsVorlage() As Boolean
    Property IsProvisionierbar() As Boolean
    Property IsRabattfaehig() As Boolean
    Property IsSkontierfaehig() As Boolean
    Property IsFertigungsartikel() As Boolean


    Property Steuerklasse() As Short
    Property Erloescode() As Short
    Property Kostenstelle() As String
    Property Kostentraeger() As String


    Property SachkontoVK() As String
    Property SachkontoWZ() As String
    Property SachkontoWB() As String
    Property SachkontoEK() As String

    Property Wareneingangscode() As Short
    Property Warenbestandcode() As Short
    Property Wareneinsatzcode() As Short


    ''' <summary>
    ''' The collection reference cannot be replaced; callers work with the values inside it.
    ''' </summary>
    ReadOnly Property UserFields As IUserFieldCollection
End Interface
End Namespace
