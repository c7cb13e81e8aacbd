' Declares read access to all IMahntext records and to the highest Mahnstufe as a Short.
Imports TORVITEC.OfficeLine.Data.Rewe.Entities

Namespace Rewe
    Public Interface IMahnwesenService

#Region "Functions"
        Function GetMahntexte() As IEnumerable(Of IMahntext)
        Function GetMaxMahnstufe() As Short
#End Region 'Functions

    End Interface
End Namespace
