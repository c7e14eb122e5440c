' Answers every expense lookup with one fixed ContabilizacaoDespesa, whatever expense code,
' management unit or group is passed, and never uses the database argument; Dispose only
' suppresses finalization.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Class ContabilizacaoDespesaDaoMock
    Implements IContabilizacaoDespesaDao

    Public Function ObterDespesaPorCodigo(CodigoDespesa As Short, CodigoUnidadeGestora As Short, GrupoUnidadeGestora As String, db As DAODatabase) As ContabilizacaoDespesa Implements IContabilizacaoDespesaDao.ObterDespesaPorCodigo
        Return New ContabilizacaoDespesa("SENTENÇAS JUDICIAIS", 1, 1, "01.01 01.031 0001 2.001")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
End Class
