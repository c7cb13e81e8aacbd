' Sale item position: revenue, stock and cost-of-goods codes with their accounts, plus read-only
' gross profit and a commission amount derived from a writable commission rate.
Namespace Telrirel.Entities
Public Interface IArtikelpositionVK
    Inherits IArtikelpositionShared


    Property Erloescode() As Short
    Property Warenbestandscode() As Short
    Property Wareneinsatzcode() As Short

    Property Erloeskonto() As String
    Property Warenbestandskonto() As String
    Property Wareneinsatzkonto() As String

    ReadOnly Property MittlererEKPreis() As Decimal
    ReadOnly Property Roherloes() As Decimal

    Property Provisionssatz() As Decimal
    ReadOnly Property Provisionsbetrag() As Decimal

End Interface
End Namespace
