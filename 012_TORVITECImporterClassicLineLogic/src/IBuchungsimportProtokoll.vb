''' <summary>
''' One posting of the posting import as its log shows it.
''' </summary>
Public Interface IBuchungsimportProtokoll
    ReadOnly Property Index As Integer
    ''' <summary>
    ''' 1 to 6: RA, RE, KST, SH, ZE, ZA.
    ''' </summary>
    ReadOnly Property Buchungsart As Short
    ReadOnly Property Belegnummer As String
    ReadOnly Property Belegdatum As Date
    ReadOnly Property Kontonummer As String
    ReadOnly Property Gegenkonto As String
    ReadOnly Property Buchungstext As String
    ReadOnly Property Betrag As Decimal
    ReadOnly Property Wkz As String
    ''' <summary>
    ''' 1 posted, 0 error.
    ''' </summary>
    ReadOnly Property Status As Short
    ReadOnly Property Message As String
    ''' <summary>
    ''' The posting's Tan; 0 when it was not posted.
    ''' </summary>
    ReadOnly Property Tan As Integer
End Interface

Friend Class BuchungsimportProtokoll
    Implements IBuchungsimportProtokoll

    Public Property Index As Integer Implements IBuchungsimportProtokoll.Index
    Public Property Buchungsart As Short Implements IBuchungsimportProtokoll.Buchungsart
    Public Property Belegnummer As String Implements IBuchungsimportProtokoll.Belegnummer
    Public Property Belegdatum As Date Implements IBuchungsimportProtokoll.Belegdatum
    Public Property Kontonummer As String Implements IBuchungsimportProtokoll.Kontonummer
    Public Property Gegenkonto As String Implements IBuchungsimportProtokoll.Gegenkonto
    Public Property Buchungstext As String Implements IBuchungsimportProtokoll.Buchungstext
    Public Property Betrag As Decimal Implements IBuchungsimportProtokoll.Betrag
    Public Property Wkz As String Implements IBuchungsimportProtokoll.Wkz
    Public Property Status As Short Implements IBuchungsimportProtokoll.Status
    Public Property Message As String Implements IBuchungsimportProtokoll.Message
    Public Property Tan As Integer Implements IBuchungsimportProtokoll.Tan
End Class
