Imports TORVITEC.Shared.Data
Imports TORVITEC.OfficeLine.Data

Namespace Settings
''' <summary>
''' Abstract base for creditor import settings, holding default values (collective account, group,
''' ZKD, goods-receipt code, form variant), a number prefix and two flags. Every writable property
''' stores into a private backing field that it passes ByRef to the inherited SetValue, naming the
''' change either by its own name or by a caller-supplied interface name. Subclasses supply the
''' protected mapping lists and a mask, and they register their lists in the collection list this
''' constructor creates. Prefix validation and tooltip text are both delegated to SettingsHelper
''' using that mask, so subclasses decide which mask rules apply.
''' </summary>
Public MustInherit Class KreditorSettingsBase
    Inherits SettingsEntityBase

    Private _useExternalKontoForSage As Boolean
    ''' <summary>
    ''' A non-blank nameOfInterfacePropertyName reports the change under that name instead of the
    ''' own property name; the same applies to every parameterised property here.
    ''' </summary>
    Public Property UseExternalKontoForSage(Optional ByVal nameOfInterfacePropertyName As String = "") As Boolean
        Get
            Return _useExternalKontoForSage
        End Get
        Set(value As Boolean)
            ' IsNullOrWhiteSpace treats an omitted argument, an empty string or a string such as "
            ' " alike, so all three fall back to NameOf. The same choice is repeated in every
            ' setter below.
            SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), NameOf(UseExternalKontoForSage), nameOfInterfacePropertyName), _useExternalKontoForSage, value)
        End Set
    End Property

    ''' <summary>
    ''' Starting at String.Empty means the getter returns a string rather than Nothing before the
    ''' first assignment; _defaultGruppe, _defaultZKD and _defaultVariante follow the same pattern.
    ''' </summary>
    Private _initialPraefix As String = String.Empty
    Public Property InitialPraefix(Optional ByVal nameOfInterfacePropertyName As String = "") As String
        Get
            Return _initialPraefix
        End Get
        Set(value As String)
            ' The setter does no validation or normalisation; ValidateKreditorInitialPraefix
            ' produces the uppercased value with trailing "*".
            SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), NameOf(InitialPraefix), nameOfInterfacePropertyName), _initialPraefix, value)
        End Set
    End Property
    ''' <summary>
    ''' Stays empty until SetInitialPraefixTooltip is called.
    ''' </summary>
    Protected _initialPraefixTooltip As String = String.Empty
    Public ReadOnly Property InitialPraefixTooltip As String
        Get
            Return _initialPraefixTooltip
        End Get
    End Property

    Private _updateIfExists As Boolean
    Public Property UpdateIfExists(Optional ByVal nameOfInterfacePropertyName As String = "") As Boolean
        Get
            Return _updateIfExists
        End Get
        Set(value As Boolean)
            SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), NameOf(UpdateIfExists), nameOfInterfacePropertyName), _updateIfExists, value)
        End Set
    End Property

    ''' <summary>
    ''' As a plain Short this defaults to 0, so an unset collective account reads as 0 and can't be
    ''' told apart from an explicit 0. That differs from the nullable goods-receipt code below.
    ''' </summary>
    Private _defaultSammelkto As Short
    Public Property DefaultSammelkonto(Optional ByVal nameOfInterfacePropertyName As String = "") As Short
        Get
            Return _defaultSammelkto
        End Get
        Set(value As Short)
            SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), NameOf(DefaultSammelkonto), nameOfInterfacePropertyName), _defaultSammelkto, value)
        End Set
    End Property

    Private _defaultGruppe As String = String.Empty
    Public Property DefaultGruppe(Optional ByVal nameOfInterfacePropertyName As String = "") As String
        Get
            Return _defaultGruppe
        End Get
        Set(value As String)
            SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), NameOf(DefaultGruppe), nameOfInterfacePropertyName), _defaultGruppe, value)
        End Set
    End Property

    Private _defaultZKD As String = String.Empty
    Public Property DefaultZKD(Optional ByVal nameOfInterfacePropertyName As String = "") As String
        Get
            Return _defaultZKD
        End Get
        Set(value As String)
            SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), NameOf(DefaultZKD), nameOfInterfacePropertyName), _defaultZKD, value)
        End Set
    End Property

    ''' <summary>
    ''' Nothing means no default code is set.
    ''' </summary>
    Private _defaultWareneingangscode As Short?
    Public Property DefaultWareneingangscode(Optional ByVal nameOfInterfacePropertyName As String = "") As Short?
        Get
            Return _defaultWareneingangscode
        End Get
        Set(value As Short?)
            SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), NameOf(DefaultWareneingangscode), nameOfInterfacePropertyName), _defaultWareneingangscode, value)
        End Set
    End Property

    Private _defaultVariante As String = String.Empty
    Public Property DefaultFormularvariante(Optional ByVal nameOfInterfacePropertyName As String = "") As String
        Get
            Return _defaultVariante
        End Get
        Set(value As String)
            SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), NameOf(DefaultFormularvariante), nameOfInterfacePropertyName), _defaultVariante, value)
        End Set
    End Property

    ''' <summary>
    ''' Assigned by subclasses; Nothing until then.
    ''' </summary>
    Protected _sammelkto As IMappingValueList
    Public ReadOnly Property Sammelkonten As IMappingValueList
        Get
            Return _sammelkto
        End Get
    End Property

    Protected _gruppen As IMappingValueList
    Public ReadOnly Property Gruppen As IMappingValueList
        Get
            Return _gruppen
        End Get
    End Property

    ''' <summary>
    ''' Being Protected, this constructor can only run through a subclass, which is expected to fill
    ''' _sammelkto, _gruppen and the tooltip afterwards.
    ''' </summary>
    Protected Sub New()
        MyBase.New
        ' The list starts empty; only collections added to it, _sammelkto and _gruppen included,
        ' are seen by dirty checking and reset.
        _mappingCollectionList = New List(Of IMappingValueList)
    End Sub

    ''' <summary>
    ''' On success newValue comes back uppercased with a trailing "*"; blank values pass unchanged.
    ''' </summary>
    Protected Function ValidateKreditorInitialPraefix(mask As IMask, ByRef newValue As String, ByRef errMsg As String) As Boolean
        ' Both newValue and errMsg are forwarded ByRef, so the normalised value or the error text
        ' reaches the caller directly. The Boolean result is SettingsHelper's own.
        Return SettingsHelper.ValidateInitialPraefix(mask, newValue, errMsg)
    End Function

    Protected Sub SetInitialPraefixTooltip(mask As IMask)
        ' The tooltip is written to the field directly rather than through SetValue, so this
        ' assignment reports no change. Each call replaces the text with one built from the given
        ' mask, so calling it again with a different mask refreshes it.
        _initialPraefixTooltip = SettingsHelper.GetInitialPraefixTooltip(mask)
    End Sub

End Class
End Namespace
