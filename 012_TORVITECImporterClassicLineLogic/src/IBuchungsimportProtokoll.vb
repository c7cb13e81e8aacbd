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
