' Declares data access for AgenciaBacen records: lookup by id, listing all or filtered by an
' active flag, insert, update, bulk deactivation and delete. Each method runs against the
' DAODatabase the caller passes in.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IAgenciaBacenDAO
    Inherits IDisposable

    Function Obter(parID As Integer, parDatabasePA As DAODatabase) As AgenciaBacen
    Function ObterTodos(parDataBasePA As DAODatabase) As ICollection(Of AgenciaBacen)
    ''' <summary>
    ''' This ObterTodos overload narrows the list by parAtivo, which is passed as a String rather
    ''' than a Boolean.
    ''' </summary>
    Function ObterTodos(parAtivo As String, parDataBasePA As DAODatabase) As ICollection(Of AgenciaBacen)
    Function Adicionar(parAgencia As AgenciaBacen, parDataBasePA As DAODatabase) As Boolean
    Function Atualizar(parAgencia As AgenciaBacen, parDataBasePA As DAODatabase) As Boolean
    Function DesativarTodosCadastros(parDataBasePPA As DAODatabase) As Boolean
    Function Excluir(parId As Integer, parDataBasePA As DAODatabase) As Boolean

End Interface
