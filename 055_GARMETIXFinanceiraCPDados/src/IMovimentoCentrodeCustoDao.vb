' Declares disposable storage of MovimentoCentrodeCusto entries. It finds them by sequence or by
' commitment and changes them as whole objects.
Imports GARMETIX.Financeira.CP.Dominio
Imports System.Collections.Generic
Imports VBLibrary

Public Interface IMovimentoCentrodeCustoDao
    Inherits IDisposable

    ''' <summary>
    ''' The sequence number is only unique together with the managing unit passed alongside it.
    ''' </summary>
    Function ObterPorSequencia(ByVal parcdUnidadeGestora As Short, ByVal parNrSequencia As Integer, ByVal db As DAODatabase) As MovimentoCentrodeCusto
    Function ObterTodos(ByVal db As DAODatabase) As ICollection(Of MovimentoCentrodeCusto)
    ''' <summary>
    ''' A commitment is identified by managing unit, issue year, number string and a Short id, all
    ''' four together.
    ''' </summary>
    Function ObterPorEmpenho(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parNrEmpenho As String, ByVal paridEmpenho As Short, ByVal db As DAODatabase) As MovimentoCentrodeCusto

    Function Adicionar(ByVal parMovimentoCentrodeCusto As MovimentoCentrodeCusto, ByVal db As DAODatabase) As Boolean
    Function Atualizar(ByVal parMovimentoCentrodeCusto As MovimentoCentrodeCusto, ByVal db As DAODatabase) As Boolean
    Function Excluir(ByVal parMovimentoCentrodeCusto As MovimentoCentrodeCusto, ByVal db As DAODatabase) As Boolean

End Interface
