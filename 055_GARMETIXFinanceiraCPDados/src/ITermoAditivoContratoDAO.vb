' Declares disposable persistence for TermoAditivoContrato. A record is identified by an Integer
' unit, an Integer contract year, a String contract number and a String addendum number, and
' Remover, Obter and ExisteTermoAditivoContrato all take that four-part key. Adicionar returns a
' TermoAditivoContrato while Atualizar returns nothing. Every member takes a parDataBasePPA
' argument.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface ITermoAditivoContratoDAO
    Inherits IDisposable

    Function Adicionar(ByVal parTermoAditivo As TermoAditivoContrato, ByVal parDataBasePPA As DAODatabase) As TermoAditivoContrato
    Sub Atualizar(ByVal parTermoAditivo As TermoAditivoContrato, ByVal parDataBasePPA As DAODatabase)


    Function Remover(ByVal parUnidadeGestora As Integer, ByVal parAnoContrato As Integer, ByVal parNumeroContrato As String, ByVal parNumeroTermoAditivo As String, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function Obter(ByVal parUnidadeGestora As Integer, ByVal parAnoContrato As Integer, ByVal parNumeroContrato As String, ByVal parNumeroTermoAditivo As String, ByVal parDataBasePPA As DAODatabase) As TermoAditivoContrato
    ''' <summary>
    ''' The two ObterPorContrato overloads differ in their parameter lists. This one takes an
    ''' Integer contratoId, and the next takes the unit, year and number triple, so VB picks between
    ''' them by the arguments given.
    ''' </summary>
    Function ObterPorContrato(ByVal contratoId As Integer, ByVal parDataBasePPA As DAODatabase) As IEnumerable(Of TermoAditivoContrato)
    Function ObterPorContrato(ByVal parUnidadeGestora As Integer, ByVal parAnoContrato As Integer, ByVal parNumeroContrato As String, ByVal parDataBasePPA As DAODatabase) As IEnumerable(Of TermoAditivoContrato)
    Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of TermoAditivoContrato)
    Function ExisteTermoAditivoContrato(ByVal parUnidadeGestora As Integer, ByVal parAnoContrato As Integer, ByVal parNumeroContrato As String, ByVal parNumeroTermo As String, ByVal parDataBasePPA As DAODatabase) As Boolean

End Interface
