' Declares the bank service: listing with an active-only flag, lookup by central-bank code or by
' ID, a selection returning one bank, add, update, delete, bulk import and an in-use check.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IBancoServico
    Inherits IDisposable

    Function ObterTodos(parSomenteCadastrosAtivos As Boolean, parDataBasePA As DAODatabase) As ICollection(Of BancoViewModel)
    Function ObterPorCodigo(parCodigoBacen As Short, parDataBasePA As DAODatabase) As BancoViewModel
    Function ObterPorId(parId As Integer, parDataBasePA As DAODatabase) As BancoViewModel
    Function Consultar(parSomenteCadastrosAtivos As Boolean, parDataBasePPA As DAODatabase) As BancoViewModel
    Function Adicionar(parBanco As BancoViewModel, parDataBasePA As DAODatabase) As Boolean
    Function Atualizar(parBanco As BancoViewModel, parDataBasePA As DAODatabase) As Boolean
    Function Excluir(parIdBanco As Integer, parDataBasePA As DAODatabase) As Boolean
    ''' <summary>
    ''' Importar also receives an agency service, so an implementation can reach agency operations
    ''' during a bank import.
    ''' </summary>
    Function Importar(parListaBanco As ICollection(Of BancoViewModel), parAgenciaServico As IAgenciaServico, parDataBasePA As DAODatabase) As Boolean
    Function BancoEmUso(parCodigo As Integer, parDataBasePA As DAODatabase, ByRef parMensagem As AutoStringBuilder) As Boolean
End Interface
