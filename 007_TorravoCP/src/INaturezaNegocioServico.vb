''' <summary>
''' Interface de Serviço das Naturezas
''' </summary>
Public Interface INaturezaNegocioServico

    ''' <summary>
    ''' Carrega as naturezas futuras do sistema com suas relações
    ''' </summary>
    ''' <param name="parTipoRelacionamento">Indica se os relacionamentos a serem carregados referentes às naturezas são 
    ''' para a importação orçamentária, para as ocorrências de cadastro utilizadas na contabilização dos lançamentos do sistema
    ''' ou se considera todos.</param>
    Function Inicializar(ByVal parDataVigencia As Date, _
                         ByVal parOrigemNatureza As enuOrigemNatureza, _
                         ByVal parTipoRelacionamento As enuTipoRelacionamento, _
                         Optional ByVal parOrigemRestosPagar As Boolean = False) As Boolean

#Region "Obter Negócios de Naturezas"
    ''' <summary>
    ''' Obtém todas as naturezas, sem os relacionamentos com o sistema
    ''' </summary>
    Function ObterTodasNaturezas(ByVal parNaturezas As Collection) As Boolean
    ''' <summary>
    ''' Obtém o dicionário de todas as naturezas 
    ''' </summary>
    Function ObterDicionarioTodasNaturezas(ByVal parNaturezas As Dictionary(Of Integer, INaturezaNegocio)) As Boolean
    ''' <summary>
    ''' Obtém todas as naturezas, sem os relacionamentos com o sistema,
    ''' de acordo com a origem da natureza negocio
    ''' </summary>
    Function ObterTodasNaturezasBaseOrigem(ByVal parNaturezas As Collection) As Boolean

    ''' <summary>
    ''' Obtém todas as naturezas de ultimo nível
    ''' </summary>
    Function ObterTodasNaturezasAnaliticas(ByVal parNaturezas As Collection, ByRef parMensagemErro As String) As Boolean


    ''' <summary>
    ''' Obtém todas as naturezas relacionadas
    ''' </summary>
    Function ObterNaturezasRelacionadas(ByVal parNaturezas As Collection) As Boolean
    ''' <summary>
    ''' Obtém as naturezas negócio que foram modificas pelo usuário (Atualmente as que possuem congelamento e descrição idêntica ao nível 1).
    ''' </summary>
    Function ObterNaturezasAlteradasPeloUsuario(ByVal parNaturezas As Collection) As Boolean
    ''' <summary>
    ''' Obtém todas as naturezas não relacionadas
    ''' </summary>
    Function ObterNaturezasNaoRelacionadas(ByVal parNaturezas As Collection) As Boolean

    ''' <summary>
    ''' Obtém as naturezas filhas de uma natureza pai
    ''' </summary>
    ''' <param name="parCodigoNaturezaPai">Código da natureza a ser pesquisada no pai das naturezas</param>
    ''' <param name="parNaturezasFilhas">Retorna coleção de naturezas</param>
    Function ObterNaturezasFilhasPorCodigoPai(ByVal parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean
    ''' <summary>
    ''' Obtém os filhos das naturezas pai de acordo com a origem da natureza negocio
    ''' </summary>
    Function ObterNaturezasFilhasPorCodigoPaiBaseOrigem(ByVal parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean

    ''' <summary>
    ''' Obtém as naturezas filhas relacionadas de uma natureza pai
    ''' </summary>
    ''' <param name="parCodigoNaturezaPai">Código da natureza a ser pesquisada no pai das naturezas</param>
    ''' <param name="parNaturezasFilhas">Retorna coleção de naturezas</param>
    Function ObterNaturezasFilhasRelacionadasPorCodigoPai(ByVal parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean

    ''' <summary>
    ''' Obtem as naturezas filhas que foram modificas pelo usuário (Atualmente as que possuem congelamento e descrição idêntica ao nível 1).
    ''' </summary>
    ''' <param name="parCodigoNaturezaPai">Código da natureza a ser pesquisada no PAI das naturezas</param>
    ''' <param name="parNaturezasFilhas">Retorna coleção de naturezas</param>
    Function ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(ByVal parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean

    ''' <summary>
    ''' Obtém as naturezas filhas não relacionadas de uma natureza pai
    ''' </summary>
    ''' <param name="parCodigoNaturezaPai">Código da natureza a ser pesquisada no pai das naturezas</param>
    ''' <param name="parNaturezasFilhas">Retorna coleção de naturezas</param>
    Function ObterNaturezasFilhasNaoRelacionadasPorCodigoPai(ByVal parCodigoNaturezaPai As String, ByRef parNaturezasFilhas As Collection) As Boolean
#End Region

#Region "Formatação"
    ''' <summary>
    ''' Formata a string da natureza
    ''' </summary>
    Function ObterNaturezaFormatada(ByRef parNatureza As String) As String
#End Region

#Region "SQLs"
    ''' <summary>
    ''' Obtém o SQL de naturezas analíticas ordenado
    ''' </summary>
    Function SQLObterTodasNaturezasAnaliticasOrdenadas() As String

    ''' <summary>
    ''' Obter todas as naturezas sintéticas e analíticas.
    ''' </summary>
    Function SQLObterTodasNaturezasAnaliticas() As String
#End Region

#Region "Obtém Negócios de Naturezas Por Codigo"

    ''' <summary>
    ''' Parameterless: its answer comes from the instance's current state, not from an argument.
    ''' </summary>
    Function ExisteNaturezaRelacionada() As Boolean

    ''' <summary>
    ''' Verifica se existe ocorrencia de cadastro, utilizada nos lançamentos padronizados do sistema,relacionada com as naturezas negocios.
    ''' </summary>
    Function ExisteOcorrenciaCadastrada() As Boolean

    ''' <summary>
    ''' Obtem a natureza pelo seu código
    ''' </summary>
    ''' <param name="parCodigoNatureza">Código da natureza</param>
    ''' <param name="parNatureza">Negócio da natureza pesquisada</param>
    ''' <param name="parMensagemErro">Mensagem de erro caso ocorra</param>
    Function ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String, _
                                    ByRef parNatureza As INaturezaNegocio, _
                                    ByRef parMensagemErro As String, _
                                    Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean

    ''' <summary>
    ''' Obtém os negocios
    ''' </summary>
    ''' <param name="parCodigoNatureza">Código da natureza a ser pesquisada</param>
    ''' <param name="parListaNatureza">Retorna coleção de negocios</param>
    ''' <returns>Apenas a natureza de ultimo nível é retornado, um única natureza nas naturezas filhas também fica vazio, não carrega as naturezas pais, apenas a filha</returns>
    Function ObterNaturezaEFilhasPorCodigo(ByVal parCodigoNatureza As String, ByRef parListaNatureza As List(Of INaturezaNegocio), ByRef parMensagemErro As String, _
                                           Optional ByVal parBuscaNaturezasRelacionadas As Boolean = True) As Boolean
#End Region

#Region "Relacionar Natureza(s) - Com Plano Conta e Troca"

    ''' <summary>
    ''' Remove o relacionamento existente
    ''' </summary>
    ''' <remarks>Somente é possível remover a última vigência, já que o relacionamento é até a última vigência.</remarks>
    Function ExcluirRelacionamento(ByVal parNaturezas As INaturezaNegocio) As Boolean

    ''' <summary>
    ''' Remove todas as naturezas da coleção interna
    ''' </summary>
    Function RemoverTodasNaturezas() As Boolean

    ''' <summary>
    ''' Remove todos relacionamentos existentes tanto da negócio como do DomainObject
    ''' </summary>
    ''' <remarks>A remoção só é feita na última vigência</remarks>
    Function RemoverTodosRelacionamentos() As Boolean
    ''' <summary>
    ''' Remove todos os relacionamentos da base de origem
    ''' </summary>
    Function RemoverTodosRelacionamentosBaseOrigem() As Boolean

    ''' <summary>
    ''' Relaciona automaticamente as naturezas analíticas do bimestre de exportação com as naturezas analíticas do sistema
    ''' </summary>
    Function RelacionarAutomaticamenteNegocioESistema(ByVal parNaoRelacionaNaturezasSistemacomMovto As Boolean, _
                                                      ByRef parAtualizaProgresso As IAtualizarProgresso, _
                                                      ByVal parReplicaExercicioAnterior As Boolean) As Boolean

    ''' <summary>
    ''' Realiza o relacionamento das naturezas do negócio com uma natureza do sistema
    ''' </summary>
    ''' <param name="parNaturezaNegocio">Natureza do negócio a ser relacionada</param>
    ''' <param name="parNaturezaSistema">Natureza do sistema a ser relacionada</param>
    Function GravarRelacionamentoComNaturezaSistema(ByVal parNaturezaNegocio As INaturezaNegocio, ByVal parNaturezaSistema As INaturezaNegocio) As Boolean

    ''' <summary>
    ''' Finaliza a vigência dos relacionamentos de da ano base de origem para os relacionamentos que ainda não possuem fim da vigência...
    ''' </summary>
    ''' <history>
    ''' Data     Comentário 
    ''' 07/02/13 Implementado a função e seu comentário.
    ''' </history> 
    Function FinalizaVigenciaExercicioAnterior() As Boolean

#End Region


End Interface
