Namespace Settings
''' <summary>
''' The sections that the formats' settings share, with the unparameterised properties that the
''' settings controls bind (each passes its own name to the parameterised one of its base). A format's
''' class adds what is its own, such as the name of UseExternalKontoForSage that its control binds.
''' </summary>
Public MustInherit Class FormatAdresseSettings
  Inherits SettingsEntityBase

  ''' <summary>
  ''' Backing field of MatchcodeMode; its default 0 is the mode "name 1 and town".
  ''' </summary>
  Private _matchcodeMode As Short
  Private _updateIfExists As Boolean
  ''' <summary>
  ''' The three defaults start as empty strings so the getters return no Nothing before the settings
  ''' are loaded, though a stored row whose Wert is NULL can still set one to Nothing.
  ''' </summary>
  Private _defaultGruppe As String = String.Empty
  Private _defaultSprache As String = String.Empty
  Private _defaultLand As String = String.Empty

  Protected Sub New()
    ' Laender, Sprachen and Zahlungskonditionen are already created here, because VB runs the
    ' property initialisers after the base constructor and before this body; set in a field
    ' instead, the list would hold Nothing.
    _mappingCollectionList = New List(Of IMappingValueList) From {Laender, Sprachen, Zahlungskonditionen}
  End Sub

  ''' <summary>
  ''' 0: name 1 and town; 1: name 1 (the format's matchcode list).
  ''' </summary>
  Public Property MatchcodeMode As Short
    Get
      Return _matchcodeMode
    End Get
    Set(value As Short)
      SetValue(NameOf(MatchcodeMode), _matchcodeMode, value)
    End Set
  End Property
  ''' <summary>
  ''' Whether the address of an account that is updated is updated too.
  ''' </summary>
  Public Property UpdateIfExists As Boolean
    Get
      Return _updateIfExists
    End Get
    Set(value As Boolean)
      SetValue(NameOf(UpdateIfExists), _updateIfExists, value)
    End Set
  End Property
  ''' <summary>
  ''' The property name is the Name of its row in the format's table (LoadSections matches it,
  ''' SaveSections writes it), so renaming it leaves stored values unread.
  ''' </summary>
  Public Property DefaultGruppe As String
    Get
      Return _defaultGruppe
    End Get
    Set(value As String)
      SetValue(NameOf(DefaultGruppe), _defaultGruppe, value)
    End Set
  End Property
  Public Property DefaultSprache As String
    Get
      Return _defaultSprache
    End Get
    Set(value As String)
      SetValue(NameOf(DefaultSprache), _defaultSprache, value)
    End Set
  End Property
  Public Property DefaultLand As String
    Get
      Return _defaultLand
    End Get
    Set(value As String)
      SetValue(NameOf(DefaultLand), _defaultLand, value)
    End Set
  End Property

  ''' <summary>
  ''' Read-only, so loading adds the stored entries to this instance instead of replacing it; each
  ''' entry is one row with its ExternerWert, and the property name is the row's Name.
  ''' </summary>
  Public ReadOnly Property Laender As IMappingValueList = New MappingValueCollection
  Public ReadOnly Property Sprachen As IMappingValueList = New MappingValueCollection
  Public ReadOnly Property Zahlungskonditionen As IMappingValueList = New MappingValueCollection
End Class

Public MustInherit Class FormatDebitorSettings
  Inherits DebitorSettingsBase

  ''' <summary>
  ''' Kept only for ValidateInitialPraefix, which checks a prefix against this mask.
  ''' </summary>
  Private ReadOnly _mask As IMask
  Private _matchcodeMode As Short

  Protected Sub New(ByVal mask As IMask)
    _mask = mask
    SetInitialPraefixTooltip(mask)
    ' The base fields get their lists here and are then appended to the base's mapping list;
    ' creating them after the AddRange would add Nothing entries.
    _sammelkto = New MappingValueCollection
    _gruppen = New MappingValueCollection
    _vertreter = New MappingValueCollection
    _touren = New MappingValueCollection
    _preislisten = New MappingValueCollection
    _rabattgruppen = New MappingValueCollection
    _mappingCollectionList.AddRange({_sammelkto, _gruppen, _vertreter, _touren, _preislisten, _rabattgruppen})
  End Sub

  ''' <summary>
  ''' Overloads hides the parameterised base property from the settings service, which only reads
  ''' and writes properties without index parameters, so this one is loaded and saved under its own
  ''' name.
  ''' </summary>
  Public Overloads Property InitialPraefix As String
    Get
      Return MyBase.InitialPraefix
    End Get
    Set(value As String)
      ' Passing NameOf(InitialPraefix) hands the base the bound name, as every other setter in
      ' this class does for its own property.
      MyBase.InitialPraefix(NameOf(InitialPraefix)) = value
    End Set
  End Property
  Public Overloads Property UpdateIfExists As Boolean
    Get
      Return MyBase.UpdateIfExists
    End Get
    Set(value As Boolean)
      MyBase.UpdateIfExists(NameOf(UpdateIfExists)) = value
    End Set
  End Property
  ''' <summary>
  ''' Stored as text and read back with Convert.ChangeType in the invariant culture, so a row Wert
  ''' "1600" sets 1600S; text that is not a Short makes the load throw.
  ''' </summary>
  Public Overloads Property DefaultSammelkonto As Short
    Get
      Return MyBase.DefaultSammelkonto
    End Get
    Set(value As Short)
      MyBase.DefaultSammelkonto(NameOf(DefaultSammelkonto)) = value
    End Set
  End Property
  Public Overloads Property DefaultGruppe As String
    Get
      Return MyBase.DefaultGruppe
    End Get
    Set(value As String)
      MyBase.DefaultGruppe(NameOf(DefaultGruppe)) = value
    End Set
  End Property
  Public Overloads Property DefaultZKD As String
    Get
      Return MyBase.DefaultZKD
    End Get
    Set(value As String)
      MyBase.DefaultZKD(NameOf(DefaultZKD)) = value
    End Set
  End Property
  Public Overloads Property DefaultFormularvariante As String
    Get
      Return MyBase.DefaultFormularvariante
    End Get
    Set(value As String)
      MyBase.DefaultFormularvariante(NameOf(DefaultFormularvariante)) = value
    End Set
  End Property
  Public Overloads Property DefaultVertreter As String
    Get
      Return MyBase.DefaultVertreter
    End Get
    Set(value As String)
      MyBase.DefaultVertreter(NameOf(DefaultVertreter)) = value
    End Set
  End Property
  Public Overloads Property DefaultTour As String
    Get
      Return MyBase.DefaultTour
    End Get
    Set(value As String)
      MyBase.DefaultTour(NameOf(DefaultTour)) = value
    End Set
  End Property
  Public Overloads Property DefaultPreisliste As String
    Get
      Return MyBase.DefaultPreisliste
    End Get
    Set(value As String)
      MyBase.DefaultPreisliste(NameOf(DefaultPreisliste)) = value
    End Set
  End Property
  Public Overloads Property DefaultRabattgruppe As String
    Get
      Return MyBase.DefaultRabattgruppe
    End Get
    Set(value As String)
      MyBase.DefaultRabattgruppe(NameOf(DefaultRabattgruppe)) = value
    End Set
  End Property
  ''' <summary>
  ''' 0: as the address; 1: name 1 (the format's matchcode list).
  ''' </summary>
  Public Property MatchcodeMode As Short
    Get
      Return _matchcodeMode
    End Get
    Set(value As Short)
      SetValue(NameOf(MatchcodeMode), _matchcodeMode, value)
    End Set
  End Property

  ''' <summary>
  ''' Both arguments are ByRef, so the validator can hand back an altered prefix and its error text;
  ''' the mask is the one given to the constructor.
  ''' </summary>
  Public Function ValidateInitialPraefix(ByRef praefix As String, ByRef errorMessage As String) As Boolean
    Return ValidateDebitorInitialPraefix(_mask, praefix, errorMessage)
  End Function
End Class

Public MustInherit Class FormatKreditorSettings
  Inherits KreditorSettingsBase

  Private ReadOnly _mask As IMask
  Private _matchcodeMode As Short

  Protected Sub New(ByVal mask As IMask)
    _mask = mask
    SetInitialPraefixTooltip(mask)
    _sammelkto = New MappingValueCollection
    _gruppen = New MappingValueCollection
    ' Only the collective-account and group lists are mapped for this kind of account.
    _mappingCollectionList.AddRange({_sammelkto, _gruppen})
  End Sub

  Public Overloads Property InitialPraefix As String
    Get
      Return MyBase.InitialPraefix
    End Get
    Set(value As String)
      MyBase.InitialPraefix(NameOf(InitialPraefix)) = value
    End Set
  End Property
  Public Overloads Property UpdateIfExists As Boolean
    Get
      Return MyBase.UpdateIfExists
    End Get
    Set(value As Boolean)
      MyBase.UpdateIfExists(NameOf(UpdateIfExists)) = value
    End Set
  End Property
  Public Overloads Property DefaultSammelkonto As Short
    Get
      Return MyBase.DefaultSammelkonto
    End Get
    Set(value As Short)
      MyBase.DefaultSammelkonto(NameOf(DefaultSammelkonto)) = value
    End Set
  End Property
  Public Overloads Property DefaultGruppe As String
    Get
      Return MyBase.DefaultGruppe
    End Get
    Set(value As String)
      MyBase.DefaultGruppe(NameOf(DefaultGruppe)) = value
    End Set
  End Property
  Public Overloads Property DefaultZKD As String
    Get
      Return MyBase.DefaultZKD
    End Get
    Set(value As String)
      MyBase.DefaultZKD(NameOf(DefaultZKD)) = value
    End Set
  End Property
  Public Overloads Property DefaultFormularvariante As String
    Get
      Return MyBase.DefaultFormularvariante
    End Get
    Set(value As String)
      MyBase.DefaultFormularvariante(NameOf(DefaultFormularvariante)) = value
    End Set
  End Property
  ''' <summary>
  ''' 0: as the address; 1: name 1 (the format's matchcode list).
  ''' </summary>
  Public Property MatchcodeMode As Short
    Get
      Return _matchcodeMode
    End Get
    Set(value As Short)
      SetValue(NameOf(MatchcodeMode), _matchcodeMode, value)
    End Set
  End Property

  Public Function ValidateInitialPraefix(ByRef praefix As String, ByRef errorMessage As String) As Boolean
    Return ValidateKreditorInitialPraefix(_mask, praefix, errorMessage)
  End Function
End Class

Public MustInherit Class FormatDiverseSettings
  Inherits DiverseSettingsBase

  ''' <summary>
  ''' What becomes of the file after the import: 0 kept, 1 moved to TargetFolder, 2 deleted
  ''' (SettingsServiceBase.GetFileHandlerValues).
  ''' </summary>
  Public Overloads Property FileHandler As Short
    Get
      Return MyBase.FileHandler
    End Get
    Set(value As Short)
      ' IsTargetFolderReadOnly derives from FileHandler, so its change is raised here too; without
      ' it a bound folder editor would keep its old read-only state.
      MyBase.FileHandler(NameOf(FileHandler)) = value
      RaisePropertyChangedEvent(NameOf(IsTargetFolderReadOnly))
    End Set
  End Property
  Public Overloads Property TargetFolder As String
    Get
      Return MyBase.TargetFolder
    End Get
    Set(value As String)
      MyBase.TargetFolder(NameOf(TargetFolder)) = value
    End Set
  End Property
  ''' <summary>
  ''' The folder is only asked for when the file is moved.
  ''' </summary>
  Public ReadOnly Property IsTargetFolderReadOnly As Boolean
    Get
      ' FileHandler 1 gives False (the folder can be edited); 0 and 2 give True.
      Return FileHandler <> 1
    End Get
  End Property
End Class
End Namespace
