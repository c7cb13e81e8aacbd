Namespace Settings
''' <summary>
''' The ClassicLine settings of the company, one section each for addresses, debtors, creditors, cost
''' centres, cost units, postings and the rest.
''' </summary>
Public Class ClassicLineSettings
    Implements ISettings

    ''' <summary>
    ''' Each section is built once here. The debtor, creditor, cost centre and cost unit sections
    ''' take their mask from the company's services, so KontokorrentService and KstKtrService must
    ''' be usable when the settings are created. KstSettings and KtrSettings are the same class and
    ''' differ only in the mask each one receives.
    ''' </summary>
    Friend Sub New(ByVal sageImporter As ISageImporter)
        AdresseSettings = New AdresseSettings
        DebitorSettings = New DebitorSettings(sageImporter.KontokorrentService.GetDebitorMask())
        KreditorSettings = New KreditorSettings(sageImporter.KontokorrentService.GetKreditorMask())
        KstSettings = New KstKtrSettings(sageImporter.KstKtrService.GetKostenstelleMask())
        KtrSettings = New KstKtrSettings(sageImporter.KstKtrService.GetKostentraegerMask())
        BuchungSettings = New BuchungSettings
        DiverseSettings = New DiverseSettings
    End Sub

    ''' <summary>
    ''' These read-only auto-properties are set only in the constructor. The section objects
    ''' therefore stay the same for the whole life of the settings, and editors bound to one
    ''' instance keep seeing that instance.
    ''' </summary>
    Public ReadOnly Property AdresseSettings As AdresseSettings Implements ISettings.AdresseSettings
    Public ReadOnly Property DebitorSettings As DebitorSettings Implements ISettings.DebitorSettings
    Public ReadOnly Property KreditorSettings As KreditorSettings Implements ISettings.KreditorSettings
    Public ReadOnly Property KstSettings As KstKtrSettings Implements ISettings.KstSettings
    Public ReadOnly Property KtrSettings As KstKtrSettings Implements ISettings.KtrSettings
    Public ReadOnly Property BuchungSettings As BuchungSettings Implements ISettings.BuchungSettings
    Public ReadOnly Property DiverseSettings As DiverseSettings Implements ISettings.DiverseSettings
End Class

Public Class AdresseSettings
    Inherits FormatAdresseSettings

    Friend Sub New()
        ' Property initializers run before this constructor body, so Gruppen and Formularvarianten
        ' already exist when they are added. AddRange appends them to the base's existing
        ' _mappingCollectionList instead of replacing it, so lists the base put there are kept.
        _mappingCollectionList.AddRange({Gruppen, Formularvarianten})
    End Sub

    Public ReadOnly Property Gruppen As IMappingValueList = New MappingValueCollection
    ''' <summary>
    ''' The form variant and payment terms of debtors and creditors.
    ''' </summary>
    Public ReadOnly Property Formularvarianten As IMappingValueList = New MappingValueCollection
End Class

''' <summary>
''' The matchcode modes are ExtendedComboBoxType.Adressen_Matchcode and Kreditoren_Matchcode.
''' </summary>
Public Class DebitorSettings
    Inherits FormatDebitorSettings

    ''' <summary>
    ''' Short defaults to 0, so a debtor section that has not been loaded means "no mandate".
    ''' </summary>
    Private _sepaMandatMode As Short

    Friend Sub New(ByVal mask As IMask)
        MyBase.New(mask)
    End Sub

    ''' <summary>
    ''' The file's account number instead of one drawn from InitialPraefix.
    ''' </summary>
    Public Property UseClKontoForSage As Boolean
        Get
            ' UseClKontoForSage has no field of its own. The getter reads the base's
            ' UseExternalKontoForSage and the setter writes it with this property's name, so both
            ' names refer to one stored value.
            Return UseExternalKontoForSage
        End Get
        Set(value As Boolean)
            UseExternalKontoForSage(NameOf(UseClKontoForSage)) = value
        End Set
    End Property
    ''' <summary>
    ''' 0: no mandate; 1: a basic, 2: a business direct debit mandate with the bank account
    ''' (ExtendedComboBoxType.Debitoren_SepaMandat).
    ''' </summary>
    Public Property SepaMandatMode As Short
        Get
            Return _sepaMandatMode
        End Get
        Set(value As Short)
            ' The value goes through the base's SetValue together with the field and this
            ' property's name, rather than being assigned directly.
            SetValue(NameOf(SepaMandatMode), _sepaMandatMode, value)
        End Set
    End Property
End Class

Public Class KreditorSettings
    Inherits FormatKreditorSettings

    Friend Sub New(ByVal mask As IMask)
        MyBase.New(mask)
    End Sub

    ''' <summary>
    ''' This works the same way as DebitorSettings.UseClKontoForSage and reads and writes the base's
    ''' UseExternalKontoForSage.
    ''' </summary>
    Public Property UseClKontoForSage As Boolean
        Get
            Return UseExternalKontoForSage
        End Get
        Set(value As Boolean)
            UseExternalKontoForSage(NameOf(UseClKontoForSage)) = value
        End Set
    End Property
End Class

''' <summary>
''' The settings of cost centres or of cost units, by the mask given.
''' </summary>
Public Class KstKtrSettings
    Inherits KstKtrSettingsBase

    ''' <summary>
    ''' The mask is kept for ValidateInitialPraefix. The constructor also uses it for the prefix
    ''' tooltip, so cost centres and cost units each show and check their own mask.
    ''' </summary>
    Private ReadOnly _mask As IMask

    ''' <summary>
    ''' Unlike the debtor and creditor sections, the mask is not passed to a base constructor. It is
    ''' stored here, and the group mapping list is created and registered here too, before anything
    ''' can read _gruppen.
    ''' </summary>
    Friend Sub New(ByVal mask As IMask)
        _mask = mask
        SetInitialPraefixTooltip(mask)
        _gruppen = New MappingValueCollection
        _mappingCollectionList.Add(_gruppen)
    End Sub

    Public Property UseClKontoForSage As Boolean
        Get
            Return UseExternalKontoForSage
        End Get
        Set(value As Boolean)
            UseExternalKontoForSage(NameOf(UseClKontoForSage)) = value
        End Set
    End Property
    ''' <summary>
    ''' This wraps the base's InitialPraefix, whose setter takes a name argument, in a property
    ''' without parameters. Reads and writes still reach the same base value. UpdateIfExists and
    ''' DefaultGruppe below follow the same pattern.
    ''' </summary>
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
    Public Overloads Property DefaultGruppe As String
        Get
            Return MyBase.DefaultGruppe
        End Get
        Set(value As String)
            MyBase.DefaultGruppe(NameOf(DefaultGruppe)) = value
        End Set
    End Property

    ''' <summary>
    ''' The check uses the mask stored at construction. praefix and errorMessage are ByRef, so the
    ''' caller's variables can be changed by the base check as well as by the returned result.
    ''' </summary>
    Public Function ValidateInitialPraefix(ByRef praefix As String, ByRef errorMessage As String) As Boolean
        Return ValidateKstKtrInitialPraefix(_mask, praefix, errorMessage)
    End Function
End Class

''' <summary>
''' The settings of the posting import (see ClassicLineWizard.GetBuchung).
''' </summary>
Public Class BuchungSettings
    Inherits SettingsEntityBase

    ''' <summary>
    ''' The string fields start as String.Empty, not Nothing, so each getter returns an empty string
    ''' before anything is loaded. The Short and Boolean fields start at 0 and False. For
    ''' Verwendungszweck, 0 means "the file's text".
    ''' </summary>
    Private _verwendungszweck As Short
    Private _sammelKtrKonto As String = String.Empty
    Private _sammelKstKonto As String = String.Empty
    Private _standardBelegnummer As String = String.Empty
    Private _kreditorVerrechnungskonto As String = String.Empty
    Private _debitorVerrechnungskonto As String = String.Empty
    Private _useSammelkostentraeger As Boolean
    Private _useSammelkostenstelle As Boolean
    Private _useClKontoForSage As Boolean
    Private _inkassoNachnahmeKred As String = String.Empty
    Private _inkassoBankeinzugKred As String = String.Empty
    Private _inkassoSelbstzahlerKred As String = String.Empty
    Private _inkassoNachnahmeDeb As String = String.Empty
    Private _inkassoBankeinzugDeb As String = String.Empty
    Private _inkassoSelbstzahlerDeb As String = String.Empty

    Friend Sub New()
        ' This assigns a new list instead of adding to the inherited one, so
        ' _mappingCollectionList holds exactly these four lists. The property initializers have
        ' already run, so none of the four is Nothing.
        _mappingCollectionList = New List(Of IMappingValueList) From {Steuercodes, Einmaldebitoren, Einmalkreditoren, Mahnstufen}
    End Sub

    ''' <summary>
    ''' The posting text: 0 the file's text, 1 the document number and the file's text
    ''' (ExtendedComboBoxType.Buchungen_Verwendungszweck).
    ''' </summary>
    Public Property Verwendungszweck As Short
        Get
            Return _verwendungszweck
        End Get
        Set(value As Short)
            SetValue(NameOf(Verwendungszweck), _verwendungszweck, value)
        End Set
    End Property
    Public Property SammelKtrKonto As String
        Get
            Return _sammelKtrKonto
        End Get
        Set(value As String)
            SetValue(NameOf(SammelKtrKonto), _sammelKtrKonto, value)
        End Set
    End Property
    Public Property SammelKstKonto As String
        Get
            Return _sammelKstKonto
        End Get
        Set(value As String)
            SetValue(NameOf(SammelKstKonto), _sammelKstKonto, value)
        End Set
    End Property
    Public Property StandardBelegnummer As String
        Get
            Return _standardBelegnummer
        End Get
        Set(value As String)
            SetValue(NameOf(StandardBelegnummer), _standardBelegnummer, value)
        End Set
    End Property
    Public Property KreditorVerrechnungskonto As String
        Get
            Return _kreditorVerrechnungskonto
        End Get
        Set(value As String)
            SetValue(NameOf(KreditorVerrechnungskonto), _kreditorVerrechnungskonto, value)
        End Set
    End Property
    Public Property DebitorVerrechnungskonto As String
        Get
            Return _debitorVerrechnungskonto
        End Get
        Set(value As String)
            SetValue(NameOf(DebitorVerrechnungskonto), _debitorVerrechnungskonto, value)
        End Set
    End Property
    Public Property UseSammelkostentraeger As Boolean
        Get
            Return _useSammelkostentraeger
        End Get
        Set(value As Boolean)
            SetValue(NameOf(UseSammelkostentraeger), _useSammelkostentraeger, value)
        End Set
    End Property
    Public Property UseSammelkostenstelle As Boolean
        Get
            Return _useSammelkostenstelle
        End Get
        Set(value As Boolean)
            SetValue(NameOf(UseSammelkostenstelle), _useSammelkostenstelle, value)
        End Set
    End Property
    ''' <summary>
    ''' BuchungSettings derives from SettingsEntityBase. Here UseClKontoForSage keeps its own field
    ''' and does not alias UseExternalKontoForSage as the other sections do.
    ''' </summary>
    Public Property UseClKontoForSage As Boolean
        Get
            Return _useClKontoForSage
        End Get
        Set(value As Boolean)
            SetValue(NameOf(UseClKontoForSage), _useClKontoForSage, value)
        End Set
    End Property
    ''' <summary>
    ''' The six collection accounts come in pairs of creditor and debtor, one for each collection
    ''' type. The editor offers them through the six Debitoren_ and Kreditoren_ ExtendedComboBoxType
    ''' entries.
    ''' </summary>
    Public Property InkassoNachnahmeKred As String
        Get
            Return _inkassoNachnahmeKred
        End Get
        Set(value As String)
            SetValue(NameOf(InkassoNachnahmeKred), _inkassoNachnahmeKred, value)
        End Set
    End Property
    Public Property InkassoBankeinzugKred As String
        Get
            Return _inkassoBankeinzugKred
        End Get
        Set(value As String)
            SetValue(NameOf(InkassoBankeinzugKred), _inkassoBankeinzugKred, value)
        End Set
    End Property
    Public Property InkassoSelbstzahlerKred As String
        Get
            Return _inkassoSelbstzahlerKred
        End Get
        Set(value As String)
            SetValue(NameOf(InkassoSelbstzahlerKred), _inkassoSelbstzahlerKred, value)
        End Set
    End Property
    Public Property InkassoNachnahmeDeb As String
        Get
            Return _inkassoNachnahmeDeb
        End Get
        Set(value As String)
            SetValue(NameOf(InkassoNachnahmeDeb), _inkassoNachnahmeDeb, value)
        End Set
    End Property
    Public Property InkassoBankeinzugDeb As String
        Get
            Return _inkassoBankeinzugDeb
        End Get
        Set(value As String)
            SetValue(NameOf(InkassoBankeinzugDeb), _inkassoBankeinzugDeb, value)
        End Set
    End Property
    Public Property InkassoSelbstzahlerDeb As String
        Get
            Return _inkassoSelbstzahlerDeb
        End Get
        Set(value As String)
            SetValue(NameOf(InkassoSelbstzahlerDeb), _inkassoSelbstzahlerDeb, value)
        End Set
    End Property

    ''' <summary>
    ''' Each mapping list is created once with the section and then registered in the constructor.
    ''' Entries are added to these instances and are never replaced.
    ''' </summary>
    Public ReadOnly Property Steuercodes As IMappingValueList = New MappingValueCollection
    Public ReadOnly Property Einmaldebitoren As IMappingValueList = New MappingValueCollection
    Public ReadOnly Property Einmalkreditoren As IMappingValueList = New MappingValueCollection
    Public ReadOnly Property Mahnstufen As IMappingValueList = New MappingValueCollection
End Class

Public Class DiverseSettings
    Inherits FormatDiverseSettings

    ''' <summary>
    ''' The constructor is Friend, so only code in this assembly can create the section, as
    ''' ClassicLineSettings does.
    ''' </summary>
    Friend Sub New()
    End Sub
End Class
End Namespace
