' Enumerations for address, bank-connection, e-invoice and group data. All are stored as Short
' except GruppenTyp, which has no As clause and is therefore Integer.
Namespace Sys.Entities

    ''' <summary>
    ''' The numbers come in groups with gaps: 0-1, 11-13, 21 and 41-47. Casting an unlisted Short
    ''' still succeeds but matches no name.
    ''' </summary>
    Public Enum Adresskategorie As Short
        KundeLieferant = 0
        Mandant = 1
        Einmaldebitor = 11
        Einmalkreditor = 12
        Sachkonto = 13
        Zahlungsverkehr = 21
        LieferAbholAnschrift = 41
        Vertreter = 42
        Lager = 43
        Projekte = 44
        Mitarbeiter = 46
        Ressource = 47
    End Enum

    Public Enum BankverbindungAttribut As Short
        Inlandszahlungsverkehr = 1
        Auslandszahlungsverkehr = 2
    End Enum

    Public Enum BankverbindungEntgeltregelung As Short
        Entgeltteilung = 0
        ZuLastenAuftraggeber = 1
        ZuLastenBeguenstigter = 2
    End Enum

    ''' <summary>
    ''' Value 0 is Undefined, so an unset field reads as Undefined. SEPALastschrift stands apart at
    ''' 99.
    ''' </summary>
    Public Enum BankverbindungLastschriftKZ As Short
        Undefined = 0
        Abbuchungsauftrag = 4
        Einzugsermaechtigung = 5
        SEPALastschrift = 99
    End Enum

    Public Enum BankverbindungTransaktionsart As Short
        Auslandszahlungsverkehr = 0
        EUStandardUeberweisung = 1
        Inkassoauftrag = 2
    End Enum

    ''' <summary>
    ''' Values 100 and 200 are spaced apart, and the default 0 means kein.
    ''' </summary>
    Public Enum ERechnungTyp As Short
        kein = 0
        ZUGFeRD_1_0 = 100
        ZUGFeRD_2_0 = 200
    End Enum

    ''' <summary>
    ''' Integer-based, which matches the Integer parameter of IGruppeService.GetGruppeValues. For
    ''' example, CInt(GruppenTyp.Kunden) gives 11.
    ''' </summary>
    Public Enum GruppenTyp
        Undefined = 0
        Sprachen = 2
        Anreden = 4
        Laenderkennzeichen = 6
        Adressen = 10
        Kunden = 11
        Lieferanten = 12
        Kostenstellen = 14
        Kostentraeger = 16
        Buchungskreise = 10000
        Formularvarianten = 40009
        Touren = 40012
        Rabattgruppen = 40013
    End Enum

End Namespace
