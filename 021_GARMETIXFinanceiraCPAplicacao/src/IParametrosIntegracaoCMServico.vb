Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Interface de parâmetros de integração com CM
''' </summary>
''' <remarks></remarks>
Public Interface IParametrosIntegracaoCMServico
    Inherits IDisposable

    ''' <summary>
    ''' Adiciona o relacionamento de parâmetros
    ''' </summary>
    ''' <param name="parParametro">Entidade de parâmetros</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Adicionar(ByVal parParametro As ParametrosIntegracaoCMViewModel, ByVal parDatabaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Atualiza a entidade de parametros com auditoria. 
    ''' </summary>
    ''' <param name="parParametro">Entidade de parametros</param>
    ''' <param name="parDatabaseCPC">Database do exercício que será atualizado</param>
    ''' <param name="parDataBaseMovto">Database para gravar a auditoria, banco de dados movimento do exercído que está operando</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Atualizar(ByVal parParametro As ParametrosIntegracaoCMViewModel, ByVal parDatabaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Remove o registro de parâmetros da base do CM
    ''' </summary>
    ''' <param name="parCdUG">Código da unidade gestora que será filtrada para remover o registro de parâmetros</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Remover(ByVal parCdUG As Short, ByVal parDatabaseCPC As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Obtém os parâmetros da base eRP
    ''' </summary>
    ''' <returns>Retorna uma entidade de parâmetros</returns>
    ''' <remarks></remarks>
    Function Obter(ByVal parCdUG As Short, ByVal parDatabaseCPC As VBLibrary.DAODatabase) As ParametrosIntegracaoCMViewModel

    ''' <summary>
    ''' Obtém todos os parâmetros
    ''' </summary>
    ''' <returns>Retorna uma lista de parâmetros</returns>
    ''' <remarks></remarks>
    Function ObterTodos(ByVal parDatabaseCPC As VBLibrary.DAODatabase) As List(Of ParametrosIntegracaoCMViewModel)

    ''' <summary>
    ''' Adiciona o registro de parâmetros da base do CM. Essa adição é acessando o servidor de CM
    ''' com base em jogar nas tabelas existentes.
    ''' </summary>
    ''' <param name="parParametro">Entidade do parâmetro que será adicionada à tabela</param>
    ''' <returns>Retorna um boolean</returns>
    ''' <remarks></remarks>
    Function AdicionarCM(ByVal parParametro As ParametrosIntegracaoCMViewModel, ByVal parExercicio As Short, ByVal parDatabaseCM As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Atualiza a entidade de parametros do CM, sem auditoria. Essa atualização é diretamente com o CM.
    ''' Não tem auditoria porque a atualização é somente em campos de integração.
    ''' </summary>
    ''' <param name="parParametro">Database de parâmetros gravando no CM</param>
    ''' <param name="parExercicio">Exercício que será atualizado</param>
    ''' <returns>Retorna boolean</returns>
    ''' <remarks></remarks>
    Function AtualizarCM(ByVal parParametro As ParametrosIntegracaoCMViewModel, ByVal parExercicio As Short, ByVal parDatabaseCM As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Obtém os parâmetros da base do CM. Esses parâmetros são obtidos com base no exercício que está sendo
    ''' lido no DAODatabase de CM
    ''' </summary>
    ''' <param name="parCdUG">Código da unidade gestora que será filtrada</param>
    ''' <param name="parExercicio">Exercído que será filtrado</param>
    ''' <param name="parDatabaseCM">Conexão do CM com um exercício específico</param>
    ''' <returns>Retorna uma entidade de parâmetros</returns>
    ''' <remarks></remarks>
    Function ObterCM(ByVal parCdUG As Short, ByVal parExercicio As Short, ByVal parDatabaseCM As VBLibrary.DAODatabase) As ParametrosIntegracaoCMViewModel

    ''' <summary>
    ''' Remove o registro de parâmetros da base do CM. Essa remoção é acessando o servidor de CM
    ''' com base em jogar nas tabelas existentes.
    ''' </summary>
    ''' <param name="parCdUG">Código da unidade gestora</param>
    ''' <returns>Retorna um boolean</returns>
    ''' <remarks></remarks>
    Function RemoverCM(ByVal parCdUG As Short, ByVal parExercicio As Short, ByVal parDatabaseCM As VBLibrary.DAODatabase) As Boolean

    ''' <summary>
    ''' Importa os parâmetros do exercício anterior para o exercício atual
    ''' </summary>
    ''' <param name="parExercicio">Exercício atual</param>
    ''' <param name="parDatabaseExercicioAnterior">Database do exercício anterior</param>
    ''' <param name="parDatabaseExercicioAtual">Database do exercício atual</param>
    ''' <param name="parDataBaseMovto">Database do movimento do exercício atual</param>
    ''' <returns>True se importado com sucesso, false caso contrário</returns>
    ''' <remarks></remarks>
    Function ImportarExercicioAnterior(ByVal parExercicio As Short,
                                        ByVal parDatabaseExercicioAnterior As VBLibrary.DAODatabase,
                                        ByVal parDatabaseExercicioAtual As VBLibrary.DAODatabase, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

End Interface
