' Declares a disposable service for central-bank agency records: read one by ID, list all or
' filter by an active flag passed as a string, add, update, delete and bulk import from a
' collection, each against the database the caller passes.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IAgenciaBacenServico
    Inherits IDisposable

    Function Obter(parID As Integer, parDatabasePA As DAODatabase) As AgenciaBacenViewModel
    Function ObterTodos(parDataBasePA As DAODatabase) As ICollection(Of AgenciaBacenViewModel)
    Function ObterTodos(parAtivo As String, parDataBasePA As DAODatabase) As ICollection(Of AgenciaBacenViewModel)
    Function Adicionar(parAgencia As AgenciaBacenViewModel, parDataBasePA As DAODatabase) As Boolean
    Function Atualizar(parAgencia As AgenciaBacenViewModel, parDataBasePA As DAODatabase) As Boolean
    Function Excluir(parId As Integer, parDataBasePA As DAODatabase) As Boolean
    Function Importar(parListaAgencias As ICollection(Of AgenciaBacenViewModel), parDataBasePA As DAODatabase) As Boolean
End Interface
