' Declares a disposable read service for TipoDespesaRPPSViewModel, keyed by a String code, with a
' full List and a listing view model.
Imports VBLibrary

Public Interface ITipoDespesaRPPSServico
    Inherits IDisposable

    Function Obter(ByVal parCodigo As String, ByVal parDataBaseMovto As DAODatabase) As TipoDespesaRPPSViewModel
    Function ObterTodos(ByVal parDataBaseMovto As DAODatabase) As List(Of TipoDespesaRPPSViewModel)
    Function Consultar(ByVal parDataBaseMovto As DAODatabase) As TipoDespesaRPPSViewModel
End Interface
