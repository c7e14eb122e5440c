' Returns fixed NaturezaReceita data for tests without reading the database argument.
' ObterNaturezaTCE echoes the requested id with a constant code and description,
' ObterIdNaturezaAno throws, and Dispose follows the standard two-method pattern with nothing to
' release.
Imports System
Imports GARMETIX.Financeira.PL.Dominio

Public Class NaturezaReceitaDaoMock
    Implements INaturezaReceitaDao

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Routes through the overridable Dispose(Boolean) so a subclass can add cleanup, then
        ' suppresses finalization.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Function ObterNaturezaTCE(parIdNaturezaReceitaPPA As Integer, parExercicio As Short, parDataBasePpa As VBLibrary.DAODatabase) As NaturezaReceita Implements INaturezaReceitaDao.ObterNaturezaTCE
        ' Only the id comes from the input; parExercicio and the database are ignored, so any
        ' exercise yields the same code and description.
        Return New NaturezaReceita With {.IdNaturezaReceita = parIdNaturezaReceitaPPA, .Codigo = "1.1.1.1.1", .Descricao = "NATUREZA DE RECEITA TCE TESTE"}
    End Function
    Public Function ObterIdNaturezaAno(parAno As Integer, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer Implements INaturezaReceitaDao.ObterIdNaturezaAno
        ' Any caller reaching this method gets NotImplementedException.
        Throw New NotImplementedException
    End Function

End Class
