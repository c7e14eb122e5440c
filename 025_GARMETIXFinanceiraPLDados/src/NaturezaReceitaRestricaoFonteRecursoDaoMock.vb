' Returns a fixed set of three NaturezaReceitaRestricaoFonteRecurso records, rebuilt on each call,
' filtered as a real lookup would be. The database argument is never read. Adicionar reports
' success without storing anything, so later Obter calls never see added items, and Atualizar and
' ObterPorNaturezaFonte throw. Dispose follows the standard two-method pattern with nothing to
' release.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports GARMETIX.Financeira.PL.Dominio


Public Class NaturezaReceitaRestricaoFonteRecursoDaoMock
    Implements INaturezaReceitaRestricaoFonteRecursoDao

    ''' <summary>
    ''' Empty overridable hook that subclasses may override to release resources; nothing is held
    ''' here.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns True and discards the input, so Obter and ObterPorExercicio never include the added
    ''' item.
    ''' </summary>
    Public Function Adicionar(parNaturezaReceitaRestricaoFonteRecurso As NaturezaReceitaRestricaoFonteRecurso, parDataBasePa As VBLibrary.DAODatabase) As Boolean Implements INaturezaReceitaRestricaoFonteRecursoDao.Adicionar
        Return True
    End Function

    Public Function Obter(parIdNaturezaReceitaPPA As Integer, parExercicio As Integer, parDataBasePa As VBLibrary.DAODatabase) As ICollection(Of NaturezaReceitaRestricaoFonteRecurso) Implements INaturezaReceitaRestricaoFonteRecursoDao.Obter
        Dim resultado = New List(Of NaturezaReceitaRestricaoFonteRecurso)()
        ' Reference date is January 1 of parExercicio; a year outside 1 to 9999 makes the DateTime
        ' constructor throw ArgumentOutOfRangeException.
        Dim dataPpa = New DateTime(parExercicio, 1, 1)

        ' Each record starts on the same January 1 and ends at the current moment, so whether it
        ' survives the filter depends only on the clock versus the exercise year.
        resultado.Add(New NaturezaReceitaRestricaoFonteRecurso _
                      With {.IdNaturezaReceita = 1, _
                            .CodigoFonteRecurso = 100, _
                            .DataInicio = New DateTime(parExercicio, 1, 1), _
                            .DataFim = DateTime.Now})

        resultado.Add(New NaturezaReceitaRestricaoFonteRecurso _
                      With {.IdNaturezaReceita = 1, _
                            .CodigoFonteRecurso = 101, _
                            .DataInicio = New DateTime(parExercicio, 1, 1), _
                            .DataFim = DateTime.Now})

        resultado.Add(New NaturezaReceitaRestricaoFonteRecurso _
                      With {.IdNaturezaReceita = 3, _
                            .CodigoFonteRecurso = 100, _
                            .DataInicio = New DateTime(parExercicio, 1, 1), _
                            .DataFim = DateTime.Now})

        ' DataInicio equals dataPpa, so that test always passes, and the result hinges on the id
        ' and on now being on or after January 1 of parExercicio. For example, for the current
        ' year, id 1 gives the two records with sources 100 and 101, id 3 gives one with source
        ' 100, and id 2 gives none; any future year gives an empty list for every id.
        Return resultado.Where(Function(m) m.IdNaturezaReceita = parIdNaturezaReceitaPPA AndAlso m.DataInicio <= dataPpa AndAlso m.DataFim >= dataPpa).ToList()
    End Function

    Public Function ObterPorExercicio(parExercicio As Integer, parDataBasePa As VBLibrary.DAODatabase) As ICollection(Of NaturezaReceitaRestricaoFonteRecurso) Implements INaturezaReceitaRestricaoFonteRecursoDao.ObterPorExercicio
        Dim resultado = New List(Of NaturezaReceitaRestricaoFonteRecurso)()
        ' Same reference date as in Obter, with the same year range limit.
        Dim dataPpa = New DateTime(parExercicio, 1, 1)

        resultado.Add(New NaturezaReceitaRestricaoFonteRecurso _
                      With {.IdNaturezaReceita = 1, _
                            .CodigoFonteRecurso = 100, _
                            .DataInicio = New DateTime(parExercicio, 1, 1), _
                            .DataFim = DateTime.Now})

        resultado.Add(New NaturezaReceitaRestricaoFonteRecurso _
                      With {.IdNaturezaReceita = 1, _
                            .CodigoFonteRecurso = 101, _
                            .DataInicio = New DateTime(parExercicio, 1, 1), _
                            .DataFim = DateTime.Now})

        resultado.Add(New NaturezaReceitaRestricaoFonteRecurso _
                      With {.IdNaturezaReceita = 3, _
                            .CodigoFonteRecurso = 100, _
                            .DataInicio = New DateTime(parExercicio, 1, 1), _
                            .DataFim = DateTime.Now})

        ' Same filter as Obter without the id test: all three records for the current or a past
        ' exercise, none for a future one.
        Return resultado.Where(Function(m) m.DataInicio <= dataPpa AndAlso m.DataFim >= dataPpa).ToList()
    End Function
    Public Function Atualizar(objetoAtualizar As NaturezaReceitaRestricaoFonteRecurso, parDataBasePa As VBLibrary.DAODatabase) As Boolean Implements INaturezaReceitaRestricaoFonteRecursoDao.Atualizar
        ' Throws NotImplementedException; Adicionar is the only write that does not throw.
        Throw New NotImplementedException
    End Function

    Public Function ObterPorNaturezaFonte(id As Integer, cdFonteRecurso As Integer, parExercicio As Integer, parDataBasePa As VBLibrary.DAODatabase) As NaturezaReceitaRestricaoFonteRecurso Implements INaturezaReceitaRestricaoFonteRecursoDao.ObterPorNaturezaFonte
        Throw New NotImplementedException
    End Function

End Class
