' Service contract returning payment conditions and the collection methods described by
' IInkassoart.
Imports System.Collections.Generic

Namespace Sys

    Public Interface IZahlungskonditionService

        Function GetZahlungskonditionen() As IEnumerable(Of Entities.IZahlungskondition)

        Function GetInkassoarten() As IEnumerable(Of Entities.IInkassoart)

    End Interface

End Namespace
