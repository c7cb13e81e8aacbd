Namespace Settings
''' <summary>
''' The Datev settings of the company: addresses, debtors, creditors and the rest.
''' </summary>
Public Class DatevSettings
    Implements ISettings

    Friend Sub New(ByVal sageImporter As ISageImporter)
        AdresseSettings = New AdresseSettings
        DebitorSettings = New DebitorSettings(sageImporter.KontokorrentService.GetDebitorMask())
        KreditorSettings = New KreditorSettings(sageImporter.KontokorrentService.GetKreditorMask())
        DiverseSettings = New DiverseSettings
    End Sub

    Public ReadOnly Property AdresseSettings As AdresseSettings Implements ISettings.AdresseSettings
    Public ReadOnly Property DebitorSettings As DebitorSettings Implements ISettings.DebitorSettings
    Public ReadOnly Property KreditorSettings As KreditorSettings Implements ISettings.KreditorSettings
    Public ReadOnly Property DiverseSettings As DiverseSettings Implements ISettings.DiverseSettings
End Class

Public Class AdresseSettings
    Inherits FormatAdresseSettings

    Private _nameNatPersonMode As Short

    Friend Sub New()
    End Sub

    ''' <summary>
    ''' The name 1 of a natural person (a record without company name): 0 "last name, first name",
    ''' 1 "first name last name" (ExtendedComboBoxType.AdrNameNatPerson).
    ''' </summary>
    Public Property NameNatPersonMode As Short
        Get
            Return _nameNatPersonMode
        End Get
        Set(value As Short)
            SetValue(NameOf(NameNatPersonMode), _nameNatPersonMode, value)
        End Set
    End Property
End Class

''' <summary>
''' The matchcode modes are ExtendedComboBoxType.AdrMatchcode and DebKredMatchcode.
''' </summary>
Public Class DebitorSettings
    Inherits FormatDebitorSettings

    Friend Sub New(ByVal mask As IMask)
        MyBase.New(mask)
    End Sub

    ''' <summary>
    ''' The account number of the Datev file (after the mask's preset) instead of one drawn from
    ''' InitialPraefix.
    ''' </summary>
    Public Property UseDatevKontoForSage As Boolean
        Get
            Return UseExternalKontoForSage
        End Get
        Set(value As Boolean)
            UseExternalKontoForSage(NameOf(UseDatevKontoForSage)) = value
        End Set
    End Property
End Class

Public Class KreditorSettings
    Inherits FormatKreditorSettings

    Friend Sub New(ByVal mask As IMask)
        MyBase.New(mask)
    End Sub

    Public Property UseDatevKontoForSage As Boolean
        Get
            Return UseExternalKontoForSage
        End Get
        Set(value As Boolean)
            UseExternalKontoForSage(NameOf(UseDatevKontoForSage)) = value
        End Set
    End Property
End Class

Public Class DiverseSettings
    Inherits FormatDiverseSettings

    Friend Sub New()
    End Sub
End Class
End Namespace
