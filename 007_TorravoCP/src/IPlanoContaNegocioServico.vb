Imports VBLibrary

''' <summary>
''' parOrigemPlanoConta is passed ByRef to Inicializar, so the implementation can change the
''' caller's value. Collection arguments passed ByVal can be filled but not replaced. Those
''' passed ByRef, such as the Filhos lookups and BuscaRelacionadoPorIdSistema, may come back as
''' a different instance.
''' </summary>
Public Interface IPlanoContaNegocioServico
    ''' <param name="parIN_Base_Origem">Informação que define a qual exercício pertence o plano de contas (SISTEMA ou ORIGEM)</param>
    Function Inicializar(ByVal parDataVigencia As Date, _
                         ByRef parOrigemPlanoConta As enuOrigemPlanoConta,
                         ByVal parIN_Base_Origem As enuMSC_Base_Origem) As Boolean

#Region " Obtém Negócios de Plano de Contas"

    ''' <summary>
    ''' Obtém todos os planos de contas, sem os relacionamentos com o sistema
    ''' </summary>
    Function ObterTodosPlanoConta(ByVal parPlanoconta As Collection) As Boolean
    ''' <summary>
    ''' The dictionary is passed ByVal, so the caller must create it. The implementation can add
    ''' entries but cannot hand back a new dictionary.
    ''' </summary>
    Function ObterDicionarioTodosPlanoConta(ByVal parPlanoconta As Dictionary(Of Integer, IPlanoContaNegocio)) As Boolean
    ''' <summary>
    ''' Obtém todos os planos de contas analíticas, sem os relacionamentos com o sistema
    ''' </summary>
    Function ObterTodosPlanoContaAnaliticos(ByVal parPlanoconta As Collection) As Boolean

    ''' <summary>
    ''' Obtém os planos de contas relacionadas
    ''' </summary>
    Function ObterPlanoContaRelacionados(ByVal parPlanoconta As Collection) As Boolean

    ''' <summary>
    ''' Obtém os planos de contas não relacionados
    ''' </summary>
    Function ObterPlanoContaNaoRelacionados(ByVal parPlanoconta As Collection) As Boolean

    ''' <summary>
    ''' Obtém os planos de contas filhos de um plano de conta pai
    ''' </summary>
    ''' <param name="parCodigoPlanoContaPai">Código do plano de conta pai a ser pesquisado</param>
    ''' <param name="parPlanoContaFilhos">Coleção de planos de contas filhos</param>
    Function ObterPlanoContaFilhosPorCodigoPai(ByVal parCodigoPlanoContaPai As String, ByRef parPlanoContaFilhos As Collection) As Boolean

    ''' <summary>
    ''' Obtém os planos de contas filhos relacionados de um plano de conta pai
    ''' </summary>
    ''' <param name="parCodigoPlanoContaPai">Código do plano de conta pai a ser pesquisado</param>
    ''' <param name="parPlanoContaFilhos">Coleção de planos de contas filhos</param>
    Function ObterPlanoContaFilhosRelacionadosPorCodigoPai(ByVal parCodigoPlanoContaPai As String, ByRef parPlanoContaFilhos As Collection) As Boolean

    ''' <summary>
    ''' Obtém os planos de contas filhos não relacionados de um plano de conta pai
    ''' </summary>
    ''' <param name="parCodigoPlanoContaPai">Código do plano de conta pai a ser pesquisado</param>
    ''' <param name="parPlanoContaFilhos">Coleção de planos de contas filhos</param>
    Function ObterPlanoContaFilhosNaoRelacionadosPorCodigoPai(ByVal parCodigoPlanoContaPai As String, ByRef parPlanoContaFilhos As Collection) As Boolean
#End Region

#Region " Formatação "

    ''' <summary>
    ''' Formata a string do Plano de Conta
    ''' </summary>
    Function ObterPlanoContaFormatado(ByRef parPlanoconta As String) As String

#End Region

#Region " Obter Plano de Conta "

    ''' <summary>
    ''' Obtém o plano de conta conforme código do plano de conta informado
    ''' </summary>
    ''' <param name="parCodigoPlanoConta">Código do plano de conta a ser pesquisado</param>
    ''' <param name="parPlanoconta">Referência ao objeto filho encontrado</param>
    ''' <param name="parMensagemErro">Mensagem de erro caso ocorra</param>
    Function ObterPlanoContaPorCodigo(ByVal parCodigoPlanoConta As String, _
                                      ByRef parPlanoconta As IPlanoContaNegocio, _
                                      ByRef parMensagemErro As String) As Boolean

    ''' <summary>
    ''' Verifica se a contabilidade está de acordo com Novo Plano de Contas.
    ''' </summary>
    ''' <param name="paIdPlanoConta">Idplanoconta ou Nulo para PCASP</param>
    ''' <returns>True se estiver de acordo com PCASP</returns>
    ''' <remarks>PCASP - 23/02/2015</remarks>
    Function ObterPlanoContaPorID(ByVal paIdPlanoConta As Integer,
                                      ByRef parPlanoconta As IPlanoContaNegocio,
                                      ByRef parMensagemErro As String) As Boolean

    ''' <summary>
    ''' Obtém o Hierarquia do Plano de Contas por ID do Plano de contas da contabilidade
    ''' </summary>
    ''' <param name="paIdPlanoContaSistema">ID do plano de contas da contabilidade </param>
    ''' <param name="parListaContasHierarquia">Lista de Conta Hierarquia</param>
    Function ObterHierarquiaPlanoContaPorID(ByVal paIdPlanoContaSistema As Integer,
                                                ByRef parListaContasHierarquia As Dictionary(Of Integer, IPlanoContaNegocio)) As Boolean

    ''' <summary>
    ''' Verifica se a contabilidade está de acordo com Novo Plano de Contas.
    ''' </summary>
    ''' <param name="paIdPlanoContaSistema">Id do plano de contas da contabilidade</param>
    ''' <param name="parPlanoconta">Conta de plano de contas</param>
    ''' <param name="parMensagemErro">Mensagens de erro</param>
    ''' <returns>True se estiver de acordo com PCASP</returns>
    ''' <remarks>PCASP - 23/02/2015</remarks>
    Function ObterPlanoContaPorIDSistema(ByVal paIdPlanoContaSistema As Integer, _
                                      ByRef parPlanoconta As IPlanoContaNegocio, _
                                      ByRef parMensagemErro As String) As Boolean

    ''' <summary>
    ''' Verifica se possui alguma conta sugerida para a conta do sistema
    ''' </summary>
    ''' <param name="paridPlanoContaSistema">Identificador da conta contábil do sistema</param>
    ''' <param name="parPlanoContaNegocioCollection">Coleção dos relacionamentos de Plano de Contas do negócio</param>
    ''' <param name="parPlanoContaSistemaCollection">Coleção das Contas do sistema</param>
    ''' <param name="parConsideraSomenteDetalhadas">Considera o Plano de Contas</param>
    ''' <param name="parCarregaRelacionamentoDoPai">Carrega o relacionamento do pai</param>
    Function ObterPlanoContaSugerido(ByVal paridPlanoContaSistema As Integer, _
                                     ByVal parPlanoContaNegocioCollection As Collection, _
                                     ByVal parPlanoContaSistemaCollection As Collection, _
                                     ByVal parConsideraSomenteDetalhadas As Boolean, _
                                     ByVal parCarregaRelacionamentoDoPai As Boolean) As IPlanoContaNegocio


    ''' <summary>
    ''' Obtem o tipo de Relacionamento do Passado
    ''' </summary>
    ''' <param name="parListaPlanoContaSistema">Lista de Plano de Contas  do Sistema</param>
    ''' <param name="parPlanoContaSistema">Objeto Plano de Conta do Sistema</param>
    ''' <param name="parPlanoContaNegocio">Objeto Plano de Conta do Sistema</param>
    ''' <returns>Tipo de Relacionamento</returns>
    ''' <historico>
    ''' Data     Comentário 
    ''' 16/04/13 Implementação da função e seu comentário.
    ''' </historico>
    Function ObterTipoRelacionamento(ByVal parListaPlanoContaSistema As Collection, _
                                             ByVal parPlanoContaSistema As IPlanoContaNegocio, _
                                             ByVal parPlanoContaNegocio As IPlanoContaNegocio) As Int16

#End Region

#Region " Obtém a hierarquia do plano de conta "

    ''' <summary>
    ''' Obtem o hierarquia do plano de contas daquela conta
    ''' </summary>
    ''' <param name="parListaTodasPlanoConta">Coleção de objetos DomainObject reference da conta</param>
    ''' <param name="parPlanoConta">Objeto DomainObject do plano de conta desejado</param>
    ''' <returns>Retorna coleção de objetos DomainObjectReference da hierarquia da conta</returns>
    ''' <remarks>Coleção  é passada como parâmetro para que a função não precise ficar buscando toda a hierarquia novamente</remarks>
    ''' <history>
    ''' 30/08/12    Implementado a função e seu comentário
    ''' </history>
    Function ObterHierarquiaPaiPlanoConta(ByVal parListaTodasPlanoConta As Collection, ByVal parPlanoConta As IPlanoContaNegocio) As Collection
#End Region

#Region " Obter Dados Plano de Conta "

    ''' <summary>
    ''' Obtém os dados de relacionamento de um objeto Plano de Conta 
    ''' </summary>
    ''' <param name="parCodigoPlanoConta">Código do plano da conta a ser pesquisado</param>
    ''' <param name="parPlanoConta">Referência ao objeto filho encontrado</param>
    Function ObterDadosPlanoConta(ByVal parCodigoPlanoConta As String, _
                                              ByRef parPlanoConta As IPlanoContaNegocio) As Boolean

    ''' <summary>
    ''' Obtém os dados de relacionamento de um objeto Plano de Conta 
    ''' </summary>
    ''' <param name="parIdPlanoConta">ID do plano da conta a ser pesquisado</param>
    ''' <param name="parPlanoConta">Referência ao objeto filho encontrado</param>
    Function ObterDadosPlanoContaPorID(ByVal parIdPlanoConta As Integer, _
                                                   ByRef parPlanoConta As IPlanoContaNegocio) As Boolean
#End Region

#Region " SQLs "

    ''' <summary>
    ''' Obtém o SQL de plano de contas analíticas ordenado
    ''' </summary>
    Function SQLObterTodosPlanoContaAnaliticosOrdenados() As String


    ''' <summary>
    ''' Obtém o SQL de plano de contas analíticas
    ''' </summary>
    Function SQLObterTodosPlanoContaAnaliticos() As String

    ''' <summary>
    ''' Obtém o SQL para plano de conta
    ''' </summary>
    Function SQLObterTodosPlanoConta() As String
#End Region

#Region " Relacionar Plano de Conta(s) "

    ''' <summary>
    ''' Verifica se existe contas corrente, utilizada nos lançamentos padronizados do sistema,relacionada com as contas do negocio.
    ''' </summary>
    Function ExistePlanoContaRelacionado() As Boolean

    ''' <summary>
    ''' Remove o relacionamento existente
    ''' </summary>
    ''' <remarks>Somente é possível remover a última vigência, já que o relacionamento é até a última vigência.</remarks>
    Function ExcluirRelacionamento(ByVal parPlanoconta As IPlanoContaNegocio) As Boolean

    ''' <summary>
    ''' Remove todos relacionamentos existentes tanto da negócio como do DomainObject
    ''' </summary>
    ''' <remarks>A remoção só é feita na última vigência</remarks>
    ''' <History>
    ''' 30/09/2013 - Adequação do parâmetro que seleciona o exercício base, para termos uma opção que inclui a base do Sistema na exclusão dos relacionamentos.
    ''' </History>
    Function RemoverTodosRelacionamentos(ByVal parExcluirTodosRelacionamentos As Boolean) As Boolean

    ''' <summary>
    ''' Relaciona automaticamente as contas analíticas do negocio com as analíticas do sistema
    ''' </summary>        
    ''' <remarks>Solução para o problema: #29351</remarks>
    ''' <history>
    ''' 09/02/13    Função adequada para receber parâmetro com o objetivo de utilizar o MemoryStatus para recuperação do número
    '''             de mensagens a serem carregadas. Solução para o problema: #29351.
    ''' </history>
    Function RelacionarAutomaticamenteNegocioESistema(ByRef parAtualizaProgresso As IAtualizarProgresso, ByVal parRelacionarTodasContas As Boolean) As Boolean

    ''' <summary>
    ''' Duplica as contas relacionadas do negócio na última vigência. 
    ''' Apenas adiciona vigências à frente, sem remover os relacionamentos da vigência atual.
    ''' </summary>
    ''' <returns>True se processo bem sucedido, senão false</returns>
    ''' <history>
    ''' Data
    ''' 04/05/12
    ''' </history>
    Function DuplicarRelacionamentoVigenciaAnterior(ByVal parRelacionarTodasContas As Boolean) As Boolean

    ''' <summary>
    ''' Relaciona automaticamente contas sugeridos das naturezas orçamentárias para essa com as naturezas do sistema
    ''' </summary>
    ''' <returns>True se processo bem sucedido, senão false</returns>
    ''' <history>
    ''' Data
    ''' 04/05/12
    ''' </history>
    Function RelacionarAutomaticamenteSugeridos() As Boolean


    ''' <summary>
    ''' Realiza o relacionamento das naturezas do negócio com uma natureza do sistema
    ''' </summary>
    ''' <param name="parPlanoContaNegocio">plano de Conta de negócio a ser relacionada</param>
    ''' <param name="parPlanoContaSistema">plano de Conta do sistema a ser relacionada</param>
    Function GravarRelacionamentoComPlanoContaSistema(ByVal parPlanoContaNegocio As IPlanoContaNegocio, _
                                                      ByVal parPlanoContaSistema As IPlanoContaNegocio) As Boolean


    ''' <summary>
    ''' Realiza o relacionamento de conta desdobrada com a conta contábil do sistema
    ''' </summary>
    ''' <param name="paridPlanoContaSistema">plano de Conta do sistema</param>
    ''' <param name="parDtAlteracao">Data de Alteração do plano de Conta do sistema</param>
    ''' <param name="parMensagem">Mensagem de erro</param>
    ''' <returns>True sucesso senão False</returns>
    Function GravarRelacionamentoContaDesdobrada(ByVal paridPlanoContaSistema As Integer, ByVal parDtAlteracao As Date, ByRef parMensagem As String) As Boolean

#End Region

#Region " Contas Contábeis desdobradas "

    ''' <summary>
    ''' Obter Id Conta Corrente de Conta Desdobrada
    ''' </summary>
    Function ObterCodigoCCMSCPorID(ByVal parIdPlanoConta As Integer) As Integer

    ''' <summary>
    ''' Obtém sql de contas analíticas desdobradas pelo nível contábil do MSC 
    ''' </summary>
    ''' <param name="parNivelContabilMSC">Nível contábil do MSC que será utilizado na pesquisa</param>
    ''' <returns>String com o sql criado</returns>
    Function SQLObterContasVinculadasPorCodigoMSC(ByVal parNivelContabilMSC As String) As String

    ''' <summary>
    ''' Obtém sql JOIN que busca o código do MSC de uma conta desdobrada por conta contábil NATUREZA SALDO CONTÁBIL. 
    ''' Esse SQL acha o código do MSC CC a do Saldo Contábil, que podem ser diferente das outras contas contábeis 
    ''' desdobradas no PCASP Geral da OCX
    ''' </summary>
    ''' <param name="parCampoJoin">Nome do(s) campo(s) a ser(em) comparado(s)</param>
    Function SQLObterJOIN_PlanoMSCVinculadoPorContaContabil(ByVal parCampoJoin As String) As String

    ''' <summary>
    ''' Retorna a objeto de negócio pela conta contábil do Sistema, na coleção de Relacionados
    ''' </summary>
    ''' <remarks>Finalidade: Buscar o Negócio da conta contábil</remarks>
    ''' <history>
    ''' Data - Comentário<br/>
    ''' 01/02/2016 - Primeira versão com a implementação da busca pela conta contábil do sistema.
    ''' </history>
    Function BuscaRelacionadoPorIdSistema(ByVal parIdPlanoContaSistema As Integer, ByRef parPlanoContaNegocioCollection As Collection) As IPlanoContaNegocio

    ''' <summary>
    ''' Retorna a objeto de negócio pela conta contábil do Sistema, na coleção de Sugeridos
    ''' </summary>
    ''' <remarks>Finalidade: Buscar o Negócio da conta contábil</remarks>
    ''' <history>
    ''' Data - Comentário<br/>
    ''' 07/12/2017 - Primeira versão com a implementação da busca pela conta contábil do sistema.
    ''' </history>
    Function BuscaSugeridoPorIdSistema(ByVal parIdPlanoContaSistema As Integer, ByRef parPlanoContaNegocioCollection As Collection) As IPlanoContaNegocio


#End Region

    ''' <history>
    ''' Função implementada para a validação das contas correntes relacionadas com a conta 
    ''' contábil selecionada.
    ''' </history>
    Function ValidarContaCorrenteTC(ByVal parIdPlanoContaSistema As Integer, ByVal parPlanoContaSistemaCollection As Collection, ByVal parCdContaCorrenteTC As Integer, ByRef parContasMensagem As String) As Boolean

    ''' <summary>
    ''' The Collection is passed ByVal, so results can only go into the instance the caller
    ''' supplies.
    ''' </summary>
    Function ObterPlanoContasSemPai(ByVal parPlanoconta As Collection) As Boolean

End Interface
