' Defines the abstract article entity that keeps one article's columns in memory, reports which of
' them changed, and hands them to the repository as column/value pairs for saving. The repository
' passed to the constructor is kept as _sqlHelper. Through it, string setters learn their column's
' maximum length and shorten the value before storing it. The two formatted texts are loaded
' lazily, one TextFormatiert per text, and the user fields come as a collection from the
' repository. The entity's dirty state combines its own flag with that of these sub-entities,
' whose events are forwarded. Saving code reads GetChangedSqlFieldValues or GetAllSqlFieldValues
' and afterwards calls ResetDirty with the new timestamp.
Imports System.ComponentModel
Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Telrirel.Base

    ''' <summary>
    ''' Derived classes get the full IArtikel surface, the dirty tracking and the save-field
    ''' collection, and only need to supply a repository when they construct the base. The interface
    ''' members typed as IArtikelgruppe and IUserFieldCollection are implemented privately and map
    ''' onto the stronger-typed public properties.
    ''' </summary>
    Public MustInherit Class ArtikelBase
        Inherits EntityWithErrorCollectionBase
        Implements IArtikel

#Region " Private Member variables "

        ''' <summary>
        ''' The three key parts are assigned only in the constructor and exposed read-only, so the
        ''' key returned by GetPrimaryKeyValues cannot change during the entity's life.
        ''' </summary>
        Private _mandantId As Short
        Private _artikelnummer As String
        Private _auspraegungId As Int32
        Private _artikelgruppe As ArtikelgruppeBase
        Private _matchcode As String
        Private _bezeichnung1 As String
        Private _bezeichnung2 As String
        ''' <summary>
        ''' WithEvents together with the Handles clauses further down means that whenever one of
        ''' these fields is assigned, its IsDirtyChanged and PropertyChanged events are wired to
        ''' this entity. This happens both in the lazy getters and in the constructor. Both texts
        ''' stay Nothing until their property is first read.
        ''' </summary>
        Private WithEvents _dimensionstext As TextFormatiert
        Private WithEvents _langtext As TextFormatiert
        Private _memo As String
        Private _abcKlasse As Char
        Private _variante As String
        Private _mengeneinheitBasis As String
        Private _nksBME As ArtikelNKS
        Private _isVerkaufsartikel As Boolean
        Private _preiseinheitVK As ArtikelPreiseinheit
        Private _rabattgruppe As String
        Private _mengeneinheitVerkauf As String
        Private _umrechnunungVkmeBme As Decimal
        Private _nksVKME As ArtikelNKS
        Private _isLagerfuehrung As Boolean
        Private _mengeneinheitLager As String
        Private _umrechnungLmeBme As Decimal
        Private _nksLME As ArtikelNKS
        Private _seriennummernpflichtig As ArtikelNachweispflicht
        Private _changenpflicht As ArtikelNachweispflicht
        Private _isEinkaufsartikel As Boolean
        Private _hauptlieferant As String
        Private _letzterLieferant As String
        Private _wiederbeschaffungszeitTage As Short
        Private _meldebestand As Decimal
        Private _letzterEK As Decimal
        Private _mittlererEK As Decimal
        Private _kalkulatorischerEK As Decimal
        Private _hauptlagerplatz As Int32
        Private _hersteller As String
        Private _herstellerArtikelnummer As String
        Private _ean As String
        Private _isAktiv As Boolean
        Private _isFavorit As Boolean
        Private _isVorlage As Boolean
        Private _isProvisionierbar As Boolean
        Private _isRabattfaehig As Boolean
        Private _isSkontierfaehig As Boolean
        Private _isFertigungsartikel As Boolean
        Private _steuerklasse As Short
        Private _erloescode As Short
        Private _kostenstelle As String
        Private _kostentraeger As String
        Private _sachkontoVK As String
        Private _sachkontoWZ As String
        Private _sachkontoWB As String
        Private _sachkontoEK As String
        Private _wareneingangscode As Short
        Private _warenbestandscode As Short
        Private _wareneinsatzcode As Short
        ''' <summary>
        ''' This field comes from the repository in the constructor. GetIsDirtyAnySubEntities,
        ''' ResetDirtyFlagOfSubEntities and GetChangedSqlFieldValues use it without a null check, so
        ''' it has to be set before any of them can run.
        ''' </summary>
        Private WithEvents _userFields As UserFieldCollectionBase

        ''' <summary>
        ''' Holds the repository given to the constructor. It answers both column-name lookups and
        ''' maximum-length lookups by property name. Dispose casts it back to ArtikelRepositoryBase,
        ''' so a derived class that replaces it must keep that type.
        ''' </summary>
        Protected _sqlHelper As ISqlMatchingHelper

#End Region

#Region " Public property accessors "

        Public ReadOnly Property MandantId As Short Implements IArtikel.MandantId
            Get
                Return _mandantId
            End Get
        End Property

        Public ReadOnly Property Artikelnummer As String Implements IArtikel.Artikelnummer
            Get
                Return _artikelnummer
            End Get
        End Property

        Public ReadOnly Property AuspraegungId As Integer Implements IArtikel.AuspraegungId
            Get
                Return _auspraegungId
            End Get
        End Property

        ''' <summary>
        ''' The interface setter accepts any IArtikelgruppe, but CType to ArtikelgruppeBase throws
        ''' InvalidCastException for an implementation that does not derive from that class. Nothing
        ''' passes through unchanged.
        ''' </summary>
        Private Property IArtikel_Artikelgruppe As IArtikelgruppe Implements IArtikel.Artikelgruppe
            Get
                Return Me.Artikelgruppe
            End Get
            Set
                Me.Artikelgruppe = CType(Value, ArtikelgruppeBase)
            End Set
        End Property

        ''' <summary>
        ''' The article group is stored as given, without truncation, and is routed through the
        ''' inherited SetValue like every other property.
        ''' </summary>
        Public Property Artikelgruppe As ArtikelgruppeBase
            Get
                Return _artikelgruppe
            End Get
            Set
                Me.SetValue(NameOf(Me.Artikelgruppe), _artikelgruppe, Value)
            End Set
        End Property

        Public Property Matchcode As String Implements IArtikel.Matchcode
            Get
                Return _matchcode
            End Get
            Set
                ' This is the pattern used by every string setter here: the repository supplies
                ' the column's maximum length for this property name, and the value is cut to that
                ' length before SetValue sees it. An over-long value is therefore silently
                ' shortened rather than rejected.
                Me.SetValue(NameOf(Me.Matchcode), _matchcode, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Matchcode))))
            End Set
        End Property

        Public Property Bezeichnung1 As String Implements IArtikel.Bezeichnung1
            Get
                Return _bezeichnung1
            End Get
            Set
                Me.SetValue(NameOf(Me.Bezeichnung1), _bezeichnung1, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Bezeichnung1))))
            End Set
        End Property

        Public Property Bezeichnung2 As String Implements IArtikel.Bezeichnung2
            Get
                Return _bezeichnung2
            End Get
            Set
                Me.SetValue(NameOf(Me.Bezeichnung2), _bezeichnung2, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Bezeichnung2))))
            End Set
        End Property

        ''' <summary>
        ''' The text is created on first read. That builds a TextFormatiert for the column name the
        ''' repository maps this property to, and fills it from the database. Later reads return the
        ''' same instance.
        ''' </summary>
        Public ReadOnly Property Dimensionstext As ITextFormatiert Implements IArtikel.Dimensionstext
            Get
                If _dimensionstext Is Nothing Then
                    _dimensionstext = Me.GetNewTextFormatiert(_sqlHelper.GetSqlFieldName(NameOf(Me.Dimensionstext)))
                End If
                Return _dimensionstext
            End Get
        End Property

        Public ReadOnly Property Langtext As ITextFormatiert Implements IArtikel.Langtext
            Get
                ' Same lazy path as Dimensionstext, only with the column mapped for Langtext.
                ' Because the field is WithEvents, assigning it also hooks its events.
                If _langtext Is Nothing Then
                    _langtext = Me.GetNewTextFormatiert(_sqlHelper.GetSqlFieldName(NameOf(Me.Langtext)))
                End If
                Return _langtext
            End Get
        End Property

        Public Property Memo As String Implements IArtikel.Memo
            Get
                Return _memo
            End Get
            Set
                Me.SetValue(NameOf(Me.Memo), _memo, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Memo))))
            End Set
        End Property

        Public Property ABCKlasse As Char Implements IArtikel.ABCKlasse
            Get
                Return _abcKlasse
            End Get
            Set
                Me.SetValue(NameOf(Me.ABCKlasse), _abcKlasse, Value)
            End Set
        End Property

        Public Property Variante As String Implements IArtikel.Variante
            Get
                Return _variante
            End Get
            Set
                Me.SetValue(NameOf(Me.Variante), _variante, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Variante))))
            End Set
        End Property

        Public Property MengeneinheitBasis As String Implements IArtikel.MengeneinheitBasis
            Get
                Return _mengeneinheitBasis
            End Get
            Set
                Me.SetValue(NameOf(Me.MengeneinheitBasis), _mengeneinheitBasis, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.MengeneinheitBasis))))
            End Set
        End Property

        Public Property NKS_BME As ArtikelNKS Implements IArtikel.NKS_BME
            Get
                Return _nksBME
            End Get
            Set
                Me.SetValue(NameOf(Me.NKS_BME), _nksBME, Value)
            End Set
        End Property

        Public Property IsVerkaufsartikel As Boolean Implements IArtikel.IsVerkaufsartikel
            Get
                Return _isVerkaufsartikel
            End Get
            Set
                Me.SetValue(NameOf(Me.IsVerkaufsartikel), _isVerkaufsartikel, Value)
            End Set
        End Property

        Public Property PreiseinheitVK As ArtikelPreiseinheit Implements IArtikel.PreiseinheitVK
            Get
                Return _preiseinheitVK
            End Get
            Set
                Me.SetValue(NameOf(Me.PreiseinheitVK), _preiseinheitVK, Value)
            End Set
        End Property

        Public Property Rabattgruppe As String Implements IArtikel.Rabattgruppe
            Get
                Return _rabattgruppe
            End Get
            Set
                Me.SetValue(NameOf(Me.Rabattgruppe), _rabattgruppe, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Rabattgruppe))))
            End Set
        End Property

        Public Property MengeneinheitVerkauf As String Implements IArtikel.MengeneinheitVerkauf
            Get
                Return _mengeneinheitVerkauf
            End Get
            Set
                Me.SetValue(NameOf(Me.MengeneinheitVerkauf), _mengeneinheitVerkauf, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.MengeneinheitVerkauf))))
            End Set
        End Property

        Public Property UmrechnungVKME_BME As Decimal Implements IArtikel.UmrechnungVKME_BME
            Get
                Return _umrechnunungVkmeBme
            End Get
            Set
                Me.SetValue(NameOf(Me.UmrechnungVKME_BME), _umrechnunungVkmeBme, Value)
            End Set
        End Property

        Public Property NKS_VKME As ArtikelNKS Implements IArtikel.NKS_VKME
            Get
                Return _nksVKME
            End Get
            Set
                Me.SetValue(NameOf(Me.NKS_VKME), _nksVKME, Value)
            End Set
        End Property

        Public Property IsLagerfuehrunng As Boolean Implements IArtikel.IsLagerfuehrunng
            Get
                Return _isLagerfuehrung
            End Get
            Set
                Me.SetValue(NameOf(Me.IsLagerfuehrunng), _isLagerfuehrung, Value)
            End Set
        End Property

        Public Property MengeneinheitLager As String Implements IArtikel.MengeneinheitLager
            Get
                Return _mengeneinheitLager
            End Get
            Set
                Me.SetValue(NameOf(Me.MengeneinheitLager), _mengeneinheitLager, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.MengeneinheitLager))))
            End Set
        End Property

        Public Property UmrechnungLME_BME As Decimal Implements IArtikel.UmrechnungLME_BME
            Get
                Return _umrechnungLmeBme
            End Get
            Set
                Me.SetValue(NameOf(Me.UmrechnungLME_BME), _umrechnungLmeBme, Value)
            End Set
        End Property

        Public Property NKS_LME As ArtikelNKS Implements IArtikel.NKS_LME
            Get
                Return _nksLME
            End Get
            Set
                Me.SetValue(NameOf(Me.NKS_LME), _nksLME, Value)
            End Set
        End Property

        Public Property Seriennummernpflicht As ArtikelNachweispflicht Implements IArtikel.Seriennummernpflicht
            Get
                Return _seriennummernpflichtig
            End Get
            Set
                Me.SetValue(NameOf(Me.Seriennummernpflicht), _seriennummernpflichtig, Value)
            End Set
        End Property

        Public Property Chargenpflicht As ArtikelNachweispflicht Implements IArtikel.Chargenpflicht
            Get
                Return _changenpflicht
            End Get
            Set
                Me.SetValue(NameOf(Me.Chargenpflicht), _changenpflicht, Value)
            End Set
        End Property

        Public Property IsEinkaufsartikel As Boolean Implements IArtikel.IsEinkaufsartikel
            Get
                Return _isEinkaufsartikel
            End Get
            Set
                Me.SetValue(NameOf(Me.IsEinkaufsartikel), _isEinkaufsartikel, Value)
            End Set
        End Property

        Public Property Hauptlieferant As String Implements IArtikel.Hauptlieferant
            Get
                Return _hauptlieferant
            End Get
            Set
                Me.SetValue(NameOf(Me.Hauptlieferant), _hauptlieferant, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Hauptlieferant))))
            End Set
        End Property

        ''' <summary>
        ''' Outside code can read the last supplier but not set it; only this class and derived
        ''' classes may assign it. The value is truncated like the other strings.
        ''' </summary>
        Public Property LetzterLieferant As String Implements IArtikel.LetzterLieferant
            Get
                Return _letzterLieferant
            End Get
            Protected Set
                Me.SetValue(NameOf(Me.LetzterLieferant), _letzterLieferant, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.LetzterLieferant))))
            End Set
        End Property

        Public Property WiederbeschaffungszeitTage As Short Implements IArtikel.WiederbeschaffungszeitTage
            Get
                Return _wiederbeschaffungszeitTage
            End Get
            Set
                Me.SetValue(NameOf(Me.WiederbeschaffungszeitTage), _wiederbeschaffungszeitTage, Value)
            End Set
        End Property

        Public Property Meldebestand As Decimal Implements IArtikel.Meldebestand
            Get
                Return _meldebestand
            End Get
            Set
                Me.SetValue(NameOf(Me.Meldebestand), _meldebestand, Value)
            End Set
        End Property

        Public Property LetzterEK As Decimal Implements IArtikel.LetzterEK
            Get
                Return _letzterEK
            End Get
            Set
                Me.SetValue(NameOf(Me.LetzterEK), _letzterEK, Value)
            End Set
        End Property

        Public Property MittlererEK As Decimal Implements IArtikel.MittlererEK
            Get
                Return _mittlererEK
            End Get
            Set
                Me.SetValue(NameOf(Me.MittlererEK), _mittlererEK, Value)
            End Set
        End Property

        Public Property KalkulatorischerEK As Decimal Implements IArtikel.KalkulatorischerEK
            Get
                Return _kalkulatorischerEK
            End Get
            Set
                Me.SetValue(NameOf(Me.KalkulatorischerEK), _kalkulatorischerEK, Value)
            End Set
        End Property

        Public Property HauptlagerPlatzID As Integer Implements IArtikel.HauptlagerPlatzID
            Get
                Return _hauptlagerplatz
            End Get
            Set
                Me.SetValue(NameOf(Me.HauptlagerPlatzID), _hauptlagerplatz, Value)
            End Set
        End Property

        Public Property Hersteller As String Implements IArtikel.Hersteller
            Get
                Return _hersteller
            End Get
            Set
                Me.SetValue(NameOf(Me.Hersteller), _hersteller, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Hersteller))))
            End Set
        End Property

        Public Property HerstellerArtikelnummer As String Implements IArtikel.HerstellerArtikelnummer
            Get
                Return _herstellerArtikelnummer
            End Get
            Set
                Me.SetValue(NameOf(Me.HerstellerArtikelnummer), _herstellerArtikelnummer, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.HerstellerArtikelnummer))))
            End Set
        End Property

        Public Property EAN As String Implements IArtikel.EAN
            Get
                Return _ean
            End Get
            Set
                Me.SetValue(NameOf(Me.EAN), _ean, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.EAN))))
            End Set
        End Property

        Public Property IsAktiv As Boolean Implements IArtikel.IsAktiv
            Get
                Return _isAktiv
            End Get
            Set
                Me.SetValue(NameOf(Me.IsAktiv), _isAktiv, Value)
            End Set
        End Property

        Public Property IsFavorit As Boolean Implements IArtikel.IsFavorit
            Get
                Return _isFavorit
            End Get
            Set
                Me.SetValue(NameOf(Me.IsFavorit), _isFavorit, Value)
            End Set
        End Property

        Public Property IsVorlage As Boolean Implements IArtikel.IsVorlage
            Get
                Return _isVorlage
            End Get
            Set
                Me.SetValue(NameOf(Me.IsVorlage), _isVorlage, Value)
            End Set
        End Property

        Public Property IsProvisionierbar As Boolean Implements IArtikel.IsProvisionierbar
            Get
                Return _isProvisionierbar
            End Get
            Set
                Me.SetValue(NameOf(Me.IsProvisionierbar), _isProvisionierbar, Value)
            End Set
        End Property

        Public Property IsRabattfaehig As Boolean Implements IArtikel.IsRabattfaehig
            Get
                Return _isRabattfaehig
            End Get
            Set
                Me.SetValue(NameOf(Me.IsRabattfaehig), _isRabattfaehig, Value)
            End Set
        End Property

        Public Property IsSkontierfaehig As Boolean Implements IArtikel.IsSkontierfaehig
            Get
                Return _isSkontierfaehig
            End Get
            Set
                Me.SetValue(NameOf(Me.IsSkontierfaehig), _isSkontierfaehig, Value)
            End Set
        End Property

        Public Property IsFertigungsartikel As Boolean Implements IArtikel.IsFertigungsartikel
            Get
                Return _isFertigungsartikel
            End Get
            Set
                Me.SetValue(NameOf(Me.IsFertigungsartikel), _isFertigungsartikel, Value)
            End Set
        End Property

        Public Property Steuerklasse As Short Implements IArtikel.Steuerklasse
            Get
                Return _steuerklasse
            End Get
            Set
                Me.SetValue(NameOf(Me.Steuerklasse), _steuerklasse, Value)
            End Set
        End Property

        Public Property Erloescode As Short Implements IArtikel.Erloescode
            Get
                Return _erloescode
            End Get
            Set
                Me.SetValue(NameOf(Me.Erloescode), _erloescode, Value)
            End Set
        End Property

        Public Property Kostenstelle As String Implements IArtikel.Kostenstelle
            Get
                Return _kostenstelle
            End Get
            Set
                Me.SetValue(NameOf(Me.Kostenstelle), _kostenstelle, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Kostenstelle))))
            End Set
        End Property

        Public Property Kostentraeger As String Implements IArtikel.Kostentraeger
            Get
                Return _kostentraeger
            End Get
            Set
                Me.SetValue(NameOf(Me.Kostentraeger), _kostentraeger, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Kostentraeger))))
            End Set
        End Property

        Public Property SachkontoVK As String Implements IArtikel.SachkontoVK
            Get
                Return _sachkontoVK
            End Get
            Set
                Me.SetValue(NameOf(Me.SachkontoVK), _sachkontoVK, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.SachkontoVK))))
            End Set
        End Property

        Public Property SachkontoWZ As String Implements IArtikel.SachkontoWZ
            Get
                Return _sachkontoWZ
            End Get
            Set
                Me.SetValue(NameOf(Me.SachkontoWZ), _sachkontoWZ, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.SachkontoWZ))))
            End Set
        End Property

        Public Property SachkontoWB As String Implements IArtikel.SachkontoWB
            Get
                Return _sachkontoWB
            End Get
            Set
                Me.SetValue(NameOf(Me.SachkontoWB), _sachkontoWB, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.SachkontoWB))))
            End Set
        End Property

        Public Property SachkontoEK As String Implements IArtikel.SachkontoEK
            Get
                Return _sachkontoEK
            End Get
            Set
                Me.SetValue(NameOf(Me.SachkontoEK), _sachkontoEK, Value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.SachkontoEK))))
            End Set
        End Property

        Public Property Wareneingangscode As Short Implements IArtikel.Wareneingangscode
            Get
                Return _wareneingangscode
            End Get
            Set
                Me.SetValue(NameOf(Me.Wareneingangscode), _wareneingangscode, Value)
            End Set
        End Property

        Public Property Warenbestandcode As Short Implements IArtikel.Warenbestandcode
            Get
                Return _warenbestandscode
            End Get
            Set
                Me.SetValue(NameOf(Me.Warenbestandcode), _warenbestandscode, Value)
            End Set
        End Property

        Public Property Wareneinsatzcode As Short Implements IArtikel.Wareneinsatzcode
            Get
                Return _wareneinsatzcode
            End Get
            Set
                Me.SetValue(NameOf(Me.Wareneinsatzcode), _wareneinsatzcode, Value)
            End Set
        End Property

        Private ReadOnly Property IArtikel_UserFields As IUserFieldCollection Implements IArtikel.UserFields
            Get
                Return Me.UserFields
            End Get
        End Property

        Public ReadOnly Property UserFields As UserFieldCollectionBase
            Get
                Return _userFields
            End Get
        End Property
#End Region

#Region " IsDirty Handling "

        ''' <summary>
        ''' The entity counts as dirty if its own flag is set or any sub-entity that exists is
        ''' dirty. A text that was never loaded is Nothing and counts as clean.
        ''' </summary>
        Public Overrides ReadOnly Property IsDirty As Boolean
            Get
                ' AndAlso binds tighter than OrElse, so each null test guards only its own IsDirty
                ' call. The whole expression therefore reads as "own flag OR dimension text dirty
                ' OR long text dirty OR user fields dirty".
                Return MyBase.IsDirty OrElse Not _dimensionstext Is Nothing AndAlso _dimensionstext.IsDirty OrElse
                    Not _langtext Is Nothing AndAlso _langtext.IsDirty OrElse Not Me.UserFields Is Nothing AndAlso Me.UserFields.IsDirty
            End Get
        End Property

        ''' <summary>
        ''' A change of dirty state in either text or in the user fields is passed to the inherited
        ''' sub-entity handler, so the article's own dirty notification follows its children.
        ''' </summary>
        Private Sub InternalEntity_IsDirtyChanged(sender As Object, e As EventArgs) Handles _dimensionstext.IsDirtyChanged, _langtext.IsDirtyChanged, _userFields.IsDirtyChanged
            MyBase.SubEntity_IsDirtyChanged(sender, e)
        End Sub

        ''' <summary>
        ''' Property changes inside the texts or user fields are raised again by the article under
        ''' the same property name. Listeners on the article therefore also see changes to nested
        ''' values.
        ''' </summary>
        Private Sub InternalEntity_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles _dimensionstext.PropertyChanged, _langtext.PropertyChanged, _userFields.PropertyChanged
            MyBase.RaisePropertyChangedEvent(e.PropertyName)
        End Sub

        ''' <summary>
        ''' The user fields are checked first and dereferenced directly. The texts use the
        ''' null-conditional operator: for a text that was never loaded, the result is Nothing,
        ''' which If treats as False, so the next branch is tried.
        ''' </summary>
        Protected Overrides Function GetIsDirtyAnySubEntities() As Boolean
            If _userFields.IsDirty Then
                Return True
            ElseIf _dimensionstext?.IsDirty Then
                Return True
            ElseIf _langtext?.IsDirty Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Saving code calls this once the row is written. The new timestamp is stored first, and
        ''' only then are the article's flags and those of its sub-entities cleared.
        ''' </summary>
        Friend Sub ResetDirty(newTimestamp As Long)
            Me.Timestamp = newTimestamp
            MyBase.ResetDirtyFlag()
        End Sub

        ''' <summary>
        ''' Clears the sub-entities' flags. The texts are skipped when they were never loaded; the
        ''' user fields are always present after construction.
        ''' </summary>
        Protected Overrides Sub ResetDirtyFlagOfSubEntities()
            _userFields.ResetDirtyFlag()
            _dimensionstext?.ResetDirty()
            _langtext?.ResetDirty()
        End Sub

#End Region

#Region " Class constructors "

        ''' <summary>
        ''' The three key parts and the timestamp come from the caller. The repository serves both
        ''' as the SQL helper and as the source of the user-field collection.
        ''' </summary>
        Protected Sub New(mandantID As Short, artikelnummer As String, auspraegungID As Integer, timestamp As Long, repository As ArtikelRepositoryBase)

            ' This is assigned first because the setters and lazy getters reached from here on ask
            ' _sqlHelper for lengths and column names.
            _sqlHelper = repository
            _mandantId = mandantID
            _artikelnummer = artikelnummer
            _auspraegungId = auspraegungID
            MyBase.Timestamp = timestamp
            ' Assigning the WithEvents field hooks the collection's events. It must happen before
            ' SetDefaultValues, which resets dirty state that covers the user fields.
            _userFields = repository.GetNewUserFieldCollection()
            ' SetDefaultValues is overridable. A derived override therefore runs here, inside the
            ' base constructor, before the derived class's own field initializers and constructor
            ' body have executed.
            SetDefaultValues()

        End Sub

        ''' <summary>
        ''' Builds a text object for one base column name and loads its stored contents for this
        ''' article. It is only reached from the two lazy getters.
        ''' </summary>
        Private Function GetNewTextFormatiert(sqlFieldName As String) As TextFormatiert

            Dim result = New TextFormatiert(sqlFieldName)
            ' The new object's field list supplies the column names to fetch: the base name plus
            ' its HTML and RTF variants.
            Dim fields = result.GetAllSqlFieldValues()
            ' The lookup is called on ArtikelRepositoryBase itself rather than through _sqlHelper,
            ' and uses this article's number and client id.
            Dim data = ArtikelRepositoryBase.GetTextFormatiertData(Me.Artikelnummer, Me.MandantId, fields)

            ' Each returned value is matched to a text property by its property name and converted
            ' to String. A value whose name matches none of the three is ignored, and a property
            ' with no returned value keeps Nothing.
            For Each field In data
                Select Case field.PropertyName
                    Case NameOf(result.TextPlain)
                        result.TextPlain = ConversionHelper.ToString(field.Value)
                    Case NameOf(result.TextHtml)
                        result.TextHtml = ConversionHelper.ToString(field.Value)
                    Case NameOf(result.TextRtf)
                        result.TextRtf = ConversionHelper.ToString(field.Value)
                End Select
            Next

            ' Loading the stored values went through the normal setters, which would otherwise
            ' leave the new text marked dirty. Resetting here makes a freshly read text count as
            ' unchanged.
            result.ResetDirty()

            Return result

        End Function

        ''' <summary>
        ''' A new article starts as active. The dirty flags are then cleared with the current
        ''' timestamp, so this default is not reported as a pending change. Finally the entity is
        ''' marked as new.
        ''' </summary>
        Protected Overridable Sub SetDefaultValues()
            Me.IsAktiv = True
            ' This must follow the default assignments: if it came before them, IsAktiv = True
            ' would remain recorded as a change.
            Me.ResetDirty(Me.Timestamp)
            ' Set after the reset, so the reset cannot leave IsNew cleared. Dispose later uses
            ' this flag to decide whether to release the article number.
            Me.IsNew = True

        End Sub

        ''' <summary>
        ''' Returns a new dictionary with exactly three entries, the article number, the variant id
        ''' and the client id. Each is keyed by its property name, for example "Artikelnummer"
        ''' mapped to the current number.
        ''' </summary>
        Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object)

            Return New Dictionary(Of String, Object) From
            {
                {NameOf(Me.Artikelnummer), Me.Artikelnummer},
                {NameOf(Me.AuspraegungId), Me.AuspraegungId},
                {NameOf(Me.MandantId), Me.MandantId}
            }

        End Function

#End Region

#Region " Save logic "

        ''' <summary>
        ''' Resolves a property to its column by asking the repository for the name mapped to the
        ''' property's name. The result is that mapped name, or the property name itself when the
        ''' repository returns it unchanged.
        ''' </summary>
        Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String

            Dim result = _sqlHelper.GetSqlFieldName(prop.Name)

            If Not result.Equals(prop.Name) Then
                Return result
            Else
                Return prop.Name
            End If

        End Function

        ''' <summary>
        ''' Gathers everything that needs updating, in this order: the article's own changed
        ''' columns, the changed parts of each loaded and dirty text, and then the changed user
        ''' fields.
        ''' </summary>
        Public Overridable Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue)

            Dim data As New List(Of PropertyValue)

            data.AddRange(Me.GetChangedSqlFields())

            ' The texts are handled apart from the inherited field list because their columns are
            ' named from the text's base column plus a suffix, not from a property name. A text
            ' that was never loaded yields Nothing here and is skipped.
            If _dimensionstext?.IsDirty Then
                data.AddRange(_dimensionstext.GetChangedPropertyValues())
            End If

            If _langtext?.IsDirty Then
                data.AddRange(_langtext.GetChangedPropertyValues())
            End If

            ' The user fields are always appended. This assumes the collection returns an empty
            ' sequence, not Nothing, when nothing changed.
            data.AddRange(_userFields.GetChangedFields)

            Return data

        End Function

        ''' <summary>
        ''' Returns every column value, for example when the whole row must be written. The flag
        ''' decides whether the two text objects are included.
        ''' </summary>
        Public Overridable Function GetAllSqlFieldValues(inclDimLangtext As Boolean) As IEnumerable(Of PropertyValue)

            Dim data As New List(Of PropertyValue)

            data.AddRange(GetAllSQlFields())

            If inclDimLangtext Then
                ' With the flag set, both texts are dereferenced directly. Dimensionstext and
                ' Langtext must therefore have been read at least once before this call, or the
                ' fields are still Nothing.
                data.AddRange(_dimensionstext.GetAllSqlFieldValues())
                data.AddRange(_langtext.GetAllSqlFieldValues())
            End If

            ' The user fields come last, so their values follow the article columns and texts in
            ' the returned list.
            data.AddRange(Me.UserFields.GetAllFields)

            Return data

        End Function

#End Region

#Region " IDisposable Support "
        Private disposedValue As Boolean ' To detect redundant calls

        ''' <summary>
        ''' The Dispose(disposing As Boolean) method in Visual Basic
        ''' ---------------------------------------------------------------------------
        ''' This is the last method call to the class instance when on Dispose()
        ''' To fight memory leak, you should implement this method to dispose managed resources here.
        ''' </summary>
        ''' <param name="disposing"></param>
        ''' <remarks></remarks>
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' The disposedValue guard makes a second call do nothing. The flag is set after the
            ' block, so any call marks the instance as disposed.
            If Not Me.disposedValue Then

                ' Only an article that was never saved gives back its article number. A loaded
                ' article keeps its number in the repository's cache.
                If Me.IsNew Then
                    ' The cast relies on _sqlHelper still holding the repository given to the
                    ' constructor; it throws if a derived class has replaced it with another
                    ' ISqlMatchingHelper.
                    CType(_sqlHelper, ArtikelRepositoryBase).ReleaseArtikelNummerFromCache(Me.Artikelnummer)
                End If

            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            ' Finalization is suppressed because all cleanup has already run in Dispose(True).
            GC.SuppressFinalize(Me)
        End Sub

#End Region

#Region " Private Member classes "

        ''' <summary>
        ''' Holds one formatted text in up to three renderings: plain, HTML and RTF. Each rendering
        ''' maps to its own column, derived from a single base column name.
        ''' </summary>
        Protected Class TextFormatiert
            Inherits EntityBase
            Implements ITextFormatiert

#Region " Private Member variables "

            ''' <summary>
            ''' The base column name, fixed at construction. The plain text uses it as is, while the
            ''' HTML and RTF texts append "HTML" and "RTF". With a base name of X, the columns are
            ''' X, XHTML and XRTF.
            ''' </summary>
            Private _SqlFieldName As String
            Private _textPlain As String = Nothing
            Private _textHtml As String = Nothing
            Private _textRtf As String = Nothing

#End Region

#Region " Class constructor "

            ''' <summary>
            ''' Only code in this assembly can create a text. Here that happens through
            ''' GetNewTextFormatiert, which passes in the column name mapped by the repository.
            ''' </summary>
            Friend Sub New(sqlFieldName As String)

                _SqlFieldName = sqlFieldName

            End Sub
#End Region

#Region " Public properties "

            Friend ReadOnly Property SqlFieldName As String
                Get
                    Return _SqlFieldName
                End Get
            End Property

            ''' <summary>
            ''' Text values are stored without truncation, unlike the article's string properties,
            ''' and go through the inherited SetValue so that changes are tracked.
            ''' </summary>
            Public Property TextPlain As String Implements ITextFormatiert.TextPlain
                Get
                    Return _textPlain
                End Get
                Set
                    Me.SetValue(NameOf(Me.TextPlain), _textPlain, Value)
                End Set
            End Property

            Public Property TextHtml As String Implements ITextFormatiert.TextHtml
                Get
                    Return _textHtml
                End Get
                Set
                    Me.SetValue(NameOf(Me.TextHtml), _textHtml, Value)
                End Set
            End Property

            Public Property TextRtf As String Implements ITextFormatiert.TextRtf
                Get
                    Return _textRtf
                End Get
                Set
                    Me.SetValue(NameOf(Me.TextRtf), _textRtf, Value)
                End Set
            End Property

            ''' <summary>
            ''' Whether a text counts as formatted depends only on the HTML rendering; a plain or
            ''' RTF text on its own does not make it formatted.
            ''' </summary>
            Public ReadOnly Property IsFormatted As Boolean Implements ITextFormatiert.IsFormatted
                Get
                    ' Nothing, an empty string and whitespace such as "  " all give False; any
                    ' other character in TextHtml gives True.
                    If String.IsNullOrWhiteSpace(TextHtml) Then
                        Return False
                    Else
                        Return True
                    End If
                End Get
            End Property

#End Region

#Region " Public functions "

            ''' <summary>
            ''' Exposes the inherited reset to the outer article, which calls it after loading a
            ''' text and when clearing its own sub-entities.
            ''' </summary>
            Friend Sub ResetDirty()
                MyBase.ResetDirtyFlag()
            End Sub

            ''' <summary>
            ''' Produces one PropertyValue for each of the three text properties, whether changed or
            ''' not, with the column names built from the base name. GetNewTextFormatiert uses this
            ''' list to know which columns to read.
            ''' </summary>
            Public Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue)

                Dim data As New List(Of PropertyValue)

                ' The inherited field list is filtered and renamed here, not passed on as it is,
                ' because its column names would follow the property names and not the article's
                ' column for this text.
                For Each field In MyBase.GetAllSQlFields

                    Dim newProp As PropertyValue = Nothing

                    ' Only the three text properties are mapped; anything else the base class
                    ' reports is skipped by Continue For and never reaches the result.
                    Select Case field.PropertyName
                        Case NameOf(TextPlain)
                            newProp.SqlFieldName = Me.SqlFieldName
                        Case NameOf(TextHtml)
                            newProp.SqlFieldName = Me.SqlFieldName & "HTML"
                        Case NameOf(TextRtf)
                            newProp.SqlFieldName = Me.SqlFieldName & "RTF"
                        Case Else
                            Continue For
                    End Select

                    ' Apart from the column name, everything is copied from the inherited entry,
                    ' including its SQL value.
                    newProp.PropertyName = field.PropertyName
                    newProp.PropertyType = field.PropertyType
                    newProp.Value = field.Value
                    newProp.SqlValue = field.SqlValue

                    data.Add(newProp)

                Next

                Return data

            End Function

            ''' <summary>
            ''' Like GetAllSqlFieldValues, but limited to the properties the base class reports as
            ''' changed. Values are read live from this instance, so a text changed twice yields
            ''' only its latest value.
            ''' </summary>
            Public Function GetChangedPropertyValues() As IEnumerable(Of PropertyValue)

                Dim data As New List(Of PropertyValue)

                For Each prop In Me.GetChanges

                    Dim newProp As New PropertyValue

                    ' Uses the same suffix rules as GetAllSqlFieldValues, so changed and full
                    ' field lists name the same columns for a given text.
                    Select Case prop.Name
                        Case NameOf(TextPlain)
                            newProp.SqlFieldName = Me.SqlFieldName
                        Case NameOf(TextHtml)
                            newProp.SqlFieldName = Me.SqlFieldName & "HTML"
                        Case NameOf(TextRtf)
                            newProp.SqlFieldName = Me.SqlFieldName & "RTF"
                        Case Else
                            Continue For
                    End Select

                    newProp.PropertyName = prop.Name
                    ' Every text property is a String, so the type is fixed here instead of being
                    ' read from the property.
                    newProp.PropertyType = GetType(String)
                    newProp.Value = prop.GetValue(Me)
                    ' No separate conversion for SQL is applied: the value written is exactly the
                    ' string the property holds, Nothing included.
                    newProp.SqlValue = newProp.Value

                    data.Add(newProp)

                Next

                Return data

            End Function

#End Region

        End Class

#End Region

    End Class
End Namespace
