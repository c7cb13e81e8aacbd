Imports System.ComponentModel

Namespace Rewe.Entities
    ''' <summary>
    ''' Each Description holds the member's two-letter code, which matches its name prefix. For
    ''' example, AK_Kosten is "AK". Undefined = 0 is the value of an unset field.
    ''' </summary>
    Public Enum Kontenarten As Short
        ''' <summary>
        ''' Undefined is the only member whose Description is not a two-letter code. Code that maps
        ''' Descriptions back to members must treat "undefined" separately.
        ''' </summary>
        <Description("undefined")>
        Undefined = 0
        ''' <summary>
        ''' The codes run from 1 to 20 without gaps, in alphabetical order of their two-letter
        ''' prefix, and the enum's underlying type is Short. Inserting a member would shift this
        ''' ordering.
        ''' </summary>
        <Description("AE")>
        AE_Einkauf = 1
        <Description("AG")>
        AG_Aufwandsschmaehlerung = 2
        <Description("AK")>
        AK_Kosten = 3
        <Description("AN")>
        AN_NeutraleAufwendungen = 4
        <Description("AW")>
        AW_Kursaufwand = 5
        <Description("BA")>
        BA_Anlagevermoegen = 6
        <Description("BE")>
        BE_Eigenkapital = 7
        <Description("BF")>
        BF_Finanzkonto = 8
        <Description("BG")>
        BG_Kassenkonto = 9
        <Description("BK")>
        BK_Fremdkapital = 10
        <Description("BS")>
        BS_SonstigesBilanzkonto = 11
        <Description("BU")>
        BU_Umlaufvermoegen = 12
        <Description("EG")>
        EG_ErloesSchmaelerung = 13
        <Description("EN")>
        EN_NeutraleErloese = 14
        <Description("EV")>
        EV_Verkauf = 15
        <Description("EW")>
        EW_Kursertrag = 16
        ''' <summary>
        ''' VS and VU are the only members with a V prefix. XB and XV below are the only ones with
        ''' an X prefix.
        ''' </summary>
        <Description("VS")>
        VS_Saldovortrag = 17
        <Description("VU")>
        VU_Summenvortrag = 18
        <Description("XB")>
        XB_StatistikkontoBestandsgroesse = 19
        <Description("XV")>
        XV_StatistikkontoVerbrauchsgroesse = 20
    End Enum

End Namespace
