' One payment-terms line of a document: a fixed terms id, then an editable payment method, net
' terms, two discount tiers, amounts and a due date.
Namespace Telrirel.Entities
Public Interface IBelegZKD

    ReadOnly Property ZahlungskondID As String

    Property InkassoartID As String

    Property Nettobedingung() As Short
    Property Skontobedingung1() As Short
    Property Skontobedingung2() As Short
    Property Skontoprozent1() As Decimal
    Property Skontoprozent2() As Decimal

    ''' <summary>Enthält den skontierfähigen Betrag (für A2 unverbindlich)</summary>
    Property Betrag() As Decimal

    Property BetragNichtSkontierfaehig() As Decimal
    Property Faelligkeit() As Date

End Interface
End Namespace
