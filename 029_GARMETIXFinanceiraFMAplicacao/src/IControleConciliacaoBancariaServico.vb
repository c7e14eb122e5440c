' Declares a disposable contract over ControleConciliacaoBancariaViewModel records keyed by a
' Short unit code and an Integer sequence number, with every member using only a PPA handle. Obter
' and Remover add a Short exercise year to that key, and ObterRegularizacaoTCERJ adds a date
' instead. ObterMesConciliado adds a Boolean, and the other readers use the two-part key alone,
' returning collections or a Boolean.
Option Strict On
Option Explicit On

Imports VBLibrary

Public Interface IControleConciliacaoBancariaServico

    Inherits IDisposable

    Function Adicionar(ByVal parControleConciliacaoBancaria As ControleConciliacaoBancariaViewModel, _
                       ByVal parDatabasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Obter and Remover share the same three-part key, so the values used to read a record can
    ''' also remove it.
    ''' </summary>
    Function Obter(ByVal parCodigoUnidadeGestora As Short, _
                   ByVal parNumeroSequencia As Integer, _
                   ByVal parExercicio As Short, _
                   ByVal parDataBasePPA As DAODatabase) As ControleConciliacaoBancariaViewModel

    Function Remover(ByVal parCodigoUnidadeGestora As Short, _
                     ByVal parNumeroSequencia As Integer, _
                     ByVal parExercicio As Short, _
                     ByVal parDataBasePPA As DAODatabase) As Boolean

    Function ObterRegularizacaoTCERJ(ByVal parCodigoUnidadeGestora As Short, _
                                     ByVal parNumeroSequencia As Integer, _
                                     ByVal parDataConciliacao As Date, _
                                     ByVal parDataBasePPA As DAODatabase) As ControleConciliacaoBancariaViewModel

    ''' <summary>
    ''' ObterMesmoVinculo and ObterMesmoVinculoRegularizado have identical parameters and return
    ''' types and differ only by name.
    ''' </summary>
    Function ObterMesmoVinculo(ByVal parCodigoUnidadeGestora As Short, _
                               ByVal parNumeroSequencia As Integer, _
                               ByVal parDataBasePPA As DAODatabase) As ICollection(Of ControleConciliacaoBancariaViewModel)


    Function ObterMesmoVinculoRegularizado(ByVal parCodigoUnidadeGestora As Short, _
                                           ByVal parNumeroSequencia As Integer, _
                                           ByVal parDataBasePPA As DAODatabase) As ICollection(Of ControleConciliacaoBancariaViewModel)

    ''' <summary>
    ''' Answers with a Boolean for the two-part key instead of returning records.
    ''' </summary>
    Function ObterSeExisteCopiaPosterior(ByVal parCodigoUnidadeGestora As Short, _
                                         ByVal parNumeroSequencia As Integer, _
                                         ByVal parDataBasePPA As DAODatabase) As Boolean


    ''' <summary>
    ''' Returns an Integer rather than a Date, with parExercicioPosterior as a caller-chosen switch.
    ''' The spelling parcdUnidadeGestora differs only in case from the other members, and VB treats
    ''' it as the same name.
    ''' </summary>
    Function ObterMesConciliado(ByVal parcdUnidadeGestora As Short, _
                                ByVal parNumeroSequencia As Integer, _
                                ByVal parExercicioPosterior As Boolean, _
                                ByVal parDataBasePPA As DAODatabase) As Integer


End Interface
