' Declares position collections. IPositionenShared is enumerable over IBelegPositionShared,
' supports lookup by ID or index, removal and reordering, and adds text, title and subtotal
' positions. IPositionenVK extends it with article and alternative positions.
Namespace Telrirel.Entities

    Public Interface IPositionenShared
        Inherits IEnumerable(Of IBelegPositionShared)

#Region "Properties"
        ReadOnly Property Count As Integer
        ''' <summary>
        ''' This is the default property, so positions(id) looks up by belPosId; a lookup by list
        ''' index must call ItemByIndex explicitly.
        ''' </summary>
        Default ReadOnly Property ItemByID(belPosId As Integer) As IBelegPositionShared
        ReadOnly Property ItemByIndex(posIndex As Integer) As IBelegPositionShared
#End Region 'Properties

#Region "Functions"
        Sub Clear()
        Sub RemoveAt(posIndex As Integer)
        Sub Remove(position As IBelegPositionShared)
        Sub MoveAt(position As IBelegPositionShared, newPosIndex As Integer)
        Function AddTextposition() As ITextposition
        Function AddTitelposition() As ITitelposition
        Function AddZwischensummenposition() As IZwischensummenposition
#End Region 'Functions

    End Interface

    Public Interface IPositionenVK

        Inherits IPositionenShared

#Region "Functions"
        Function AddArtikelposition(artikelnummer As String, auspraegungId As Integer) As IArtikelpositionVK
        Function AddAlternativposition(artikelnummer As String, auspraegungId As Integer) As IArtikelpositionVK
#End Region 'Functions

    End Interface

End Namespace
