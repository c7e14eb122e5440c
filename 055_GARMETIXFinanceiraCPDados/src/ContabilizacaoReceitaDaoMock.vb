' Answers every revenue lookup with one fixed ContabilizacaoReceita built from a constant
' description and classification string. The revenue code, unit, group and database arguments are
' ignored, and Dispose only suppresses finalization.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class ContabilizacaoReceitaDaoMock
    Implements IContabilizacaoReceitaDao

    Public Function ObterReceitaPorCodigo(CodigoReceita As String, CodigoUnidadeGestora As Short, GrupoUnidadeGestora As String, db As DAODatabase) As ContabilizacaoReceita Implements IContabilizacaoReceitaDao.ObterReceitaPorCodigo
        Return New ContabilizacaoReceita("Cota-parte da Compen. Finan. Recursos Hídricos - Principal", "1.7.1.8.02.1.1.00.00.00.00.00")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
End Class
