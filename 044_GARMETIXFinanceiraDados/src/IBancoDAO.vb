' Declares data access for Banco records: lookup by id or by bank code, listing with an
' active-only switch, insert, update, delete and bulk deactivation. Each call receives its
' DAODatabase.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface IBancoDAO
    Inherits IDisposable

    Function ObterPorId(parId As Integer, parDataBasePA As DAODatabase) As Banco
    Function ObterPorCodigo(parCdBanco As Integer, parDataBasePA As DAODatabase) As Banco
    Function ObterTodos(parSomenteCadastrosAtivos As Boolean, parDataBasePA As DAODatabase) As ICollection(Of Banco)
    Function Adicionar(parBanco As Banco, parDataBasePA As DAODatabase) As Boolean
    Function Atualizar(parBanco As Banco, parDataBasePA As DAODatabase) As Boolean
    Function DesativarTodosCadastros(parDataBasePA As DAODatabase) As Boolean
    Function Excluir(parIdBanco As Integer, parDataBasePA As DAODatabase) As Boolean

    ''' <summary>
    ''' Produces query text only, using the same active-only switch as ObterTodos, and needs no
    ''' database.
    ''' </summary>
    Function ObterSQLConsulta(parSomenteCadastrosAtivos As Boolean) As String

    ''' <summary>
    ''' A Boolean check on agency links, which a caller can consult before calling Excluir for the
    ''' same id.
    ''' </summary>
    Function VerificarSePossuiRelacionamentoAgencia(parId As Integer, parDataBasePA As DAODatabase) As Boolean

End Interface
