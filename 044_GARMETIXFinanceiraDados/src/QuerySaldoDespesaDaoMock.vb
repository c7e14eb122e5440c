' Answers expense-balance queries with default or constant results so callers can run without a
' database. The object-returning queries hand back newly constructed QuerySaldoDespesa instances
' with whatever values their constructor sets, and the scalar balance is a constant.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class QuerySaldoDespesaDaoMock : Implements IQuerySaldoDespesaDao

    Public Sub Dispose() Implements IQuerySaldoDespesaDao.Dispose
        GC.SuppressFinalize(Me)
    End Sub
    Public Function ObterSomaSaldoDotacao(cdUnidadeGestora As Short, cdDespesa As Integer, dB As DAODatabase) As QuerySaldoDespesa Implements IQuerySaldoDespesaDao.ObterSomaSaldoDotacao
        Return New QuerySaldoDespesa()
    End Function

    Public Function ObterSaldoDespesa(TipoOperacao As Short, prefeitura As String, cdUnidadeGestora As Short, cdDespesa As Integer, dtMovimento As Date, dB As DAODatabase) As QuerySaldoDespesa Implements IQuerySaldoDespesaDao.ObterSaldoDespesa
        Return New QuerySaldoDespesa()
    End Function
    ''' <summary>
    ''' Returns 1 for every unit, expense and month, so a caller checking for a positive balance
    ''' always finds one.
    ''' </summary>
    Public Function ObterSaldo(cdUnidadeGestora As Short, cdDespesa As Integer, DeJanAteMesDtMovimento As Integer, dB As DAODatabase) As Decimal Implements IQuerySaldoDespesaDao.ObterSaldo
        Return 1
    End Function

    ''' <summary>
    ''' The block sequence and history code are ignored, and the result is a newly constructed
    ''' object.
    ''' </summary>
    Public Function RetornaValorBloqueado(parCdUnidadeGestora As Short, parnrSequenciaBloqueio As Integer, parEnuHistoricoPadrao As Integer, parBd As DAODatabase) As QuerySaldoDespesa Implements IQuerySaldoDespesaDao.RetornaValorBloqueado
        Return New QuerySaldoDespesa()
    End Function

    ''' <summary>
    ''' Always approves the future balance and never writes to parMensagemRetorno, so the caller's
    ''' message keeps whatever value it passed in.
    ''' </summary>
    Public Function CalculaSaldoDespesaFuturo(parCdUG As Integer, parCdDespesaPrincipal As Integer, parCdDespesaSecundaria As Integer, pardtMovimento As Date, parvlMovimento As Decimal, parVlReservado As Decimal,
                                              parMostrarMensagem As Boolean, parDb As DAODatabase, Optional ByRef parMensagemRetorno As String = "") As Boolean Implements IQuerySaldoDespesaDao.CalculaSaldoDespesaFuturo
        Return True
    End Function

    Public Function ObterSaldoPorEmpenho(parCdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parnrSequenciaSubempenho As Integer, parDtMovimento As Date, parBd As DAODatabase) As QuerySaldoDespesa Implements IQuerySaldoDespesaDao.ObterSaldoPorEmpenho
        Return New QuerySaldoDespesa
    End Function
End Class
