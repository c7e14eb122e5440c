' Declares a disposable contract over ConciliacaoBancariaBloqueioViewModel records scoped by an
' Integer product id. Every call works against a parDataBaseMvto handle. Adicionar and Remover
' both key on a date plus the product id, and the two read members also take a parDataLimite date.
Option Strict On
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.FM.Dominio

Public Interface IConciliacaoBancariaBloqueioServico

    Inherits IDisposable

    ''' <summary>
    ''' Takes the day and the month as separate Short values besides the full date parDtBloqueio, so
    ''' the contract does not derive one from the other.
    ''' </summary>
    Function Adicionar(ByVal parDtBloqueio As Date,
                       ByVal parDiaBloqueio As Short,
                       ByVal parMesBloqueio As Short,
                       ByVal parIdProdutoFinanceiro As Integer,
                       ByVal parDataBaseMvto As DAODatabase) As Boolean


    ''' <summary>
    ''' Removal needs only the date and the product id, not the day and month values passed to
    ''' Adicionar.
    ''' </summary>
    Function Remover(ByVal parDtBloqueio As Date,
                     ByVal parIdProdutoFinanceiro As Integer,
                     ByVal parDataBaseMvto As DAODatabase) As Boolean

    Function ObterBloqueioProdutoFinanceiro(ByVal parIdProdutoFinanceiro As Integer,
                                            ByVal parDataLimite As Date,
                                            ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ConciliacaoBancariaBloqueioViewModel)

    ''' <summary>
    ''' Returns a Boolean for a conciliation date, using the same product id and limit date that
    ''' ObterBloqueioProdutoFinanceiro takes.
    ''' </summary>
    Function ValidarDataBloqueio(ByVal parDtConciliacao As Date, _
                                 ByVal parIdProdutoFinanceiro As Integer, _
                                 ByVal parDataLimite As Date, _
                                 ByVal parDataBaseMvto As DAODatabase) As Boolean

End Interface
