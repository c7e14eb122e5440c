' Declares data access for a supplier's bank accounts. It covers the default account, all accounts
' at a given bank, the matching SQL text and insert.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IContaCorrenteFornecedorDao
    Inherits IDisposable

    Function ObterPadrao(parCodigoFornecedor As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ContaCorrenteFornecedor
    Function ObterTodos(parCodigoFornecedor As Integer, parCodigoBanco As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of ContaCorrenteFornecedor)
    ''' <summary>
    ''' Takes the same supplier and bank codes as ObterTodos but returns only the query text.
    ''' </summary>
    Function ObterSQLConsulta(parCodigoFornecedor As Integer, parCodigoBanco As Integer) As String
    Function Adicionar(parContaCorrenteFornecedor As ContaCorrenteFornecedor, parDataBasePPA As DAODatabase) As Boolean

End Interface
