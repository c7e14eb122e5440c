' Declares a disposable service contract for BloqueioPagamentoEmpenhoViewModel records. Every
' member works against a parDataBaseMovto handle that the caller passes in. Four members share one
' key: a Short unit code, a Short issue year, a String number and an Integer liquidation sequence.
Option Strict On
Option Explicit On

Imports VBLibrary

''' <summary>
''' Because the interface inherits IDisposable, callers that obtain an implementation should dispose
''' it, for example with a Using block. The database connection arrives as a parameter on each call.
''' </summary>
Public Interface IBloqueioPagamentoEmpenhoServico

    Inherits IDisposable

    ''' <summary>
    ''' Adicionar and DesbloquearPagamento both take a whole view model and report their outcome
    ''' only through the Boolean return, so callers must check it.
    ''' </summary>
    Function Adicionar(ByVal parBloqueioPagamento As BloqueioPagamentoEmpenhoViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean

    Function DesbloquearPagamento(ByVal parBloqueioPagamento As BloqueioPagamentoEmpenhoViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' Returns a single view model for the key, while ObterTodosPorEmpenhoNumeroLiquidacao returns
    ''' a collection for the same four values. Unit code and year are Short, so they must fit in
    ''' -32768 to 32767; a year such as 2024 fits.
    ''' </summary>
    Function ObterEmAbertoPorEmpenhoNumeroLiquidacao(ByVal parCodigoUnidadeGestora As Short, _
                                                      ByVal parAnoEmissao As Short, _
                                                      ByVal parNumeroEmpenho As String, _
                                                      ByVal parNumeroSequenciaLiquidacao As Integer, _
                                                      ByVal parDataBaseMovto As DAODatabase) As BloqueioPagamentoEmpenhoViewModel

    Function ObterTodosPorEmpenhoNumeroLiquidacao(ByVal parCodigoUnidadeGestora As Short, _
                                                      ByVal parAnoEmissao As Short, _
                                                      ByVal parNumeroEmpenho As String, _
                                                      ByVal parNumeroSequenciaLiquidacao As Integer, _
                                                      ByVal parDataBaseMovto As DAODatabase) As ICollection(Of BloqueioPagamentoEmpenhoViewModel)

    ''' <summary>
    ''' Answers with a Boolean for the same four-part key as the two lookups, so callers can test
    ''' without loading a view model.
    ''' </summary>
    Function VerificarBloqueioPagamento(ByVal parCodigoUnidadeGestora As Short, _
                                  ByVal parAnoEmissao As Short, _
                                  ByVal parNumeroEmpenho As String, _
                                  ByVal parNumeroSequenciaLiquidacao As Integer, _
                                  ByVal parDataBaseMovto As DAODatabase) As Boolean


    ''' <summary>
    ''' Removes by the four-part key rather than by view model, unlike Adicionar, which takes a full
    ''' view model.
    ''' </summary>
    Function RemoverPorEmpenhoNumeroLiquidacao(ByVal parCodigoUnidadeGestora As Short, _
                                         ByVal parAnoEmissao As Short, _
                                         ByVal parNumeroEmpenho As String, _
                                         ByVal parNumeroSequenciaLiquidacao As Integer, _
                                         ByVal parDataBaseMovto As DAODatabase) As Boolean

    
End Interface
