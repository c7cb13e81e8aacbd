''' <summary>
''' Gibt an, um welche Kategorie es sich beim Combobox-Value handelt.
''' </summary>
Public Enum ComboBoxValueType As Short
    ''' <summary>
    ''' Values are grouped in blocks (1–6, 10–16, 20–22, 30, 40, 50–53) with gaps between them; the
    ''' Short number identifies a category, so a new member needs an unused number.
    ''' </summary>
    Adressgruppen = 1
    Sprachen = 2
    Laender = 3
    Formularvarianten = 4
    Zahlungskonditionen = 5
    Inkassoarten = 6
    SammelkontoDeb = 10
    Kundengruppen = 11
    Vertreter = 12
    Touren = 13
    Rabattgruppen = 14
    Preislisten = 15
    Einmaldebitoren = 16
    SammelkontoKred = 20
    Lieferantengruppen = 21
    Einmalkreditoren = 22
    Kostenstellengruppen = 30
    Kostentraegergruppen = 40
    Buchungsperioden = 50
    Buchungskreise = 51
    Steuercodes = 52
    Mahnstufen = 53
End Enum

''' <summary>
''' Gibt die Lizenzierung des Assembly an.
''' </summary>
''' <MetaDataID>{11d3e5b8-8c85-42ee-97a6-f20cc45d3178}</MetaDataID>
Public Enum LicenseResult As Short
    ''' <summary>
    ''' 0 is the default of an unassigned LicenseResult; WizardBase.CheckLicense throws for it,
    ''' accepts 1 and asks via ShowDemoInfoForm for 2.
    ''' </summary>
    IsNotLicensed = 0
    IsValidLicense = 1
    IsDemoLicense = 2
End Enum

Public Enum DevExpressVersion As Short
    Non_DX = 0

    <ComponentModel.Description("16.2.3.0")>
    DX_16_2_3 = 1

    <ComponentModel.Description("17.2.6.0")>
    DX_17_2_6 = 2

    <ComponentModel.Description("18.2.7.0")>
    DX_18_2_7 = 3

    ''' <summary>
    ''' DX_18_2_7, DX_19_2_6 and DX_20_2_5 all have the value 3, so comparisons and conversions to
    ''' Short cannot tell them apart; only the Description text differs.
    ''' </summary>
    <ComponentModel.Description("19.2.6.0")>
    DX_19_2_6 = 3

    <ComponentModel.Description("20.2.5.0")>
    DX_20_2_5 = 3
End Enum


Public Enum ExecuteCommand As Short
    OpenDebitor = 1
    OpenKreditor = 2
    OpenKostenstelle = 3
    OpenKostentraeger = 4
    OpenSachkonto = 5
    OpenBuchungserfassung = 6
    OpenBuchungsnachweis = 7
    OpenBelegVK = 8
    OpenBelegEK = 9
End Enum
