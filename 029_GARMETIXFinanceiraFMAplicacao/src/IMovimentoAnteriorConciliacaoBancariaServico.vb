' Disposable contract keyed by the Int16 parCodigoUnidadeGestora plus the Int32
' parNumeroSequencia; Obter and Remover need both values, while Adicionar takes the whole view
' model.
Imports VBLibrary

Public Interface IMovimentoAnteriorConciliacaoBancariaServico
    Inherits IDisposable

    Function Adicionar(ByVal parMovimentoAnterior As MovimentoAnteriorConciliacaoBancariaViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean
    Function Obter(ByVal parCodigoUnidadeGestora As System.Int16, ByVal parNumeroSequencia As System.Int32, ByVal parDataBaseMovto As DAODatabase) As MovimentoAnteriorConciliacaoBancariaViewModel
    Function Remover(ByVal parCodigoUnidadeGestora As System.Int16, ByVal parNumeroSequencia As System.Int32, ByVal parDataBaseMovto As DAODatabase) As Boolean
End Interface
