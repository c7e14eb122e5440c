' Disposable contract for bank statement movements in which every member receives the DAODatabase
' handle to work against, so the caller picks the connection for each call.
Imports System
Imports System.Collections.Generic

Imports VBLibrary

Public Interface IMovimentacaoExtratoBancarioServico
    Inherits IDisposable

    ''' <summary>
    ''' parTodos is a Boolean switch passed alongside the statement id, and the movements come back
    ''' as an ICollection rather than a List.
    ''' </summary>
    Function ObterMovimentacaoExtratoBancario(ByVal parIdExtratoBancario As Int32, ByVal parTodos As Boolean, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of MovimentacaoExtratoBancarioViewModel)
    Function Obter(ByVal parId As System.Int32, ByVal parDataBaseMvto As DAODatabase) As MovimentacaoExtratoBancarioViewModel
    Function Adicionar(ByVal parMovimentacaoExtratoViewModel As MovimentacaoExtratoBancarioViewModel, ByVal parDataBaseMvto As DAODatabase) As Boolean
    Function Remover(ByVal parMovimentacaoExtratoViewModel As MovimentacaoExtratoBancarioViewModel, ByVal parDataBaseMvto As DAODatabase) As Boolean
    Function AtualizarSituacao(ByVal parMovimentacaoExtrato As MovimentacaoExtratoBancarioViewModel, ByVal parDataBaseMvto As DAODatabase) As Boolean
    ''' <summary>
    ''' Both Montar members return a String: one built from a single movement id, the other from a
    ''' collection of reconciliation view models.
    ''' </summary>
    Function MontarInformacoesAdicionaisExtrato(ByVal parIdMovimentacaoExtrato As Int32, ByVal parDataBaseMvto As DAODatabase) As String
    Function MontarInformacaoMovimentacao(ByVal parListaConciliacao As ICollection(Of ConciliacaoExtratoBancarioViewModel), ByVal parDataBaseMvto As DAODatabase) As String
End Interface
