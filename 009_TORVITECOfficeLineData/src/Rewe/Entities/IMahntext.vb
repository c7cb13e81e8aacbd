' Declares a read-only text record with MandantID, MahnstufeID and Sprache, carrying Titel,
' Ansprache, Prolog and Epilog strings; IMahnwesenService.GetMahntexte returns sequences of it.
Namespace Rewe.Entities
    Public Interface IMahntext

#Region "Properties"
        ReadOnly Property MandantID As Short
        ReadOnly Property MahnstufeID As Short
        ReadOnly Property Sprache As String
        ReadOnly Property Titel As String
        ReadOnly Property Ansprache As String
        ReadOnly Property Prolog As String
        ReadOnly Property Epilog As String
#End Region 'Properties

    End Interface
End Namespace
