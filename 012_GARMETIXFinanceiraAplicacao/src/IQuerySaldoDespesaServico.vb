' Declares a disposable query service for expense balances. It reads allocation sums, balances at
' a date, blocked amounts and balances per commitment from a supplied database. Most members
' return QuerySaldoDespesaViewModel, and ObterSaldo returns a bare Decimal.
Imports VBLibrary
Public Interface IQuerySaldoDespesaServico
    Inherits IDisposable
    Function ObterSomaSaldoDotacao(ByVal cdUnidadeGestora As Short, ByVal cdDespesa As Integer, ByVal dB As DAODatabase) As QuerySaldoDespesaViewModel
    Function ObterSaldoDespesa(ByVal TipoOperacao As Short, ByVal prefeitura As String, ByVal cdUnidadeGestora As Short, ByVal cdDespesa As Integer, ByVal dtMovimento As Date, ByVal dB As DAODatabase) As QuerySaldoDespesaViewModel
    ''' <summary>
    ''' DeJanAteMesDtMovimento is an Integer month-range argument as its name stands, and its
    ''' allowed range is not fixed by the signature.
    ''' </summary>
    Function ObterSaldo(ByVal cdUnidadeGestora As Short, ByVal cdDespesa As Integer, ByVal DeJanAteMesDtMovimento As Integer, ByVal dB As DAODatabase) As Decimal
    Function RetornaValorBloqueado(ByVal parCdUnidadeGestora As Short, ByVal parnrSequenciaBloqueio As Integer, ByVal parEnuHistoricoPadrao As Integer, ByVal parBd As DAODatabase) As QuerySaldoDespesaViewModel
    ''' <summary>
    ''' The unit code is an Integer here but a Short in the other members, so a Short converts by
    ''' widening. Because parMensagemRetorno is Optional ByRef, a caller that omits it gets any
    ''' message written to a temporary and never sees it.
    ''' </summary>
    Function CalculaSaldoDespesaFuturo(ByVal parCdUG As Integer, ByVal parCdDespesaPrincipal As Integer, ByVal parCdDespesaSecundaria As Integer, ByVal pardtMovimento As Date, ByVal parvlMovimento As Decimal, ByVal parVlReservado As Decimal, ByVal parMostrarMensagem As Boolean, ByVal parDb As VBLibrary.DAODatabase, Optional ByRef parMensagemRetorno As String = "") As Boolean

    Function ObterSaldoPorEmpenho(ByVal parCdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, parnrSequenciaSubempenho As Integer, ByVal parDtMovimento As Date, ByVal parBd As DAODatabase) As QuerySaldoDespesaViewModel

End Interface
