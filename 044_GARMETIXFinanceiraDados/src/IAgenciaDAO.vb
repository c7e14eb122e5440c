' Declares data access for Agencia records. It covers listings by bank id, by bank code or limited
' to agencies linked to bank accounts, along with insert, update, delete and two bulk
' deactivations. It also offers single-agency lookups and checks on links to bank accounts and
' financial products. Every method receives the DAODatabase to run against, and the interface
' inherits IDisposable, so callers should dispose implementations.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IAgenciaDAO
    Inherits IDisposable

    Function ObterTodos(parDataBasePA As DAODatabase) As ICollection(Of Agencia)
    Function ObterTodosVinculadosContasBancarias(parDataBasePA As DAODatabase) As ICollection(Of Agencia)
    Function ObterPorBanco(parIdBanco As Integer, parDataBasePA As DAODatabase) As ICollection(Of Agencia)
    Function ObterPorCodigoBanco(parCodigoBanco As Short, parDataBasePA As DAODatabase) As ICollection(Of Agencia)
    Function Adicionar(parAgencia As Agencia, parDataBasePA As DAODatabase) As Boolean
    Function Atualizar(parAgencia As Agencia, parDataBasePA As DAODatabase) As Boolean
    ''' <summary>
    ''' Deactivation is scoped by a Short bank code, while DesativarTodosCadastrosNaoVinculados
    ''' takes no key and works on the unlinked records as a whole.
    ''' </summary>
    Function DesativarTodosCadastrosBanco(parcdBanco As Short, parDataBasePPA As DAODatabase) As Boolean
    Function DesativarTodosCadastrosNaoVinculados(parDataBasePPA As DAODatabase) As Boolean
    Function Excluir(parIdAgencia As Integer, parDataBasePA As DAODatabase) As Boolean
    ''' <summary>
    ''' Returns a String rather than Agencia objects; the municipality and neighbourhood filters
    ''' default to Nothing, and the active-only switch defaults to False.
    ''' </summary>
    Function ObterPorBairroEBanco(parDataBasePA As DAODatabase, parBanco As Banco, Optional parMunicipio As Municipio = Nothing, Optional parBairro As Bairro = Nothing, Optional parSomenteCadastrosAtivos As Boolean = False) As String
    ''' <summary>
    ''' One overload finds an agency by bank code and agency code, both Short; the other finds it by
    ''' integer id.
    ''' </summary>
    Function ObterAgencia(parCdBanco As Short, parcdAgencia As Short, parDataBasePA As DAODatabase) As Agencia
    Function ObterAgencia(parID As Integer, parDataBasePA As DAODatabase) As Agencia
    Function ObterDadosContaBancariaVinculada(parIdAgencia As Integer, parDataBasePA As DAODatabase) As String
    ''' <summary>
    ''' Returns a Boolean, so a caller can test for open financial-product links before deleting or
    ''' deactivating an agency.
    ''' </summary>
    Function VerificarSePossuiRelacionamentoProdutoFinanceiroNaoEncerrado(parIdAgencia As Integer, parDataBasePA As DAODatabase) As Boolean
    Function ObterPorPostoAtendimento(parIdPostoAtendimento As Integer, parDatabasePA As DAODatabase) As Agencia

End Interface
