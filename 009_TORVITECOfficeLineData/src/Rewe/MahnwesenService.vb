Namespace Rewe

''' <summary>
''' One row of KHKMahntexte: the dunning texts of a level in a language.
''' </summary>
Public Class Mahntext
   Inherits Base.MahntextBase

   Friend Sub New(ByVal row As DataRow)
      MyBase.New(CShort(row("Mahnstufe")), CShort(row("Mandant")), row("Sprache").ToString)
      Titel = row("Titel").ToString
      Ansprache = row("Ansprache").ToString
      Prolog = row("Prolog").ToString
      Epilog = row("Epilog").ToString
   End Sub
End Class

''' <summary>
''' Reads the dunning texts of the company, KHKMahntexte, on the importer's connection.
''' </summary>
Public Class MahnwesenRepository
   Inherits Base.MahnwesenRepositoryBase

   Private ReadOnly _helper As RepositoryHelper

   Public Sub New(ByVal helper As RepositoryHelper)
      _helper = helper
   End Sub

   ''' <summary>
   ''' The highest level that has texts; 0 when there is none.
   ''' </summary>
   Public Overrides Function GetMaxMahnstufe() As Short
      Return CShort(_helper.GetValue("SELECT MAX(Mahnstufe) FROM KHKMahntexte WHERE Mandant = @p0", _helper.MandantId))
   End Function

   ''' <summary>
   ''' The texts in the language, or in every language when none is given.
   ''' </summary>
   Public Overrides Function GetMahntexte(Optional ByVal sprache As String = "") As IEnumerable(Of Base.MahntextBase)
      Return _helper.GetDataTable("SELECT Mahnstufe, Mandant, Sprache, Titel, Ansprache, Prolog, Epilog FROM KHKMahntexte WHERE Mandant = @p0 AND (@p1 = '' OR Sprache = @p1) ORDER BY Mahnstufe",
                                  _helper.MandantId, sprache).Rows.Cast(Of DataRow).Select(Function(row) New Mahntext(row)).ToList
   End Function
End Class

Public Class MahnwesenService
   Inherits Base.MahnwesenServiceBase

   Private ReadOnly _repository As MahnwesenRepository

   Public Sub New(ByVal helper As RepositoryHelper)
      _repository = New MahnwesenRepository(helper)
   End Sub

   Protected Overrides ReadOnly Property Repostory As Base.MahnwesenRepositoryBase
      Get
         Return _repository
      End Get
   End Property
End Class

End Namespace
