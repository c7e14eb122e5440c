' A disposable contract of expense-balance queries, keyed on unit and despesa code, on block
' sequence or on empenho. Most return QuerySaldoDespesa, one returns a plain Decimal and one a
' Boolean future-balance check.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IQuerySaldoDespesaDao
  Inherits IDisposable

  Function ObterSomaSaldoDotacao(ByVal cdUnidadeGestora As Short, ByVal cdDespesa As Integer, ByVal dB As DAODatabase) As QuerySaldoDespesa
  Function ObterSaldoDespesa(ByVal TipoOperacao As Short, ByVal prefeitura As String, ByVal cdUnidadeGestora As Short, ByVal cdDespesa As Integer, ByVal dtMovimento As Date, ByVal dB As DAODatabase) As QuerySaldoDespesa
''' <summary>
''' Returns a bare Decimal, and the month bound is an Integer rather than a date.
''' </summary>
Function ObterSaldo(ByVal cdUnidadeGestora As Short, ByVal cdDespesa As Integer, ByVal DeJanAteMesDtMovimento As Integer, ByVal dB As DAODatabase) As Decimal
Function RetornaValorBloqueado(ByVal parCdUnidadeGestora As Short, ByVal parnrSequenciaBloqueio As Integer, ByVal parEnuHistoricoPadrao As Integer, ByVal parBd As DAODatabase) As QuerySaldoDespesa
  ''' <summary>
  ''' Optional ByRef parMensagemRetorno lets the implementation hand a message back through the
  ''' caller's variable; a caller that omits it loses whatever is written there.
  ''' </summary>
  Function CalculaSaldoDespesaFuturo(parCdUG As Integer, parCdDespesaPrincipal As Integer, parCdDespesaSecundaria As Integer, pardtMovimento As Date, parvlMovimento As Decimal, parVlReservado As Decimal, parMostrarMensagem As Boolean, parDb As DAODatabase, Optional ByRef parMensagemRetorno As String = "") As Boolean
  Function ObterSaldoPorEmpenho(parCdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parnrSequenciaSubempenho As Integer, parDtMovimento As Date, parBd As DAODatabase) As QuerySaldoDespesa
End Interface
