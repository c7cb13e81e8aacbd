' Declares the price list lookup contract and its PreislisteFilter, which callers fill before
' calling GetPreislisteList. The filter follows the same pattern as the article filters: read-only
' lists paired with exclude flags, nullable flags and a user-field value dictionary.
Imports TORVITEC.OfficeLine.Data.Telrirel.Entities

Namespace Telrirel

    Public Interface IPreislisteService

        <Obsolete("Funktion wird entfernt. Bitte stattdessen die GetPreislisteList(filter With .IsAktiv = True) verwenden.")>
        Function GetPreislisten() As IEnumerable(Of IPreisliste)

        Function GetPreislisteList(filter As PreislisteFilter) As IEnumerable(Of IPreisliste)

        Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition)

        Function GetMaxPropertyLength(propertyName As String) As Integer?

        Class PreislisteFilter
            ''' <summary>
            ''' Each factory only picks the IsAktiv value passed to the constructor: Nothing, True
            ''' or False; a plain New PreislisteFilter() gets True from the optional parameter.
            ''' </summary>
            Public Shared Function GetFilterAll() As PreislisteFilter
                Return New PreislisteFilter(Nothing)
            End Function

            Public Shared Function GetFilterAktivOnly() As PreislisteFilter
                Return New PreislisteFilter(True)
            End Function

            Public Shared Function GetFilterInaktivOnly() As PreislisteFilter
                Return New PreislisteFilter(False)
            End Function

            Sub New(Optional onlyAktiv As Boolean? = True)
                Me.IsAktiv = onlyAktiv
            End Sub

            Public ReadOnly Property IdList As New List(Of Integer)
            Public Property IsExcludedIdList As Boolean = False
            Public ReadOnly Property BezeichnungLikeList As New List(Of String)
            Public Property IsExcludedBezeichnungLikeList As Boolean = False
            ''' <summary>
            ''' Initialised to Nothing explicitly, while IsAktiv has no initializer and takes its
            ''' value only from the constructor.
            ''' </summary>
            Public Property IsAktion As Boolean? = Nothing
            Public Property IsAktiv As Boolean?
            Public Property UserfieldValueList As New Dictionary(Of String, List(Of Object))

        End Class
    End Interface

End Namespace
