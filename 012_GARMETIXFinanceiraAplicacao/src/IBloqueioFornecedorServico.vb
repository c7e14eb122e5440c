' Declares blocking a supplier, lifting a block, fetching the open block for a supplier within a
' managing unit, and checking whether a supplier is blocked.
Imports VBLibrary

Public Interface IBloqueioFornecedorServico
    Inherits IDisposable

    Function Adicionar(parBloqueioPagamento As BloqueioFornecedorViewModel, parDataBasePA As DAODatabase) As Boolean
    Function Desbloquear(parBloqueioPagamento As BloqueioFornecedorViewModel, parDataBasePA As DAODatabase) As Boolean
    Function ObterEmAbertoPorFornecedor(parCodigoUnidadeGestora As Short, parCodigoFornecedor As Integer, parDataBasePA As DAODatabase) As BloqueioFornecedorViewModel
    ''' <summary>
    ''' Takes two databases and returns a message through ByRef parMsg besides the Boolean.
    ''' </summary>
    Function VerificaFornecedorBloqueado(parCodigoUnidadeGestora As Short, parCodigoFornecedor As Integer, parDataBasePA As DAODatabase, parDataBaseMovto As DAODatabase, ByRef parMsg As String) As Boolean
End Interface
