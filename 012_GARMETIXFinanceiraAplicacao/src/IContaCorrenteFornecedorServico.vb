' Supplier bank account contract keyed by supplier code, with optional narrowing by bank code, all
' through the PPA database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IContaCorrenteFornecedorServico
    Inherits IDisposable

    Function ObterPadrao(parCodigoFornecedor As Integer, parDataBasePPA As DAODatabase) As ContaCorrenteFornecedorViewModel
    ''' <summary>
    ''' ObterTodos and Consultar each have a form filtered by bank. ObterTodos(7, db) and
    ''' ObterTodos(7, 2, db) are chosen by argument count.
    ''' </summary>
    Function ObterTodos(parCodigoFornecedor As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaCorrenteFornecedorViewModel)
    Function ObterTodos(parCodigoFornecedor As Integer, parCodigoBanco As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ContaCorrenteFornecedorViewModel)
    Function Consultar(parCodigoFornecedor As Integer, parDataBasePPA As DAODatabase) As ContaCorrenteFornecedorViewModel
    Function Consultar(parCodigoFornecedor As Integer, parCodigoBanco As Integer, parDataBasePPA As DAODatabase) As ContaCorrenteFornecedorViewModel
    Function Adicionar(parContaCorrenteFornecedor As ContaCorrenteFornecedorViewModel, parDataBasePPA As DAODatabase) As Boolean

End Interface
