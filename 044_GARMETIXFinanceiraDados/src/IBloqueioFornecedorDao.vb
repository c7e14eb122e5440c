' Declares add, update and per-supplier listing of BloqueioFornecedor records against a given
' database.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IBloqueioFornecedorDao
    Inherits IDisposable

    Function Adicionar(parBloqueio As BloqueioFornecedor, parDataBasePA As DAODatabase) As Boolean
    Function Atualizar(parBloqueio As BloqueioFornecedor, parDataBasePA As DAODatabase) As Boolean
    ''' <summary>
    ''' The listing is keyed by a Short management-unit code together with an Integer supplier code.
    ''' </summary>
    Function ObterTodosPorFornecedor(parCodigoUnidadeGestor As Short, parCodigoFornecedor As Integer, parDataBasePA As DAODatabase) As ICollection(Of BloqueioFornecedor)

End Interface
