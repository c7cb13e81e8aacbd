' Holds the default values and mapping lists shared by Debitor import settings, such as
' Sammelkonto, Gruppe, Zahlungskondition, Vertreter, Tour, Preisliste and Rabattgruppe. Every
' setter routes the new value through SetValue of SettingsEntityBase under a property name. That
' name defaults to the property's own name and can be replaced through the optional
' nameOfInterfacePropertyName argument. The mapping list fields are protected and never assigned
' here, so derived classes must fill them. The two protected helpers validate the account prefix
' and set its tooltip through SettingsHelper.
Imports TORVITEC.OfficeLine.Data

Namespace Settings
Public MustInherit Class DebitorSettingsBase
  Inherits SettingsEntityBase

  ' Kontakterzeugung auf externes Konto
  Private _useExternalKontoForSage As Boolean
  ''' <summary>
  ''' Only the setter uses the optional argument; the getter ignores it. An empty or whitespace name
  ''' falls back to "UseExternalKontoForSage", so a derived class exposing this setting under
  ''' another interface property name passes that name, and SetValue receives it instead.
  ''' </summary>
  Public Property UseExternalKontoForSage(Optional nameOfInterfacePropertyName As String = "") As Boolean
    Get
      Return _useExternalKontoForSage
    End Get
    Set(value As Boolean)
      ' The field is not assigned here; it is handed to SetValue together with the new value, and
      ' the same pattern repeats in every setter below.
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "UseExternalKontoForSage", nameOfInterfacePropertyName), _useExternalKontoForSage, value)
    End Set
  End Property

  ' Konto Präfix
  Private _initialPraefix As String = String.Empty
  Public Property InitialPraefix(Optional nameOfInterfacePropertyName As String = "") As String
    Get
      Return _initialPraefix
    End Get
    Set(value As String)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "InitialPraefix", nameOfInterfacePropertyName), _initialPraefix, value)
    End Set
  End Property

  ' Tooltip für das Konto Präfix
  Protected _initialPraefixTooltip As String = String.Empty
  ''' <summary>
  ''' Starts as an empty string and only changes through SetInitialPraefixTooltip or a derived class
  ''' writing the protected field.
  ''' </summary>
  Public ReadOnly Property InitialPraefixTooltip As String
    Get
      Return _initialPraefixTooltip
    End Get
  End Property

  ' Aktualisieren wenn bereits vorhanden
  Private _updateIfExists As Boolean
  Public Property UpdateIfExists(Optional nameOfInterfacePropertyName As String = "") As Boolean
    Get
      Return _updateIfExists
    End Get
    Set(value As Boolean)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "UpdateIfExists", nameOfInterfacePropertyName), _updateIfExists, value)
    End Set
  End Property

  ' Debitorensammelkonto
  Private _defaultSammelkto As Short
  Public Property DefaultSammelkonto(Optional nameOfInterfacePropertyName As String = "") As Short
    Get
      Return _defaultSammelkto
    End Get
    Set(value As Short)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "DefaultSammelkonto", nameOfInterfacePropertyName), _defaultSammelkto, value)
    End Set
  End Property
  ''' <summary>
  ''' Returns the protected _sammelkto field, which this class never assigns, so it stays Nothing
  ''' unless a derived class sets it. The same holds for Gruppen, Vertreter, Touren, Preislisten and
  ''' Rabattgruppen.
  ''' </summary>
  Public ReadOnly Property Sammelkonten As IMappingValueList
    Get
      Return _sammelkto
    End Get
  End Property

  ' Adressgruppe
  Private _defaultGruppe As String = String.Empty
  Public Property DefaultGruppe(Optional nameOfInterfacePropertyName As String = "") As String
    Get
      Return _defaultGruppe
    End Get
    Set(value As String)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "DefaultGruppe", nameOfInterfacePropertyName), _defaultGruppe, value)
    End Set
  End Property
  Public ReadOnly Property Gruppen As IMappingValueList
    Get
      Return _gruppen
    End Get
  End Property

  ' Zahlungskondition
  Private _defaultZKD As String = String.Empty
  Public Property DefaultZKD(Optional nameOfInterfacePropertyName As String = "") As String
    Get
      Return _defaultZKD
    End Get
    Set(value As String)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "DefaultZKD", nameOfInterfacePropertyName), _defaultZKD, value)
    End Set
  End Property

  ' Standarderlöscode
  Private _defaultErloescode As Short?
  ''' <summary>
  ''' Nullable, so the default can stay unset; the field starts as Nothing, unlike the string
  ''' defaults, which start as String.Empty.
  ''' </summary>
  Public Property DefaultErloescode(Optional nameOfInterfacePropertyName As String = "") As Short?
    Get
      Return _defaultErloescode
    End Get
    Set(value As Short?)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "DefaultErloescode", nameOfInterfacePropertyName), _defaultErloescode, value)
    End Set
  End Property

  ' Formularvariante
  Private _defaultVariante As String = String.Empty
  Public Property DefaultFormularvariante(Optional nameOfInterfacePropertyName As String = "") As String
    Get
      Return _defaultVariante
    End Get
    Set(value As String)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "DefaultFormularvariante", nameOfInterfacePropertyName), _defaultVariante, value)
    End Set
  End Property

  ' Vertreter
  Private _defaultVertreter As String = String.Empty
  Public Property DefaultVertreter(Optional nameOfInterfacePropertyName As String = "") As String
    Get
      Return _defaultVertreter
    End Get
    Set(value As String)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "DefaultVertreter", nameOfInterfacePropertyName), _defaultVertreter, value)
    End Set
  End Property
  Public ReadOnly Property Vertreter As IMappingValueList
    Get
      Return _vertreter
    End Get
  End Property

  ' Tour
  Private _defaultTour As String = String.Empty
  Public Property DefaultTour(Optional nameOfInterfacePropertyName As String = "") As String
    Get
      Return _defaultTour
    End Get
    Set(value As String)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "DefaultTour", nameOfInterfacePropertyName), _defaultTour, value)
    End Set
  End Property
  Public ReadOnly Property Touren As IMappingValueList
    Get
      Return _touren
    End Get
  End Property

  ' Preisliste
  Private _defaultPreisliste As String = String.Empty
  Public Property DefaultPreisliste(Optional nameOfInterfacePropertyName As String = "") As String
    Get
      Return _defaultPreisliste
    End Get
    Set(value As String)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "DefaultPreisliste", nameOfInterfacePropertyName), _defaultPreisliste, value)
    End Set
  End Property
  Public ReadOnly Property Preislisten As IMappingValueList
    Get
      Return _preislisten
    End Get
  End Property

  ' Rabattgruppe
  Private _defaultRabattgruppe As String = String.Empty
  Public Property DefaultRabattgruppe(Optional nameOfInterfacePropertyName As String = "") As String
    Get
      Return _defaultRabattgruppe
    End Get
    Set(value As String)
      SetValue(If(String.IsNullOrWhiteSpace(nameOfInterfacePropertyName), "DefaultRabattgruppe", nameOfInterfacePropertyName), _defaultRabattgruppe, value)
    End Set
  End Property
  Public ReadOnly Property Rabattgruppen As IMappingValueList
    Get
      Return _rabattgruppen
    End Get
  End Property

  ''' <summary>
  ''' Exposed read-only through the matching properties above, and assigned only by derived classes.
  ''' </summary>
  Protected _sammelkto As IMappingValueList
  Protected _gruppen As IMappingValueList
  Protected _preislisten As IMappingValueList
  Protected _rabattgruppen As IMappingValueList
  Protected _touren As IMappingValueList
  Protected _vertreter As IMappingValueList

  Protected Sub New()
    MyBase.New
    ' Starts the inherited _mappingCollectionList field as an empty list, assigned after the base
    ' constructor has run.
    _mappingCollectionList = New List(Of IMappingValueList)
  End Sub

  ''' <summary>
  ''' Validiert eine neu zu setzende Konto-Präfix-Vorgabe.
  ''' </summary>
  ''' <param name="mask">Mask Instanz</param>
  ''' <param name="newValue">Neuer Wert</param>
  ''' <param name="errMsg">Fehlermeldung (falls Validierung fehlschlägt)</param>
  ''' <returns>Boolean</returns>
  Protected Function ValidateDebitorInitialPraefix(mask As IMask, ByRef newValue As String, ByRef errMsg As String) As Boolean
    ' newValue and errMsg are passed on by reference, so any change SettingsHelper makes to the
    ' value or the message reaches the caller along with the Boolean result.
    Return SettingsHelper.ValidateInitialPraefix(mask, newValue, errMsg)
  End Function

  ''' <summary>
  ''' Setzt den Tooltip
  ''' </summary>
  ''' <param name="mask">Mask Instanz</param>
  Protected Sub SetInitialPraefixTooltip(mask As IMask)
    ' Overwrites the tooltip with the text from SettingsHelper for the given mask. Call it before
    ' reading InitialPraefixTooltip, which otherwise returns an empty string.
    _initialPraefixTooltip = SettingsHelper.GetInitialPraefixTooltip(mask)
  End Sub
End Class
End Namespace
