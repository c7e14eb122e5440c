' Data-access contract for chronological order definitions on the PPA database. Besides entity
' reads and writes, it offers reads limited to published orders, code generation, repositioning of
' an order, and a SQL builder that needs no database.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IOrdemCronologicaDao
    Inherits IDisposable

#Region "Métodos"

    ''' <summary>
    ''' Both Retornar methods take only the database, so they return the latest stored values rather
    ''' than values tied to a given entity.
    ''' </summary>
    Function RetornarUltimoIdInserido(ByVal parDataBasePPA As DAODatabase) As Integer

    Function RetornarUltimaOrdemInserido(ByVal parDataBasePPA As DAODatabase) As Integer
    Function Obter(ByVal parId As Int32, ByVal parDataBasePPA As DAODatabase) As OrdemCronologica
    Function ObterTodas(ByVal parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologica)
    Function Adicionar(ByVal parOrdemCronologica As OrdemCronologica, ByVal parDatabasePPA As DAODatabase) As OrdemCronologica
    Function Atualizar(ByVal parOrdemCronologica As OrdemCronologica, ByVal parDatabasePPA As DAODatabase) As OrdemCronologica
    Function Remover(ByVal parId As Int32, ByVal parDatabasePPA As DAODatabase) As Boolean
    Function GerarCodigo(ByVal parDatabasePPA As DAODatabase) As Int32
    ''' <summary>
    ''' Sets one order's position as a Short and stores the user and timestamp the caller provides.
    ''' </summary>
    Function AtualizarOrdem(ByVal parId As Integer, ByVal parOrdem As Short, ByVal parUsuario As Short, ByVal parDataHora As Date, ByVal parDatabasePPA As DAODatabase) As Boolean
    Function ObterPublicadaPorCodigo(ByVal parListaUnidadeGestora As String, ByVal parCodigo As Int32, ByVal parDataBasePPA As DAODatabase) As OrdemCronologica
    Function ObterTodasPublicadas(ByVal parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologica)

    Function ObterSQLConsulta(ByVal parListaUnidadeGestora As String) As String

#End Region

End Interface
