' Declares a disposable contract over ConciliacaoExtratoBancarioViewModel records. Four readers
' return collections and use only the parDataBaseMvto handle, while Adicionar and Remover also
' take parDataBasePPA. Adicionar works on a whole list plus a product id; Remover works on one
' record plus a Boolean switch.
Option Strict On
Option Explicit On

Imports VBLibrary

Imports GARMETIX.Financeira.FM.Dominio
Imports AutoMapper

Public Interface IConciliacaoExtratoBancarioServico

    Inherits IDisposable

    ''' <summary>
    ''' Even a lookup by a single Integer id returns a collection, so callers handle a collection
    ''' rather than one record.
    ''' </summary>
    Function Obter(ByVal parId As Integer, _
                   ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancarioViewModel)

    ''' <summary>
    ''' Accepts a concrete List rather than an ICollection, so callers holding another collection
    ''' type must convert it first. The lowercase boolean is the same type as Boolean, because VB
    ''' keywords ignore case.
    ''' </summary>
    Function Adicionar(ByVal parLstConciliacaoExtratoBancarioViewModel As List(Of ConciliacaoExtratoBancarioViewModel), _
                    ByVal parIdProdutoFinanceiro As Integer, _
                    ByVal parDataBaseMvto As DAODatabase, _
                    ByVal parDataBasePPA As DAODatabase) As boolean

    ''' <summary>
    ''' Exposes a caller-chosen Boolean, parAtualizaConciliacaoMovimento, alongside the single
    ''' record being removed.
    ''' </summary>
    Function Remover(ByVal parConciliacaoExtratoBancarioViewModel As ConciliacaoExtratoBancarioViewModel, _
                     ByVal parAtualizaConciliacaoMovimento As Boolean, _
                     ByVal parDataBaseMvto As DAODatabase, _
                     ByVal parDataBasePPA As DAODatabase) As boolean

    Function ObterMovimentacaoExtrato(ByVal parIdMovimentoExtrato As Integer, _
                                 ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancarioViewModel)

    Function ObterPorLancamentoSistema(ByVal parNumeroLancamento As Integer, _
                                       ByVal parCodigoUnidadeGestora As Short, _
                                       ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancarioViewModel)

    ''' <summary>
    ''' Takes a whole view model rather than an id and returns a collection.
    ''' </summary>
    Function ObterTodosVinculos(ByVal parConciliacaoExtratoBancario As ConciliacaoExtratoBancarioViewModel, _
                                ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoExtratoBancarioViewModel)
End Interface
