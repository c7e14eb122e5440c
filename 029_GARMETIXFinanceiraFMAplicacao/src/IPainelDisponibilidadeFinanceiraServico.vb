' Disposable contract for the financial availability panel. Members that take a DAODatabase load
' panel rows, while ObterConsultaFiltroDinamico, ObterConsultaSaldoBanco and
' ObterConsultaSaldoProdutoFinanceiro take no database and work from the collections passed in, so
' those collections must be loaded first. ObterInformacoesRelatorio takes no arguments at all.
Imports VBLibrary
Imports System
Imports System.Collections.Generic

Public Interface IPainelDisponibilidadeFinanceiraServico
    Inherits IDisposable

    Function ObterConsultaPainelDisponibilidadeFinanceira(ByVal parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraViewModel, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)
    Function ObterConsultaCaixaPainelDisponibilidadeFinanceira(ByVal parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraViewModel, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)
    ''' <summary>
    ''' parFiltroDinamico is a collection of filter view models, unlike the single filter the other
    ''' members take, and parIncluiMovimentoPendente is a Boolean switch.
    ''' </summary>
    Function ObterConsultaFiltroDinamico(ByVal parListaDisponibilidadeFinanceira As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), ByVal parFiltroDinamico As ICollection(Of FiltroPainelDisponibilidadeFinanceiraViewModel), ByVal parIncluiMovimentoPendente As Boolean) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)
    Function ObterConsultaSaldoBanco(ByVal parListaSaldoContabil As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)
    ''' <summary>
    ''' parIncluiSaldoAtualDiferenteZero is shared with ObterConsultaSaldoDetalhe and
    ''' ObterConsultaCaixaContaContabil, so one caller flag can drive all three.
    ''' </summary>
    Function ObterConsultaSaldoProdutoFinanceiro(ByVal parListaDisponibilidadeFinanceira As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), ByVal parIncluiSaldoAtualDiferenteZero As Boolean, ByVal parListaSaldoContabil As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)
    ''' <summary>
    ''' Takes the selected bank account as a String together with both the availability and
    ''' accounting-account lists; unlike ObterConsultaSaldoBanco and
    ''' ObterConsultaSaldoProdutoFinanceiro, it also needs the Movto handle.
    ''' </summary>
    Function ObterConsultaSaldoDetalhe(ByVal parListaDisponibilidadeFinanceira As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), ByVal parContaBancariaSelecionada As String, ByVal parListaContaContabil As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), ByVal parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraViewModel, ByVal parIncluiSaldoAtualDiferenteZero As Boolean, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)
    ''' <summary>
    ''' With no parameters, the report details come from state held outside the call.
    ''' </summary>
    Function ObterInformacoesRelatorio() As RelatorioPainelDisponibilidadeFinanceiraViewModel
    Function ObterSaldoContabilPainelDisponibilidade(ByVal parListaDisponibilidadeFinanceira As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), ByVal parFiltroDisponibilidade As FiltroPainelDisponibilidadeFinanceiraViewModel, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)
    Function ObterConsultaCaixaContaContabil(ByVal parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraViewModel, ByVal parListaCaixa As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), ByVal parIncluiSaldoAtualDiferenteZero As Boolean, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)
End Interface
