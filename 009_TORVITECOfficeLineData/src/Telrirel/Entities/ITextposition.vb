' Declares a position whose only added member is a read-only formatted Langtext.
Imports TORVITEC.Shared.Data

Namespace Telrirel.Entities
    Public Interface ITextposition
        Inherits IBelegPositionShared

#Region "Properties"
        ReadOnly Property Langtext As ITextFormatiert
#End Region 'Properties'

    End Interface
End Namespace
