' Returns the same ValoresMovimento(1000, 500, 400) from both queries, ignoring every argument, so
' results never vary by fundamento, unit, date or flag.
Imports System
Imports GARMETIX.Financeira.PL.Dominio
Public Class ValoresMovimentoDaoMock
    Implements IValoresMovimentoDao

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Function ObterValoresFundamento(paridFundamentoLegal As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As ValoresMovimento Implements IValoresMovimentoDao.ObterValoresFundamento
        ' A new instance per call, so a caller that modifies it does not affect later results.
        Return New ValoresMovimento(1000, 500, 400)
    End Function

    Function ValorReducaoMenosEstorno(parUfPrefeitura As String, parCdUnidadeGestora As Short, parDtMovimento As Date, parUsaAudesp As Boolean, parBD As VBLibrary.DAODatabase) As ValoresMovimento Implements IValoresMovimentoDao.ValorReducaoMenosEstorno
        ' The Audesp flag and date have no effect; both branches a caller might take see identical
        ' values.
        Return New ValoresMovimento(1000, 500, 400)
    End Function

End Class
