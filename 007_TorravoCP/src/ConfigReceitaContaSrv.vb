Imports System.Collections.Generic
Imports System.Linq
Imports Torravo.CP.ValidacoesConfiguracoesReceita
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Service over one fiscal period's mappings. Call Inicializar first: most methods use the DAO and
''' the date, base and relationship fields set there.
''' </summary>
Public Class ConfigReceitaContaSrv

    Private glfConfiguracaoReceitaContaContabilDAO As ConfigReceitaContaDAO

    Private glfConsultaContaContabilSrv As ConsultaContaSrv

    Private glfDataVigencia As Date
    ''' <summary>
    ''' Base origin skips the analytic-account check, default copying for new natures, the
    ''' synthetic-account swap, and switches the situation rules.
    ''' </summary>
    Private glfBaseOrigem As Boolean
    Private glfTipoRelacionamento As enuTipoRelacionamento
    ''' <summary>
    ''' When True, new last-level natures are created empty instead of copied from their default.
    ''' </summary>
    Private glfImportandoAtualizacaoInformacoes As Boolean

    ''' <summary>
    ''' The DAO field is replaced before its Inicializar runs, even if that fails. The date, base
    ''' and relationship fields change only on success.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parBaseOrigem As Boolean, Optional parImportandoAtualizacaoInformacoes As Boolean = False) As Boolean

        glfConfiguracaoReceitaContaContabilDAO = New ConfigReceitaContaDAO

        If glfConfiguracaoReceitaContaContabilDAO.Inicializar(parDataVigencia, parBaseOrigem) = False Then
            Return False
        End If

        If parBaseOrigem Then
            glfTipoRelacionamento = enuTipoRelacionamento.BaseOrigem
        Else
            glfTipoRelacionamento = enuTipoRelacionamento.Usuario
        End If
        glfImportandoAtualizacaoInformacoes = parImportandoAtualizacaoInformacoes

        glfDataVigencia = parDataVigencia
        glfBaseOrigem = parBaseOrigem

        Return True

    End Function

    ''' <summary>
    ''' Id 0 stands for an empty account and is always accepted. Outside base origin, only analytic
    ''' ("A") accounts pass. In base origin, any account passes.
    ''' </summary>
    Public Function ContaContabilEhValida(parContaContabil As ContaContabil, ByRef parMensagem As String) As Boolean

        parMensagem = ""
        If parContaContabil.ContaContabilId = 0 Then
            Return True
        End If

        If Not glfBaseOrigem Then
            If parContaContabil.Tipo <> "A" Then
                parMensagem = "Conta Contábil deve ser Analítica"
                Return False
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' Pastes the origin account into each destination item whose origin item is rated 1 against
    ''' the default. Each destination code must resolve to a default in parListaConfiguracoesPadrao,
    ''' since the result is dereferenced. The first failed change returns Nothing and leaves earlier
    ''' destinations already changed.
    ''' </summary>
    Public Function ColarConfiguracao(parListaConfiguracaoNaturezasDestino As Collection, parConfiguracaoOrigem As ConfigReceitaConta, parListaConfiguracoesPadrao As Collection, parMensagem As String)

        'Serão colados apenas os itens que necessitam de configuração.

        Dim locConfigReceitaContapadrao As ConfigReceitaConta
        Dim locOContaPadrao As ConfiguracaoItem
        Dim locOContaOrigem As ConfiguracaoItem
        Dim locOContaDesino As ConfiguracaoItem

        For Each locConfigDestino As ConfigReceitaConta In parListaConfiguracaoNaturezasDestino

            ' Pega as contas contabeis padrao nas naturezas N0 a Nx
            locConfigReceitaContapadrao = LocalizarConfiguracaoComNaturezaPadraoTCEPorNatureza(parListaConfiguracoesPadrao, locConfigDestino.NaturezaReceita.Natureza.CodigoNatureza)

            'Varre todas as contas da natureza padronizada e da natureza que será configurada.
            For Each locOContaDesino In locConfigDestino.ListaContas

                'Localiza a conta correspondente da natureza padrão.
                locOContaPadrao = LocalizarContaNaLista(locConfigReceitaContapadrao, locOContaDesino.TipoContaId)

                'Localiza a conta correspondente da configuração de origem.
                locOContaOrigem = LocalizarContaNaLista(parConfiguracaoOrigem, locOContaDesino.TipoContaId)

                'Verifica se a conta contábil necessita ser configurada, ou seja, as contas que estão padronizadas
                If funValidarSituacaoConta(locOContaOrigem, locOContaPadrao) = 1 Then

                    If locOContaDesino.AlterarContaContabil(locOContaOrigem.ContaContabil, parMensagem, False, 0, 0) = False Then
                        Exit Function
                    End If

                End If

            Next

            'Validar o situação da Configuração.
            Call ValidarSituacaoConfiguracao(locConfigDestino, parListaConfiguracoesPadrao)

        Next

        Return True

    End Function

    Public Function ExitemRegistrosCliente() As Boolean
        Return glfConfiguracaoReceitaContaContabilDAO.ExistemRegistrosConfiguracao()
    End Function

    Public Function ObterConfiguracaoPorNatureza(cdNaturezaReceita As String) As ConfigReceitaConta
        Return glfConfiguracaoReceitaContaContabilDAO.ObterConfiguracaoPorNatureza(cdNaturezaReceita, glfTipoRelacionamento)
    End Function

    Public Function ObterTodasConfiguracoes() As Collection
        Return glfConfiguracaoReceitaContaContabilDAO.ObterTodasConfiguracoes(glfTipoRelacionamento, False, False)
    End Function

    Public Function ObterTodasConfiguracoesVigenciaAnterior(Optional parRelatorio As Boolean = False) As Collection
        Return glfConfiguracaoReceitaContaContabilDAO.ObterTodasConfiguracoes(glfTipoRelacionamento, True, parRelatorio)
    End Function

    Public Function ObterConfiguracoesViganciaAnterior() As Collection
        Dim locDictConfiguracoesVigenciaAnterior As VB6Dictionary = funConverterCollectionParaDictionary(Me.ObterTodasConfiguracoes)
    End Function

    ''' <summary>
    ''' parObject must be a ValidacoesConfiguracoesReceita, and the same object is returned. The New
    ''' instance above is replaced. An empty Menssagem means accepted. Checks run in order and the
    ''' first failing rule wins: account missing from parCollectionContas, then nature missing, then
    ''' the license/empty-account shortcut, then the rules by TipoContaId.
    ''' </summary>
    Public Function ValidaConfiguracao(parObject As Object, parCollection As Collection, parCollectionContas As Collection) As ValidacoesConfiguracoesReceita

        Dim locConfigReceitaConta As ConfigReceitaConta
        Dim locValidarConfiguracoesReceita As New ValidacoesConfiguracoesReceita
        Dim locContaDesdobrada As ContaContabil
        ' Replaced on every call.
        glfConsultaContaContabilSrv = New ConsultaContaSrv

        locValidarConfiguracoesReceita = parObject
        locConfigReceitaConta = LocalizarConfiguracaoPorNatureza(parCollection, locValidarConfiguracoesReceita.NaturezaReceita)
        locContaDesdobrada = glfConsultaContaContabilSrv.ObterObjetoContaContabil(parCollectionContas, locValidarConfiguracoesReceita.ContaContabil)

        locValidarConfiguracoesReceita.Menssagem = ""

        ' Nothing means the account is not in parCollectionContas.
        If locContaDesdobrada Is Nothing Then
            locValidarConfiguracoesReceita.Menssagem = "Conta Contábil " & locValidarConfiguracoesReceita.ContaContabil & " desativada no exercício seguinte."
            Return locValidarConfiguracoesReceita
        ElseIf locValidarConfiguracoesReceita.NaturezaReceita <> "" AndAlso locConfigReceitaConta Is Nothing Then
            locValidarConfiguracoesReceita.Menssagem = "Natureza da Receita " & locValidarConfiguracoesReceita.NaturezaReceita & " desativada no exercício seguinte."
            Return locValidarConfiguracoesReceita
        End If

        ' Without a client license, an empty account (id 0) is accepted with no rule check. With a
        ' license, it goes on to the checks.
        If Not fugLicencaUsoCliente() AndAlso locValidarConfiguracoesReceita.ContaContabil = 0 Then
            Return locValidarConfiguracoesReceita
        End If

        'Valida quando a Conta Contábil for somente Bancos
        If locValidarConfiguracoesReceita.TipoContaId = 1 OrElse locValidarConfiguracoesReceita.TipoContaId = 2 OrElse locValidarConfiguracoesReceita.TipoContaId = 3 OrElse locValidarConfiguracoesReceita.TipoContaId = 4 Then

            If funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> enuNivelAssuntoPlano.NivelAtivo AndAlso funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> enuNivelAssuntoPlano.NivelPassivo Then
                locValidarConfiguracoesReceita.Menssagem = "Conta Contábil deve pertencer ao nível 1-Ativo ou 2-Passivo."
                Return locValidarConfiguracoesReceita
            End If

            ' Day and month are both 01, so this string reads as 1 January in either day/month
            ' order.
            If fugMensagemContaNaoPertenceGrupo(Array6(enuCodigoGruposAssuntoPlano.grupoInstrumentosCredito, enuCodigoGruposAssuntoPlano.grupoEstoque, enuCodigoGruposAssuntoPlano.grupoBens, enuCodigoGruposAssuntoPlano.grupoAplicacoesNaoCorrentes), CDate("01/01/" & glbExercicio), CStr(9999), locContaDesdobrada.ContaContabilId, False, "A") OrElse
                (locValidarConfiguracoesReceita.TipoContaId = 1 AndAlso
                 funRetornaNivel(locContaDesdobrada.NivelContabil, 1) = 1 AndAlso
                 funRetornaNivel(locContaDesdobrada.NivelContabil, 2) = 1 AndAlso
                 funRetornaNivel(locContaDesdobrada.NivelContabil, 3) = 4 AndAlso
                 funRetornaNivel(locContaDesdobrada.NivelContabil, 4) = 1 AndAlso
                 funRetornaNivel(locContaDesdobrada.NivelContabil, 5) = 1) Then
                Return locValidarConfiguracoesReceita
            End If

            locValidarConfiguracoesReceita.Menssagem = "Conta Contábil não pode ser utilizada, pois pertence ao grupo de Bancos/Caixa."
            Return locValidarConfiguracoesReceita

        End If

        'Valida quando a Conta Contábil for oriunda da Natureza de Receita
        If locValidarConfiguracoesReceita.TipoContaId = 5 Then
            If funRetornaNivel(locConfigReceitaConta.NaturezaReceita.Natureza.CodigoNatureza, 1) = 1 OrElse _
             funRetornaNivel(locConfigReceitaConta.NaturezaReceita.Natureza.CodigoNatureza, 1) = 7 Then

                If funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> enuNivelAssuntoPlano.variacoesPatrimoniais_aumentativas Then
                    locValidarConfiguracoesReceita.Menssagem = "Conta Contábil deve pertencer ao nível 4-Variação Patrimonial Aumentativa."
                    Return locValidarConfiguracoesReceita
                End If

                If locContaDesdobrada.TipoNatureza <> enuTipoNaturezaSaldo.enuTNSCredora Then
                    locValidarConfiguracoesReceita.Menssagem = "Conta Contábil deve possuir Natureza do Saldo Credora."
                    Return locValidarConfiguracoesReceita
                End If

                Return locValidarConfiguracoesReceita
            End If
        End If

        'Valida quando a Conta Contábil for oriunda da Natureza de Despesa
        If locValidarConfiguracoesReceita.TipoContaId = 5 OrElse locValidarConfiguracoesReceita.TipoContaId = 6 OrElse locValidarConfiguracoesReceita.TipoContaId = 7 OrElse locValidarConfiguracoesReceita.TipoContaId = 8 OrElse locValidarConfiguracoesReceita.TipoContaId = 10 OrElse locValidarConfiguracoesReceita.TipoContaId = 11 OrElse locValidarConfiguracoesReceita.TipoContaId = 12 Then

            If funRetornaNivel(locConfigReceitaConta.NaturezaReceita.Natureza.CodigoNatureza, 1) = 2 AndAlso
                funRetornaNivel(locConfigReceitaConta.NaturezaReceita.Natureza.CodigoNatureza, 2) = 1 Then

                If funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 2 AndAlso
                    funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 4 Then
                    locValidarConfiguracoesReceita.Menssagem = "Conta Contábil deve pertencer ao nível 2-Passivo ou 4-Variação Patrimonial Aumentativa."
                    Return locValidarConfiguracoesReceita
                End If

                Return locValidarConfiguracoesReceita

            End If

            If funRetornaNivel(locConfigReceitaConta.NaturezaReceita.Natureza.CodigoNatureza, 1) = 2 Then

                If funRetornaNivel(locConfigReceitaConta.NaturezaReceita.Natureza.CodigoNatureza, 2) = 2 OrElse
               funRetornaNivel(locConfigReceitaConta.NaturezaReceita.Natureza.CodigoNatureza, 2) = 3 Then

                    If funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 1 AndAlso
                    funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 4 Then
                        locValidarConfiguracoesReceita.Menssagem = "Conta Contábil deve pertencer ao nível 1-Ativo ou 4-Variação Patrimonial Aumentativa."
                        Return locValidarConfiguracoesReceita
                    End If

                    Return locValidarConfiguracoesReceita

                End If

            End If

            If funRetornaNivel(locConfigReceitaConta.NaturezaReceita.Natureza.CodigoNatureza, 1) = 8 Then

                If funRetornaNivel(locConfigReceitaConta.NaturezaReceita.Natureza.CodigoNatureza, 2) = 2 OrElse
               funRetornaNivel(locConfigReceitaConta.NaturezaReceita.Natureza.CodigoNatureza, 2) = 3 Then

                    If funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 1 AndAlso
                    funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 4 Then
                        locValidarConfiguracoesReceita.Menssagem = "Conta Contábil deve pertencer ao nível 1-Ativo ou 4-Variação Patrimonial Aumentativa."
                        Return locValidarConfiguracoesReceita
                    End If

                    Return locValidarConfiguracoesReceita

                End If

            End If

            ' This rule reads the code string on the validation object, while the rules above read
            ' the located configuration.
            If funRetornaNivel(locValidarConfiguracoesReceita.NaturezaReceita, 1) = 1 AndAlso
                funRetornaNivel(locValidarConfiguracoesReceita.NaturezaReceita, 2) = 3 AndAlso
                funRetornaNivel(locValidarConfiguracoesReceita.NaturezaReceita, 3) = 2 AndAlso
                funRetornaNivel(locValidarConfiguracoesReceita.NaturezaReceita, 4) = 1 Then

                If funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 3 AndAlso
                funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 4 Then
                    locValidarConfiguracoesReceita.Menssagem = "Conta Contábil deve pertencer ao nível 3-Variação Patrimonial Diminutiva ou 4-Variação Patrimonial Aumentativa."
                    Return locValidarConfiguracoesReceita
                End If

                Return locValidarConfiguracoesReceita

            End If

            If funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 4 Then
                locValidarConfiguracoesReceita.Menssagem = "Conta Contábil deve pertencer ao nível 4-Variação Patrimonial Aumentativa."
                Return locValidarConfiguracoesReceita
            End If

            Return locValidarConfiguracoesReceita

        End If

        'Valida quando a Conta Contábil for oriunda da Natureza Intra
        If locValidarConfiguracoesReceita.TipoContaId = 9 Then

            If funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 3 AndAlso
                    funRetornaNivel(locContaDesdobrada.NivelContabil, 1) <> 4 Then
                locValidarConfiguracoesReceita.Menssagem = "Conta Contábil deve pertencer ao nível 3-Variação Patrimonial Diminutiva ou 4-Variação Patrimonial Aumentativa."
                Return locValidarConfiguracoesReceita
            End If

        End If

        Return locValidarConfiguracoesReceita

    End Function

    ''' <summary>
    ''' Builds one configuration for every system nature valid at glfDataVigencia, keyed by trimmed
    ''' idNatureza. Stored configurations are reused and the others are created. Every configuration
    ''' is then padded with a blank item for each account type it lacks, so later lookups by
    ''' TipoContaId find an item. Returns Nothing if the nature service fails to initialize or a new
    ''' configuration fails to initialize.
    ''' </summary>
    Public Function ObterTodasConfiguracoesComTodasNaturezas() As Collection

        'Obtem todas as Configurações da ConfiguracaoReceitaContaContabil.
        Dim locDictionaryDeConfiguracoesExistentes As VB6Dictionary = funConverterCollectionParaDictionary(Me.ObterTodasConfiguracoes)

        Dim locDictionaryDeConfiguracoes As New VB6Dictionary
        Dim locCollectionDeNaturezas As New Collection

        Dim locConfigReceitaConta As ConfigReceitaConta

        'Obtem todas as Contas dos Tipos de Contas Configuráveis da Receita.
        Dim locCollectionDeTiposConta As Collection = ObterTiposConta()

        'Obtem todas as Naturezas atualizadas.
        Dim locmodNatureza As New NaturezaReceitaSistemaSrv

        If locmodNatureza.Inicializar(glfDataVigencia, enuOrigemNatureza.Sistema, glfTipoRelacionamento, False) Then

            locCollectionDeNaturezas = locmodNatureza.ObterTodasComHierarquiaObjetos

            'Para todas as Naturezas da Receita.
            For Each locNatureza As NaturezaReceitaSistema In locCollectionDeNaturezas

                'Verifica se já existe no Dictionary uma configuração criada para determinada natureza.
                If locDictionaryDeConfiguracoesExistentes IsNot Nothing Then
                    locConfigReceitaConta = funLocalizarConfiguracaoPorNatureza(locDictionaryDeConfiguracoesExistentes, locNatureza)
                End If

                'Caso a configuração já exista, adiciona no Dictionary da configuração.
                'Caso não exista, cria uma configuração para a determinada natureza, adiciona todas as contas vazias na configuração, e adiciona no Dictionary da configuração.
                If locConfigReceitaConta IsNot Nothing Then

                    locDictionaryDeConfiguracoes.Add(Trim(locConfigReceitaConta.NaturezaReceita.Natureza.idNatureza), locConfigReceitaConta)
                    Call subCarregarContasVazias(locCollectionDeTiposConta, locConfigReceitaConta)
                    ' Cleared after each reuse so the next nature does not pick up this match when
                    ' the existing dictionary is Nothing.
                    locConfigReceitaConta = Nothing

                Else

                    Dim locNewConfigReceitaConta As New ConfigReceitaConta
                    Dim locListaDeContas As Collection = Nothing

                    ' Defaults are copied only for last-level natures outside base origin and
                    ' outside an import update. Every other new configuration starts empty and
                    ' holds only blank items.
                    If locNatureza.Natureza.EhUltimoNivel And Not glfBaseOrigem And Not glfImportandoAtualizacaoInformacoes Then

                        'Obtem todas as contas de natureza padrão TCE do objeto analisado, caso seja último nível.
                        locListaDeContas = funCopiarContas(LocalizarConfiguracaoComNaturezaPadraoTCEPorNaturezaReceita(locDictionaryDeConfiguracoes, locNatureza.Natureza.NaturezaPai, False).ListaContas)

                    End If

                    If locListaDeContas Is Nothing Then

                        'Cria uma coleção vazia caso o objeto analisado esteja zerado, ou seja, sem natureza padrão TCE.
                        locListaDeContas = New Collection

                    End If

                    'Inicializa a nova configuração criada.
                    If locNewConfigReceitaConta.Inicializar(locNatureza, locListaDeContas) = False Then
                        Return Nothing
                    End If

                    'Adiciona para cada tipo de conta que não foi criado um objeto de configuração para preencher com contas vazias.
                    Call subCarregarContasVazias(locCollectionDeTiposConta, locNewConfigReceitaConta)

                    'Adiciona a configuração no Dictionary de configurações.
                    locDictionaryDeConfiguracoes.Add(Trim(locNewConfigReceitaConta.NaturezaReceita.Natureza.idNatureza), locNewConfigReceitaConta)

                End If

            Next

            'Converte o Dictionary de Configurações para um Collection.
            Return funConverterDictionaryParaCollection(locDictionaryDeConfiguracoes)

        End If

    End Function

    ''' <summary>
    ''' Keys are the trimmed idNatureza. Every lookup in this class trims the same way, so both
    ''' sides must stay in step.
    ''' </summary>
    Private Function funConverterCollectionParaDictionary(parCollection As Collection) As VB6Dictionary

        Dim locDictionary As New VB6Dictionary

        For Each configuracoes As ConfigReceitaConta In parCollection
            locDictionary.Add(Trim(configuracoes.NaturezaReceita.Natureza.idNatureza), configuracoes)
        Next

        Return locDictionary

    End Function

    Private Function funConverterDictionaryParaCollection(parDictionary As VB6Dictionary) As Collection

        Dim locCollection As New Collection
        Dim keysarray As Object = Nothing

        For Each chave As Object In parDictionary
            keysarray = chave
            locCollection.Add(parDictionary.Item(keysarray))
        Next

        Return locCollection

    End Function

    Private Function funCopiarContas(parContas As Collection) As Collection

        Dim locListaDeContasCopiada As New Collection
        Dim locContaPadrao As ConfiguracaoItem
        Dim locNovaConta As ConfiguracaoItem
        Dim mensagem As String = ""

        'Adiciona apenas o relacionamento padrão TCE
        For Each locContaPadrao In parContas

            'Cria o objeto de conta.
            locNovaConta = New ConfiguracaoItem

            'Inicializa objeto de conta para conta analítica "em branco".
            If locNovaConta.Inicializar(New ContaContabil, locContaPadrao.TipoContaId) Then

                'Se a configuração não foi iniciada o objeto, não é no objeto de origem (configuração padrão), e sim na configuração em que está sendo feita a criação da nova natureza.
                'Ex.: quando uma ação cria uma nova natureza receita (criação ano-exercício ou cadastro de uma natureza de receita fora do padrão), o procedimento funciona da seguinte maneira:
                'Configuração cria uma nova natureza sem nenhuma conta contábil > verifica se essa natureza é uma natureza "filha" de uma natureza no padrão TCE > caso seja, cria uma "cópia" das contas da natureza padrão TCE para ser essa a configuração dessa nova natureza > verifica a validade de cada conta que foi "copiada", pois uma conta analítica (Configuração padrão) pode não ser analítica no próximo exercício, logo uma nova conta sintética deve ser "criada" para o próximo exercício e posteriormente a ação cria um IE para transferir o saldo da antiga conta analítica para a nova conta sintética (Conta não grafada).
                If locNovaConta.AlterarContaContabil(locContaPadrao.ContaContabil, mensagem, False, 0, 0) = False Then
                    Err.Raise(9991, "ConfigReceitaContaSRV", mensagem)
                End If

                locNovaConta.Usuario = locContaPadrao.Usuario
                locNovaConta.DataAlteracao = locContaPadrao.DataAlteracao

                'Valida se a conta contábil padrão é padronizada, ou seja, conta analítica.
                Call ValidarEhContaPadraoConfiguracao(locContaPadrao)

                locListaDeContasCopiada.Add(locNovaConta)

            Else

                Return Nothing

            End If

        Next

        Return locListaDeContasCopiada

    End Function

    ''' <summary>
    ''' Adds a blank item (id 0, NaoInformada) for each account type not yet in the list. Existing
    ''' items are left as they are. A failed initialization stops quietly, leaving the list only
    ''' partly padded.
    ''' </summary>
    Private Sub subCarregarContasVazias(parTiposConta As Collection, parConfiguracao As ConfigReceitaConta)

        'Passa por todas as contas existentes, carrega um objeto de conta vazia, e adiciona na coleção de contas de cada configuração.
        Dim locNaturezaReceita As ContaContabil
        Dim locTipoConta As TipoContaConfiguracao
        Dim locConfigItem As ConfiguracaoItem

        For Each locTipoConta In parTiposConta

            'Verifica se já foi Adicionada esta conta na lista da configuração.
            If funTipoContaJaAdicionadaNaLista(locTipoConta, parConfiguracao.ListaContas) = False Then

                'Cria uma conta vazia.
                locNaturezaReceita = New ContaContabil

                'Inicializa um objeto de conta vazio.
                If locNaturezaReceita.Inicializar(0, "", "", "", False, enuTipoNaturezaSaldo.enuTNSNaoInformada) = False Then

                    Exit Sub

                End If

                'Cria um objeto de configuração.
                locConfigItem = New ConfiguracaoItem

                'Inicializa o objeto de configuração com a conta vazia.
                If locConfigItem.Inicializar(locNaturezaReceita, locTipoConta.TipoContaId) = False Then

                    Exit Sub

                End If

                'Adiciona a conta vazia na coleção de contas da configuração.
                parConfiguracao.ListaContas.Add(locConfigItem)

            End If

        Next

    End Sub

    Private Function funLocalizarConfiguracaoPorNatureza(parConfiguracoes As VB6Dictionary, parNaturezaReceita As NaturezaReceitaSistema) As ConfigReceitaConta

        If parConfiguracoes.Exists(Trim(parNaturezaReceita.Natureza.idNatureza)) Then
            Return parConfiguracoes(Trim(parNaturezaReceita.Natureza.idNatureza))
        End If

    End Function

    Private Function funTipoContaJaAdicionadaNaLista(parTipoConta As TipoContaConfiguracao, parListaContas As Collection) As Boolean

        'Passa por todas as contas da natureza.
        For Each locConfigItem As ConfiguracaoItem In parListaContas

            If locConfigItem.TipoContaId = parTipoConta.TipoContaId Then

                'Verifica se o ID da conta é o ID procurado.
                Return True

            End If

        Next

    End Function

    ''' <summary>
    ''' Uses the Siope origin, while ObterTodasConfiguracoesComTodasNaturezas uses Sistema. Returns
    ''' Nothing on failure.
    ''' </summary>
    Public Function ObterTodasNaturezasReceita() As Collection

        'Obtem todas as Naturezas atualizadas.
        Dim locmodNatureza As New NaturezaReceitaSistemaSrv
        Dim locCollectionDeNaturezas As New Collection

        If locmodNatureza.Inicializar(glfDataVigencia, enuOrigemNatureza.Siope, glfTipoRelacionamento, False) Then

            If locmodNatureza.ObterTodasNaturezas(locCollectionDeNaturezas) Then
                Return locCollectionDeNaturezas
            End If

        End If

    End Function

    Public Function GravarConfiguracoes(parConfiguracoes As Collection) As Boolean

        'Grava todas as Configurações da ConfiguracaoReceitaContaContabil.
        Return glfConfiguracaoReceitaContaContabilDAO.GravarListaConfiguracao(parConfiguracoes)

    End Function

    ''' <summary>
    ''' With "S", the whole list is written first and that result is ignored. Then every item whose
    ''' ContaContabilOrigem differs from its current id is logged. Last, only configurations with
    ''' TemContaAlterada are written. If a log entry fails, the method returns False before that
    ''' final write.
    ''' </summary>
    Public Function AtualizarConfiguracoes(parConfiguracoes As Collection, Optional parVigenciaAnterior As String = "") As Boolean

        Dim locItens As Collection = New Collection

        'Grava todas as Configurações da ConfiguracaoReceitaContaContabil.
        If parVigenciaAnterior = "S" Then
            glfConfiguracaoReceitaContaContabilDAO.GravarListaConfiguracao(parConfiguracoes)
        End If

        For Each locConfigReceitaContaContabil As ConfigReceitaConta In parConfiguracoes
            If locConfigReceitaContaContabil.TemContaAlterada Then
                locItens.Add(locConfigReceitaContaContabil)

                For Each locConfiguracaoItem As ConfiguracaoItem In locConfigReceitaContaContabil.ListaContas
                    If locConfiguracaoItem.ContaContabilOrigem <> locConfiguracaoItem.ContaContabil.ContaContabilId Then
                        glbFuncao = "Configuração Natureza de Receita x Conta Contabil"
                        ' Example: nature 1.1.1 moving from account 10 to 25 gives "Nivel da
                        ' Natureza de Receita 1.1.1: De 10 Para 25". The globals are overwritten
                        ' for each item.
                        glbServico = "Nivel da Natureza de Receita " & locConfigReceitaContaContabil.NaturezaReceita.Natureza.CodigoNatureza & ": De " & locConfiguracaoItem.ContaContabilOrigem & " Para " & locConfiguracaoItem.ContaContabil.ContaContabilId
                        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A", 5044) Then
                            Return False
                        End If
                    End If
                Next
            End If
        Next

        Return glfConfiguracaoReceitaContaContabilDAO.GravarListaConfiguracao(locItens)

    End Function

    Public Function ObterTiposConta() As Collection

        'Obtem todas os Tipos de Conta das Configurações.
        Return glfConfiguracaoReceitaContaContabilDAO.ObterTiposConta()

    End Function

    ''' <summary>
    ''' Last-level configurations in the same branch with at least one empty item. The GoTo adds
    ''' each configuration once.
    ''' </summary>
    Public Function ObterConfiguracoesSemContaPorNatureza(parNaturezaReceita As NaturezaReceitaSistema) As Collection
        'Obtem todas as Configurações da ConfiguracaoReceitaContaContabil.

        Dim locConfigReceitaConta As ConfigReceitaConta
        Dim locConfigReceitaContaCollection As New Collection
        Dim locHierarquiaConfiguracoesPorNaturezaReceita As Collection

        'Obtem as naturezas do mesmo filtro da natureza passada como parametro pelo usuario (Ex.: A primeira entrada é 1, só irão ser retornadas Influencia 1).
        locHierarquiaConfiguracoesPorNaturezaReceita = ObterHierarquiaConfiguracoesPorNaturezaReceita(parNaturezaReceita)

        For Each locConfigReceitaConta In locHierarquiaConfiguracoesPorNaturezaReceita

            If locConfigReceitaConta.NaturezaReceita.Natureza.EhUltimoNivel Then

                'Para cada conta da configuração.
                'Ex.: Conta bancária, rendimento aplicação financeira.
                For Each locContaConfig As ConfiguracaoItem In locConfigReceitaConta.ListaContas

                    'Verifica se a conta contábil está vazia.
                    If locContaConfig.ContaContabil.ContaContabilId = 0 Then

                        'Adiciona a configuração na lista a ser mostrada na grid.
                        locConfigReceitaContaCollection.Add(locConfigReceitaConta)

                        'Quebra a busca desta configuração.
                        GoTo proximoConf

                    End If

                Next

            End If

proximoConf:
        Next

        Return (locConfigReceitaContaCollection)

    End Function

    Public Function ObterConfiguracoesSemContaPorFiltroTipoContaPorNatureza(parTipoContaConfiguracao As TipoContaConfiguracao, parNaturezaReceita As NaturezaReceitaSistema) As Collection
        'Obtem todas as Configurações da ConfiguracaoReceitaContaContabil.

        Dim locConfigReceitaConta As ConfigReceitaConta
        Dim locConfigReceitaContaCollection As New Collection
        Dim locHierarquiaConfiguracoesPorNaturezaReceita As Collection

        'Obtem as naturezas do mesmo filtro da natureza passada como parametro pelo usuario (Ex.: A primeira entrada é 1, só irão ser retornadas Influencia 1).
        locHierarquiaConfiguracoesPorNaturezaReceita = ObterHierarquiaConfiguracoesPorNaturezaReceita(parNaturezaReceita)

        For Each locConfigReceitaConta In locHierarquiaConfiguracoesPorNaturezaReceita

            If locConfigReceitaConta.NaturezaReceita.Natureza.EhUltimoNivel Then

                'Para cada conta da configuração.
                'Ex.: Conta bancária, rendimento aplicação financeira.
                For Each locContaConfig As ConfiguracaoItem In locConfigReceitaConta.ListaContas

                    'Verifica se a conta contábil está vazia.
                    If locContaConfig.ContaContabil.ContaContabilId = 0 And parTipoContaConfiguracao.TipoContaId = locContaConfig.TipoContaId Then

                        'Adiciona a configuração na lista a ser mostrada na grid.
                        locConfigReceitaContaCollection.Add(locConfigReceitaConta)

                        'Quebra a busca desta configuração.
                        GoTo proximoConf

                    End If

                Next

            End If

proximoConf:
        Next

        Return (locConfigReceitaContaCollection)

    End Function
    Public Function ObterConfiguracoesSemContaPorFiltroTipoConta(parTipoContaConfiguracao As TipoContaConfiguracao) As Collection
        'Obtem todas as Configurações da ConfiguracaoReceitaContaContabil.

        Dim locConfigReceitaConta As ConfigReceitaConta
        Dim locConfigReceitaContaCollection As New Collection
        Dim locHierarquiaConfiguracoesPorNaturezaReceita As Collection

        locHierarquiaConfiguracoesPorNaturezaReceita = ObterTodasConfiguracoesComTodasNaturezas()

        For Each locConfigReceitaConta In locHierarquiaConfiguracoesPorNaturezaReceita

            If locConfigReceitaConta.NaturezaReceita.Natureza.EhUltimoNivel Then

                'Para cada conta da configuração.
                'Ex.: Conta bancária, rendimento aplicação financeira.
                For Each locContaConfig As ConfiguracaoItem In locConfigReceitaConta.ListaContas

                    'Verifica se a conta contábil está vazia.
                    If locContaConfig.ContaContabil.ContaContabilId = 0 And parTipoContaConfiguracao.TipoContaId = locContaConfig.TipoContaId Then

                        'Adiciona a configuração na lista a ser mostrada na grid.
                        locConfigReceitaContaCollection.Add(locConfigReceitaConta)

                        'Quebra a busca desta configuração.
                        GoTo proximoConf

                    End If

                Next

            End If

proximoConf:
        Next

        Return (locConfigReceitaContaCollection)

    End Function
    Public Function ObterConfiguracaoPorNaturezaReceita(parNaturezaReceita As NaturezaReceitaSistema) As ConfigReceitaConta

        Dim locConfigReceita As ConfigReceitaConta
        Dim locConfigReceitaCollection As Collection

        locConfigReceitaCollection = ObterTodasConfiguracoesComTodasNaturezas()

        For Each locConfigReceita In locConfigReceitaCollection

            If locConfigReceita.NaturezaReceita.Natureza.EhUltimoNivel Then
                If locConfigReceita.NaturezaReceita.Natureza.CodigoNatureza = parNaturezaReceita.Natureza.CodigoNatureza Then
                    Return locConfigReceita
                End If
            End If

        Next

    End Function
    Public Function ObterHierarquiaConfiguracoesPorNaturezaReceita(parNaturezaReceita As NaturezaReceitaSistema) As Collection
        'Obtem todas as Configurações da ConfiguracaoReceitaContaContabil.

        Dim locConfigReceitaContaContabilCollection As Collection

        locConfigReceitaContaContabilCollection = ObterTodasConfiguracoesComTodasNaturezas()

        'Filtra as naturezas de acordo com o nível da natureza.
        Dim locCollectionConfigReceitaContaContabil As New Collection
        For Each locConfigReceitaContaContabilItem As ConfigReceitaConta In locConfigReceitaContaContabilCollection

            If funRetornaNivelSemMascaraAteNivel(locConfigReceitaContaContabilItem.NaturezaReceita.Natureza.CodigoNatureza, parNaturezaReceita.Natureza.NumeroNivel) = funRetornaNivelSemMascaraAteNivel(parNaturezaReceita.Natureza.CodigoNatureza, parNaturezaReceita.Natureza.NumeroNivel) Then
                locCollectionConfigReceitaContaContabil.Add(locConfigReceitaContaContabilItem)
            End If

        Next

        Return locCollectionConfigReceitaContaContabil

    End Function

    Private Function funRetornaNivelSemMascaraAteNivel(parNivel As String, parnrNivel As Integer) As String

        Dim locnrNivel As Integer
        Dim locNivelSemMascara As String = ""
        Dim locNiveis() As String = Split6(parNivel, ".", -1, CompareMethod.Binary)

        For locnrNivel = 1 To parnrNivel
            locNivelSemMascara = locNivelSemMascara & locNiveis(locnrNivel - 1)
        Next

        Return locNivelSemMascara

    End Function


    ''' <summary>
    ''' Id 0 never matches, so an empty account returns an empty collection.
    ''' </summary>
    Public Function ObterConfiguracoesPorContaContabil(parContaContabil As ContaContabil) As Collection
        'Obtem todas as Configurações da ConfiguracaoReceitaContaContabil.
        Dim locHierarquiaConfiguracoesPorNaturezaReceita As Collection = ObterTodasConfiguracoesComTodasNaturezas()
        Dim locConfiguracao As ConfigReceitaConta
        Dim locOldHierarquiaConfiguracoesPorNaturezaReceita As New Collection 'Coleçao que guarda as configurações da base vigente no exercício seguinte.

        For Each locConfiguracao In locHierarquiaConfiguracoesPorNaturezaReceita

            For Each locConta As ConfiguracaoItem In locConfiguracao.ListaContas

                If locConta.ContaContabil.ContaContabilId <> 0 AndAlso locConta.ContaContabil.ContaContabilId = parContaContabil.ContaContabilId Then
                    locOldHierarquiaConfiguracoesPorNaturezaReceita.Add(locConfiguracao)
                    GoTo proxiCofigReceita
                End If

            Next

proxiCofigReceita:
        Next

        Return (locOldHierarquiaConfiguracoesPorNaturezaReceita)

    End Function

    ''' <summary>
    ''' Sets Situacao on every configuration and its items before filtering.
    ''' </summary>
    Public Function ObterTodasConfiguracoesNecessitaDesdobramento(parConfigOrigem As Collection) As Collection

        Dim locConfiguracaoReceitaContaContabil As ConfigReceitaConta
        Dim locConfiguracaoReceitaContaContabilCollection As New Collection
        Dim locHierarquiaConfiguracoesPorNaturezaReceita As Collection

        locHierarquiaConfiguracoesPorNaturezaReceita = ObterTodasConfiguracoesComTodasNaturezas()

        For Each locConfiguracaoReceitaContaContabil In locHierarquiaConfiguracoesPorNaturezaReceita

            Call ValidarSituacaoConfiguracao(locConfiguracaoReceitaContaContabil, parConfigOrigem)

            'Verifica se a natureza da configuração é o último nível.
            If locConfiguracaoReceitaContaContabil.NaturezaReceita.Natureza.EhUltimoNivel And locConfiguracaoReceitaContaContabil.Situacao = EnumSituacaoConfiguracaoReceita.enumSituacaoConfiguracaoReceita_NecessitaConfigurar Then

                'Adiciona a configuração na lista a ser mostrada na grid.
                locConfiguracaoReceitaContaContabilCollection.Add(locConfiguracaoReceitaContaContabil)

            End If

        Next

        Return locConfiguracaoReceitaContaContabilCollection

    End Function

    Public Function ObterConfiguracoesNecessitaDesdobramentoPorNaturezaReceitaPorTipo(parConfigOrigem As Collection, parNaturezaReceita As NaturezaReceitaSistema, parTipoContaConfiguracao As TipoContaConfiguracao) As Collection

        Dim locConfiguracaoReceitaContaContabil As ConfigReceitaConta
        Dim locConfiguracaoReceitaContaContabilCollection As New Collection
        Dim locHierarquiaConfiguracoesPorNaturezaReceita As Collection

        'Obtem as naturezas do mesmo filtro da natureza passada como parametro pelo usuario (Ex.: A primeira entrada é 1, só irão ser retornadas Influencia 1).
        locHierarquiaConfiguracoesPorNaturezaReceita = ObterHierarquiaConfiguracoesPorNaturezaReceita(parNaturezaReceita)

        For Each locConfiguracaoReceitaContaContabil In locHierarquiaConfiguracoesPorNaturezaReceita

            Call ValidarSituacaoConfiguracao(locConfiguracaoReceitaContaContabil, parConfigOrigem)

            If funNecessitaDesdobrarContaPorTipo(locConfiguracaoReceitaContaContabil, parTipoContaConfiguracao) Then

                'Adiciona a configuração na lista a ser mostrada na grid.
                locConfiguracaoReceitaContaContabilCollection.Add(locConfiguracaoReceitaContaContabil)

            End If

        Next

        Return locConfiguracaoReceitaContaContabilCollection

    End Function

    Public Function ObterConfiguracoesNecessitaDesdobramentoPorNaturezaReceita(parConfigOrigem As Collection, parNaturezaReceita As NaturezaReceitaSistema) As Collection

        Dim locConfiguracaoReceitaContaContabil As ConfigReceitaConta
        Dim locConfiguracaoReceitaContaContabilCollection As New Collection
        Dim locHierarquiaConfiguracoesPorNaturezaReceita As Collection

        'Obtem as naturezas do mesmo filtro da natureza passada como parametro pelo usuario (Ex.: A primeira entrada é 1, só irão ser retornadas Influencia 1).
        locHierarquiaConfiguracoesPorNaturezaReceita = ObterHierarquiaConfiguracoesPorNaturezaReceita(parNaturezaReceita)

        For Each locConfiguracaoReceitaContaContabil In locHierarquiaConfiguracoesPorNaturezaReceita

            Call ValidarSituacaoConfiguracao(locConfiguracaoReceitaContaContabil, parConfigOrigem)

            If funNecessitaDesdobrarConta(locConfiguracaoReceitaContaContabil) Then

                'Adiciona a configuração na lista a ser mostrada na grid.
                locConfiguracaoReceitaContaContabilCollection.Add(locConfiguracaoReceitaContaContabil)

            End If

        Next

        Return locConfiguracaoReceitaContaContabilCollection

    End Function

    ''' <summary>
    ''' True when any item is marked 2. An empty list gives False.
    ''' </summary>
    Private Function funNecessitaDesdobrarConta(parConfigReceitaContaContabil As ConfigReceitaConta) As Boolean

        'Passa por todas as contaas da configuração e verifica se alguma delas deve ser desdobrada. 
        For Each locConfiguracaoItem As ConfiguracaoItem In parConfigReceitaContaContabil.ListaContas

            If locConfiguracaoItem.Situacao = 2 Then

                Return True

            End If

        Next

    End Function

    Public Function ObterConfiguracoesNecessitaDesdobramentoPorFiltroTipoConta(parConfigOrigem As Collection, parTipoContaConfiguracao As TipoContaConfiguracao) As Collection

        Dim locConfiguracaoReceitaContaContabil As ConfigReceitaConta
        Dim locConfiguracaoReceitaContaContabilCollection As New Collection
        Dim locHierarquiaConfiguracoesPorNaturezaReceita As Collection

        locHierarquiaConfiguracoesPorNaturezaReceita = ObterTodasConfiguracoesComTodasNaturezas()

        For Each locConfiguracaoReceitaContaContabil In locHierarquiaConfiguracoesPorNaturezaReceita

            Call ValidarSituacaoConfiguracao(locConfiguracaoReceitaContaContabil, parConfigOrigem)

            If funNecessitaDesdobrarContaPorTipo(locConfiguracaoReceitaContaContabil, parTipoContaConfiguracao) Then

                'Adiciona a configuração na lista a ser mostrada na grid.
                locConfiguracaoReceitaContaContabilCollection.Add(locConfiguracaoReceitaContaContabil)

            End If

        Next

        Return locConfiguracaoReceitaContaContabilCollection

    End Function

    Private Function funNecessitaDesdobrarContaPorTipo(parConfigReceitaContaContabil As ConfigReceitaConta, parTipoContaConfiguracao As TipoContaConfiguracao) As Boolean

        'Passa por todas as contas da configuração e verifica se alguma delas deve ser desdobrada. 
        For Each locConfiguracaoItem As ConfiguracaoItem In parConfigReceitaContaContabil.ListaContas

            If locConfiguracaoItem.Situacao = 2 And parTipoContaConfiguracao.TipoContaId = locConfiguracaoItem.TipoContaId Then

                Return True

            End If

        Next

    End Function

    Public Function ObterTodasConfiguracoesSemConta() As Collection

        'Obtem todas as Configurações da ConfiguracaoReceitaContaContabil.
        Dim TodasAsConfigReceitaContaContabil As ConfigReceitaConta
        Dim TodasAsConfigReceitaContaContabilCollection As New Collection
        Dim locHierarquiaConfiguracoesPorNaturezaReceita As Collection = ObterTodasConfiguracoesComTodasNaturezas()

        For Each TodasAsConfigReceitaContaContabil In locHierarquiaConfiguracoesPorNaturezaReceita

            'Verifica se a natureza da configuração é o último nível.
            If TodasAsConfigReceitaContaContabil.NaturezaReceita.Natureza.EhUltimoNivel Then

                'Para cada conta da configuração.
                'Ex.: Conta bancária, rendimento aplicação financeira.
                For Each locContaConfig As ConfiguracaoItem In TodasAsConfigReceitaContaContabil.ListaContas

                    'Verifica se a conta contábil está vazia.
                    If locContaConfig.ContaContabil.ContaContabilId = 0 Then

                        'Adiciona a configuração na lista a ser mostrada na grid.
                        TodasAsConfigReceitaContaContabilCollection.Add(TodasAsConfigReceitaContaContabil)

                        'Quebra a busca desta configuração.
                        GoTo proximoConf

                    End If

                Next

            End If

proximoConf:
        Next

        Return TodasAsConfigReceitaContaContabilCollection

    End Function

    Public Function LocalizarConfiguracaoPorNatureza(parListaConfig As Collection, parNaturezaReceita As String) As ConfigReceitaConta

        'Passa por todas as configurações.
        For Each item As ConfigReceitaConta In parListaConfig

            If item.NaturezaReceita.Natureza.CodigoNatureza = parNaturezaReceita Then

                Return item

            End If

        Next

    End Function

    ''' <summary>
    ''' Climbs through parent codes within the same list until a configuration marked
    ''' NaturezaPadraoTCE. Returns Nothing when a code on the way is not in the list. A non-TCE
    ''' configuration reached must have a parent, or the recursion throws.
    ''' </summary>
    Public Function LocalizarConfiguracaoComNaturezaPadraoTCEPorNatureza(parListaConfig As Collection, parNaturezaReceita As String) As ConfigReceitaConta

        'Passa por todas as configurações.
        For Each locConfiguracoes As ConfigReceitaConta In parListaConfig

            If locConfiguracoes.NaturezaReceita.Natureza.CodigoNatureza = parNaturezaReceita Then

                If locConfiguracoes.NaturezaReceita.Natureza.NaturezaPadraoTCE = True Then

                    Return locConfiguracoes

                Else

                    Return LocalizarConfiguracaoComNaturezaPadraoTCEPorNatureza(parListaConfig, locConfiguracoes.NaturezaReceita.Natureza.NaturezaPai.CodigoNatureza)

                End If

            End If

        Next

    End Function

    ''' <summary>
    ''' Stops at the first TCE nature or at the root. When no ancestor is TCE, the root itself is
    ''' returned.
    ''' </summary>
    Private Function funRetornaNaturezaPaiTCE(parNatureza As Natureza) As Natureza

        If parNatureza.NaturezaPadraoTCE OrElse parNatureza.NaturezaPai Is Nothing Then
            Return parNatureza
        Else
            Return funRetornaNaturezaPaiTCE(parNatureza.NaturezaPai)
        End If

    End Function

    ''' <summary>
    ''' Lookup by trimmed idNatureza. A nature found in the dictionary climbs parents until it
    ''' reaches NaturezaPadraoTCE. A non-TCE entry needs a parent, or the recursion dereferences
    ''' Nothing. A nature not found returns Nothing in base origin. Otherwise it returns Nothing
    ''' unless the nature is last level and parBuscaPadraoDoPai is True. In that case the search
    ''' jumps to the nearest TCE ancestor of its parent.
    ''' </summary>
    Public Function LocalizarConfiguracaoComNaturezaPadraoTCEPorNaturezaReceita(parListaConfig As VB6Dictionary, parNaturezaReceita As Natureza, Optional parBuscaPadraoDoPai As Boolean = False) As ConfigReceitaConta

        'Verifica se existe a Conta da Natureza
        If parListaConfig.Exists(Trim(parNaturezaReceita.idNatureza)) Then

            Dim locConfigReceitaConta As ConfigReceitaConta = parListaConfig.Item(Trim(parNaturezaReceita.idNatureza))

            'Verifica se a conta é padrão
            If locConfigReceitaConta.NaturezaReceita.Natureza.NaturezaPadraoTCE Then
                Return locConfigReceitaConta
            Else
                Return LocalizarConfiguracaoComNaturezaPadraoTCEPorNaturezaReceita(parListaConfig, locConfigReceitaConta.NaturezaReceita.Natureza.NaturezaPai, False)
            End If

        ElseIf Not glfBaseOrigem Then

            If parNaturezaReceita.EhUltimoNivel Then

                'Quando a conta possuir configurações que não está no padrao
                'Vai ser adicionada a contas vazias
                ' Natureza1    =====> Valor errado
                ' Natureza1.1  =====> Valor errado
                ' Natureza1.1.1 = Valor Certo
                If parBuscaPadraoDoPai Then
                    Return LocalizarConfiguracaoComNaturezaPadraoTCEPorNaturezaReceita(parListaConfig, funRetornaNaturezaPaiTCE(parNaturezaReceita.NaturezaPai), False)
                End If

            End If

        End If

    End Function

    Private Function ExisteRegistroAlteradoPeloUsuario(parNaturezaReceita As Natureza) As Boolean

        Return glfConfiguracaoReceitaContaContabilDAO.ExisteRegistroAlteradoPeloUsuario(parNaturezaReceita)

    End Function

    Public Function LocalizarContaNaLista(parConfiguracaoReceitaContaContabil As ConfigReceitaConta, parColumnName As Integer) As ConfiguracaoItem

        'Passa por todas as contas da natureza.
        For Each locConfiguracaoItem As ConfiguracaoItem In parConfiguracaoReceitaContaContabil.ListaContas

            If locConfiguracaoItem.TipoContaId = parColumnName Then

                'Retorna o objeto ConfigConta Contábil.
                Return locConfiguracaoItem

            End If

        Next

    End Function

    ''' <summary>
    ''' Empty Usuario gives SemRelacionamento. "0002000" gives PadraoSistema. Any other value gives
    ''' PadraoUsuario.
    ''' </summary>
    Public Sub ValidarEhContaPadraoConfiguracao(parConfigItem As ConfiguracaoItem)

        If parConfigItem.Usuario = "" Then

            parConfigItem.EhContaPadrao = EnumEhContaPadrao.SemRelacionamento

        Else

            If parConfigItem.Usuario = "0002000" Then

                parConfigItem.EhContaPadrao = EnumEhContaPadrao.PadraoSistema

            Else

                parConfigItem.EhContaPadrao = EnumEhContaPadrao.PadraoUsuario

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets Situacao on the configuration. Outside base origin, it also sets Situacao and
    ''' EhContaPadrao on each item matched against the default. Outside base origin, the default
    ''' must be found in parConfiguracoesOrigem. The configuration must also hold an item for every
    ''' type in the default, or LocalizarContaNaLista returns Nothing and the calls below
    ''' dereference it. Configurations from ObterTodasConfiguracoesComTodasNaturezas meet this
    ''' because of the blank padding.
    ''' </summary>
    Public Sub ValidarSituacaoConfiguracao(parConfiguracao As ConfigReceitaConta, parConfiguracoesOrigem As Collection)

        parConfiguracao.Situacao = EnumSituacaoConfiguracaoReceita.enumSituacaoConfiguracaoReceita_OK

        ' Se for BaseOrigem, a natureza será OK.
        If glfBaseOrigem Then

            'Se a natureza não for último nível, será NÀO SE APLICA, pois no último nível que fica registrada uma conta contábil.
            If parConfiguracao.NaturezaReceita.Natureza.EhUltimoNivel = False Then

                parConfiguracao.Situacao = EnumSituacaoConfiguracaoReceita.enumSituacaoConfiguracaoReceita_NaoSeAplica
                Exit Sub

            Else

                parConfiguracao.Situacao = EnumSituacaoConfiguracaoReceita.enumSituacaoConfiguracaoReceita_OK
                Exit Sub

            End If

        Else

            'Se a natureza tipo = "Sintetica" a configuração fica NAO SE APLICA
            If parConfiguracao.NaturezaReceita.Natureza.Tipo = "S" Then

                parConfiguracao.Situacao = EnumSituacaoConfiguracaoReceita.enumSituacaoConfiguracaoReceita_NaoSeAplica
                Exit Sub

            End If

            'Localiza a configuração padrão de acordo com a natureza
            Dim locConfigReceitaContaPadrao As ConfigReceitaConta = LocalizarConfiguracaoComNaturezaPadraoTCEPorNatureza(parConfiguracoesOrigem, parConfiguracao.NaturezaReceita.Natureza.CodigoNatureza)
            Dim locConfiguracaoItem As ConfiguracaoItem
            Dim locOConfigItemOrigem As ConfiguracaoItem

            parConfiguracao.Situacao = EnumSituacaoConfiguracaoReceita.enumSituacaoConfiguracaoReceita_OK

            For Each locOConfigItemOrigem In locConfigReceitaContaPadrao.ListaContas

                'Localiza a conta correspondente na configuração
                locConfiguracaoItem = LocalizarContaNaLista(parConfiguracao, locOConfigItemOrigem.TipoContaId)

                'Localiza a contaContabil e verifica a situação se é padrao
                If funValidarSituacaoConta(locConfiguracaoItem, locOConfigItemOrigem) = 2 Then

                    'Verifica se a conta da configuração esta como "Desdobrada"
                    parConfiguracao.Situacao = EnumSituacaoConfiguracaoReceita.enumSituacaoConfiguracaoReceita_NecessitaConfigurar

                End If

                'Verifica se é padrão o ContaContabil
                ValidarEhContaPadraoConfiguracao(locConfiguracaoItem)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Returns 2 when the item's account is synthetic, or when it is not last level and the other
    ''' item holds an account (id not 0). Returns 1 otherwise. The result is also written to the
    ''' first argument's Situacao. ColarConfiguracao passes the origin item first, so the origin
    ''' item is the one marked.
    ''' </summary>
    Private Function funValidarSituacaoConta(parConfigItem As ConfiguracaoItem, parConfigItemOrigem As ConfiguracaoItem) As Integer

        'Caso a configuração item de origem contenha conta analítica passada e a conta contábil do objeto de conta item destino seja sintética, a conta é padrão.
        If parConfigItem.ContaContabil.Tipo = "S" Then

            parConfigItem.Situacao = 2
            Return parConfigItem.Situacao

        ElseIf parConfigItem.ContaContabil.EhUltimoNivel = False And parConfigItemOrigem.ContaContabil.ContaContabilId <> 0 Then

            parConfigItem.Situacao = 2 ' Não era desdobrado antes
            Return parConfigItem.Situacao

        Else

            'Conta Padronizada, ou seja, '#2'
            parConfigItem.Situacao = 1
            Return parConfigItem.Situacao

        End If

    End Function

    Private Function funValidarSituacaoContaEhDesdobrada(parConfigItem As ConfiguracaoItem, parConfigItemOrigem As ConfiguracaoItem) As Integer

        ' Caso o parConfigItem seja desdobramento de parConfigItemOrigem e o item permanece padronizado, significa que é padrão
        ' Caso o parConfigItem seja desdobramento de parConfigItemOrigem ou o item não permanece padronizado, significa que está desdobrada

        If funContaEhDesdobramentoDeContaPadrao(parConfigItem, parConfigItemOrigem) And funValidarSituacaoConta(parConfigItem, parConfigItemOrigem) = 1 Then

            ' Conta Padronizada
            parConfigItem.Situacao = 1

        Else

            ' Conta Desdobrada se não segue o relacionamento padrão
            parConfigItem.Situacao = 2

        End If

        Return parConfigItem.Situacao

    End Function

    ''' <summary>
    ''' Every item holding parContaDE gets parContaPara, then the set is saved and logged through
    ''' AtualizarConfiguracoes. The first failed change returns False with nothing saved, but
    ''' earlier in-memory changes stay.
    ''' </summary>
    Public Function TrocarContas(parContaDE As ContaContabil, parContaPara As ContaContabil, parMensagem As String) As Boolean

        'Obtem todas as Configurações da ConfiguracaoReceitaContaContabil.
        Dim locConfiguracaoReceitaContaContabilCollection As Collection = ObterConfiguracoesPorContaContabil(parContaDE)

        For Each locConfigReceitaConta As ConfigReceitaConta In locConfiguracaoReceitaContaContabilCollection

            For Each locConfigItem As ConfiguracaoItem In locConfigReceitaConta.ListaContas

                ' Troca todas as Contas definidas em parContaDE para parContaPara
                If locConfigItem.ContaContabil.ContaContabilId = parContaDE.ContaContabilId Then
                    If locConfigItem.AlterarContaContabil(parContaPara, parMensagem, False, 0, 0) = False Then
                        GoTo erroConta
                    End If
                End If

            Next

        Next

        ' Grava as configurações modificadas
        If AtualizarConfiguracoes(locConfiguracaoReceitaContaContabilCollection, "") Then
            Return True
        End If

erroConta:
    End Function

    ''' <summary>
    ''' Fills each configuration from the default list, then saves through AtualizarConfiguracoes.
    ''' Only analytic natures ("A"), or natures whose relationship counts as default, are touched. A
    ''' synthetic nature marked NaturezaPadraoTCE always counts as default, whatever
    ''' parRelacionamentoPadrao says.
    ''' </summary>
    Public Function PreencherContasAutomaticamente(parConfiguracoes As Collection, parConfiguracoesPadrao As Collection, parMensagem As String, parRelacionamentoPadrao As Boolean) As Boolean

        Dim locDictConfiguracoesPadrao As VB6Dictionary = funConverterCollectionParaDictionary(parConfiguracoesPadrao)
        Dim locConfiguracaoItem As ConfiguracaoItem
        Dim locConfiguracaoItemPadrao As ConfigReceitaConta
        Dim locRelacionamentoPadrao As Boolean
        Dim locSempreAtualizaContas As Boolean

        For Each locConfiguracao As ConfigReceitaConta In parConfiguracoes

            locRelacionamentoPadrao = If(locConfiguracao.NaturezaReceita.Natureza.Tipo = "S" AndAlso locConfiguracao.NaturezaReceita.Natureza.NaturezaPadraoTCE = True, True, parRelacionamentoPadrao)

            ' True only when the DAO reports no user-changed record for the nature. It is passed
            ' as parBuscaPadraoDoPai, so only untouched natures fall back to the nearest TCE
            ' ancestor when they have no default of their own.
            locSempreAtualizaContas = Not ExisteRegistroAlteradoPeloUsuario(locConfiguracao.NaturezaReceita.Natureza)

            If locConfiguracao.NaturezaReceita.Natureza.Tipo = "A" OrElse locRelacionamentoPadrao Then

                'Varre todas as contas da natureza padronizada e da natureza que será configurada.
                For Each locConfiguracaoItem In locConfiguracao.ListaContas

                    'Permite o uso do form enquanto o processo está sendo executado
                    DoEvents6()

                    'Coloca a configuração do mesmo tipo da natureza no padrao da configuração
                    locConfiguracaoItemPadrao = LocalizarConfiguracaoComNaturezaPadraoTCEPorNaturezaReceita(locDictConfiguracoesPadrao, locConfiguracao.NaturezaReceita.Natureza, locSempreAtualizaContas)

                    'Verifica se é nulo devido as contas que estão abaixo do Nivel 4, como parMovimento, Transito de bens e Compensações
                    'ou a cofiguração padrão não possui conta preenchida então não será larga da função
                    If locConfiguracaoItemPadrao IsNot Nothing AndAlso locConfiguracaoItemPadrao.TemContaAlterada AndAlso
                       funAlterarContas(locConfiguracaoItemPadrao, locConfiguracaoItem, parMensagem, locRelacionamentoPadrao) = False Then
                        Return False

                    End If

                    'Verifica se o item da configuração é uma conta sintética do relacionamento padrão (Iten o do tipo 5) e troca para uma conta anlítica (Desdobramento)
                    If Not glfBaseOrigem AndAlso locConfiguracaoItem.ContaContabil.Tipo = "S" Then

                        ' The third argument is the caller's parRelacionamentoPadrao negated, not
                        ' locRelacionamentoPadrao. This step runs after the default copy, so it
                        ' sees the account that copy left in the item.
                        If locConfiguracaoItem.AlterarContaContabil(locConfiguracaoItem.ContaContabil, "", Not parRelacionamentoPadrao, locConfiguracaoItem.TipoContaId, locConfiguracao.NaturezaReceita.Natureza.idNatureza) = False Then
                            Return False
                        End If

                    End If

                Next

            End If

        Next

        ' Only configurations with TemContaAlterada are written, and each changed item gets an
        ' audit log entry before the write.
        Return AtualizarConfiguracoes(parConfiguracoes, "")

    End Function

    ''' <summary>
    ''' Returns True when the item's account must not be replaced. It returns False at once when the
    ''' ids are equal or the current id is 0, since there is nothing to lose. When ContabilizacaoSRV
    ''' fails to initialize, the result is True, so the account is kept.
    ''' </summary>
    Private Function funContaPossuiMovimento(parNaturezaReceita As NaturezaReceitaSistema, parContaContabilAtual As ContaContabil, parNovaContaContabil As ContaContabil) As Boolean

        'Verifica se uma conta contábil tem saldo contábil anterior ao exercício vigente.
        'A alteração vai acontecer apenas nas contas que foram criadas no exercício vigente e não possuem movimentações contábeis nos meses, quanto a conta já existia, deve ser alterado apenas o relacionamento padrão para a próxima vigência, e não deve ser alterar o relacionamento da próxima vigência, pois no meio do exercício antes do mes de dezembro é carregado com as contas do relacionamento padrão e desdobrando todas as contas e criado relacionamento padrão.
        'A conta somente será alterada em uma configuração de uma DCASP se não houver saldo contábil na conta contábil que será alterada.
        'Verifica se as contas contábeis não são nulas e se as contas são diferentes.
        If parContaContabilAtual.ContaContabilId <> parNovaContaContabil.ContaContabilId And parContaContabilAtual.ContaContabilId > 0 Then
            Dim contabilizacao As New ContabilizacaoSRV()
            If contabilizacao.Inicializar() = False Then
                Return True 'Empresa não é a esfera Municipal
            End If

            'Verifica se a conta possui integrações contábeis pela natureza.
            Return contabilizacao.ContaContabilTemContabilizacaoPorNaturezaReceita(parContaContabilAtual, parNaturezaReceita)

        Else
            'Se a conta contábil não foi alterada, não há movimentações feitas.
            Return False
        End If


    End Function

    ''' <summary>
    ''' Puts one item in line with the default configuration. The order matters. Movement is checked
    ''' first, and an item whose current account has postings keeps its account. Every path, even
    ''' one where nothing changed, ends by setting Usuario to "0002000" and classifying the item
    ''' again. The default configuration must have an item of the same TipoContaId, because
    ''' LocalizarContaNaLista returns Nothing otherwise and the next line dereferences it.
    ''' </summary>
    Private Function funAlterarContas(ByVal locConfigReceitaContapadrao As ConfigReceitaConta, ByVal locConfiguracaoItem As ConfiguracaoItem, parMensagem As String, Optional parSempreAtualizaContas As Boolean = False) As Boolean

        'Coloca a configuração do mesmo tipo da natureza no padrao da configuração
        Dim locContaDesdobrada As ContaContabil
        Dim locContaPadraoItem As ConfiguracaoItem = LocalizarContaNaLista(locConfigReceitaContapadrao, locConfiguracaoItem.TipoContaId)

        'Verifica se são diferentes as contas ContabilPadrao e this.Contábil e se a conta Padrao sintetica é desdobramento da analítica. 
        'Verifica se a conta possui movimentação no exercício
        If funContaPossuiMovimento(locConfigReceitaContapadrao.NaturezaReceita, locConfiguracaoItem.ContaContabil, locContaPadraoItem.ContaContabil) = False Then
            ' First branch: the default is empty (id 0) while the item holds an account, so the
            ' item is cleared. Otherwise the item is overwritten only when the ids differ and
            ' parSempreAtualizaContas is True.
            If (locContaPadraoItem.ContaContabil.ContaContabilId = 0 AndAlso locConfiguracaoItem.ContaContabil.ContaContabilId <> 0) OrElse (locContaPadraoItem.ContaContabil.ContaContabilId <> locConfiguracaoItem.ContaContabil.ContaContabilId AndAlso parSempreAtualizaContas) Then

                'Copia todas as Contas do Padrão TCE para Quando a Natureza de Receita está zerada.
                If locConfiguracaoItem.AlterarContaContabil(locContaPadraoItem.ContaContabil, parMensagem, False, 0, 0) = False Then
                    Return False
                End If

            ElseIf funContaEhDesdobramentoDeContaPadrao(locConfiguracaoItem, locContaPadraoItem) = False Then

                'Se existir somente um desdobramento para a Conta Contábil utilizará ela para ser desdobrada
                'Ex.: Se na próxima vigência somente a Conta 1.2.3.1.1.04.04.03 foi criada
                If funExisteSomenteUmDesdobramentoConta(locContaPadraoItem.ContaContabil, locContaDesdobrada) Then

                    If locConfiguracaoItem.AlterarContaContabil(locContaDesdobrada, parMensagem, False, 0, 0) = False Then
                        Return False
                    End If

                Else

                    'Caso a conta não tenha nenhum desdobramento para o próximo Exercício
                    'ele vai deixar a conta analítica para ser desdobrada
                    If locConfiguracaoItem.AlterarContaContabil(locContaPadraoItem.ContaContabil, parMensagem, False, 0, 0) = False Then
                        Return False
                    End If

                End If

            End If

        End If

        'Marca como uma conta padrão do usuário.
        locConfiguracaoItem.Usuario = "0002000"
        Call ValidarEhContaPadraoConfiguracao(locConfiguracaoItem)

        Return True

    End Function

    ''' <summary>
    ''' Two empty accounts count as a split. A failed ConsultaContaSrv.Inicializar returns False.
    ''' </summary>
    Private Function funContaEhDesdobramentoDeContaPadrao(parConfigItem As ConfiguracaoItem, parConfigItemPadrao As ConfiguracaoItem) As Boolean

        ' A conta é desdobramento quando tem seu nível inferior ao parConfigItemPadrao
        If parConfigItem.ContaContabil.ContaContabilId = 0 And parConfigItemPadrao.ContaContabil.ContaContabilId = 0 Then

            Return True

        Else

            Dim consultaContaSrv As New ConsultaContaSrv

            If consultaContaSrv.Inicializar Then
                Return consultaContaSrv.ContaContabilEhDesdobradaDe(parConfigItemPadrao.ContaContabil.NivelContabil, parConfigItem.ContaContabil.NivelContabil)
            End If

        End If

    End Function

    ''' <summary>
    ''' When ObterDesdobramentos returns Nothing, the informed account itself is returned as the
    ''' only split. Exactly one split returns that split (Collection is 1-based). More than one
    ''' returns False and leaves the ByRef argument untouched, as does a failed Inicializar.
    ''' </summary>
    Private Function funExisteSomenteUmDesdobramentoConta(parContaContabilInformada As ContaContabil, ByRef parContaContabilDesdobrada As ContaContabil) As Boolean

        Dim consultaContaSrv As New ConsultaContaSrv
        Dim collDesdobramentos As Collection

        If consultaContaSrv.Inicializar Then

            collDesdobramentos = consultaContaSrv.ObterDesdobramentos(parContaContabilInformada.ContaContabilId)

            If collDesdobramentos Is Nothing Then

                parContaContabilDesdobrada = parContaContabilInformada

                Return True

            ElseIf collDesdobramentos.Count = 1 Then

                parContaContabilDesdobrada = collDesdobramentos(1)

                Return True

            Else

                Return False

            End If

        End If

    End Function

    ''' <summary>
    ''' Gives each item a fresh blank account and saves nothing. The first failure returns False,
    ''' with earlier items already blank.
    ''' </summary>
    Public Function ZerarContas(parConfiguracao As ConfigReceitaConta, parMensagem As String) As Boolean

        For Each locConfiguracaoItem As ConfiguracaoItem In parConfiguracao.ListaContas
            Dim locContaZeradaPadrao As New ContaContabil

            If locContaZeradaPadrao.Inicializar(0, "", "", "", False, enuTipoNaturezaSaldo.enuTNSNaoInformada) = False Then
                Return False
            End If

            ' Coloca todas as Contas como conta vazia
            If locConfiguracaoItem.AlterarContaContabil(locContaZeradaPadrao, parMensagem, False, 0, 0) = False Then

                Return False

            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Replaces the DAO with one not initialized here. Later calls on this instance use it.
    ''' </summary>
    Public Function ObterConfigNRXContaContabilDesativada(parDataVigencia As Date, parDados As clsContainer) As Boolean

        glfConfiguracaoReceitaContaContabilDAO = New ConfigReceitaContaDAO

        'Obtem todas as Configurações da ConfiguracaoReceitaContaContabil.
        Return glfConfiguracaoReceitaContaContabilDAO.ObterConfigNRXContaContabilDesativada(parDataVigencia, parDados)

    End Function

    Public Function ObterConfigNRXContaContabilSintetica(parDataVigencia As Date, parDados As clsContainer) As Boolean

        glfConfiguracaoReceitaContaContabilDAO = New ConfigReceitaContaDAO

        'Obtem todas as Configurações da ConfiguracaoReceitaContaContabil.
        Return glfConfiguracaoReceitaContaContabilDAO.ObterConfigNRXContaContabilSintetica(parDataVigencia, parDados)

    End Function

    ''' <summary>
    ''' Copies accounts from source natures to sibling natures under the same parent. A seventh code
    ''' segment of 2 feeds siblings whose seventh segment is 5 or 6. A seventh segment of 4 feeds 7
    ''' or 8. Every code must have at least seven dot-separated segments, or Split(...)(6) throws.
    ''' Types 5/6 are saved before 7/8 are processed, so a failure in the second pass leaves the
    ''' first saved.
    ''' </summary>
    Public Function AtualizarContas() As Boolean

        Dim lstConfiguracoes As New List(Of ConfigReceitaConta)
        Dim oConfiguracoes As Collection = ObterTodasConfiguracoesComTodasNaturezas()
        Dim lstNaturezasDestinoTipo5 As New List(Of ConfigReceitaConta)
        Dim lstNaturezasDestinoTipo7 As New List(Of ConfigReceitaConta)

        Try

            ' DirectCast needs every element to be a ConfigReceitaConta.
            For Each oItem As Object In oConfiguracoes
                lstConfiguracoes.Add(DirectCast(oItem, ConfigReceitaConta))
            Next

            lstNaturezasDestinoTipo5 = lstConfiguracoes.Where(Function(w) Split(w.NaturezaReceita.Natureza.CodigoNatureza, ".")(6) = 2).ToList()
            If Not AtualizarContasPorTipo(lstConfiguracoes, lstNaturezasDestinoTipo5, {5, 6}) Then

                Throw New Exception("Erro ao atualizar as contas do tipo 5 e 6")

            End If

            lstNaturezasDestinoTipo7 = lstConfiguracoes.Where(Function(w) Split(w.NaturezaReceita.Natureza.CodigoNatureza, ".")(6) = 4).ToList()
            If Not AtualizarContasPorTipo(lstConfiguracoes, lstNaturezasDestinoTipo7, {7, 8}) Then

                Throw New Exception("Erro ao atualizar as contas do tipo 7 e 8")

            End If

            Return True

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' For each source, the destinations share its parent code and have a seventh segment in
    ''' parListaTiposDeDestino. Each destination item takes the source's account of the same
    ''' TipoContaId, so the source must hold every type the destination has. The source must have a
    ''' parent. Writes go through GravarConfiguracoes, which writes no audit log.
    ''' </summary>
    Private Function AtualizarContasPorTipo(parListaDeConfiguracoes As List(Of ConfigReceitaConta), parListaNaturezasOrigem As List(Of ConfigReceitaConta), parListaTiposDeDestino() As Integer) As Boolean

        Dim lstNaturezasTipoN As List(Of ConfigReceitaConta)
        Dim oConta As ContaContabil
        Dim oConfigItem As ConfiguracaoItem
        Dim oCollAtualizados As New Collection

        Try

            For Each oItem As ConfigReceitaConta In parListaNaturezasOrigem

                lstNaturezasTipoN = parListaDeConfiguracoes.Where(Function(w) w.NaturezaReceita.Natureza.NaturezaPai IsNot Nothing AndAlso w.NaturezaReceita.Natureza.NaturezaPai.CodigoNatureza = oItem.NaturezaReceita.Natureza.NaturezaPai.CodigoNatureza And parListaTiposDeDestino.Contains(CInt(Split(w.NaturezaReceita.Natureza.CodigoNatureza, ".")(6)))).ToList()

                For Each oItemTipoN As ConfigReceitaConta In lstNaturezasTipoN

                    For Each oConfignew As ConfiguracaoItem In oItemTipoN.ListaContas

                        oConfigItem = LocalizarContaNaLista(oItem, oConfignew.TipoContaId)
                        oConta = oConfigItem.ContaContabil

                        If Not oConfignew.AlterarContaContabil(oConta, "", False, 0, 0) Then

                            Throw New Exception("Não foi possível copiar as informações.")

                        End If

                    Next

                Next

                For Each oItemNew As ConfigReceitaConta In lstNaturezasTipoN

                    oCollAtualizados.Add(oItemNew)

                Next

            Next

            Return GravarConfiguracoes(oCollAtualizados)

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the DAO from the stored date and base and ignores its Inicializar result. The new
    ''' DAO stays for later calls.
    ''' </summary>
    Public Function ObterRelacionamentoPadrao() As clsContainer

        glfConfiguracaoReceitaContaContabilDAO = New ConfigReceitaContaDAO
        glfConfiguracaoReceitaContaContabilDAO.Inicializar(glfDataVigencia, glfBaseOrigem)
        Return glfConfiguracaoReceitaContaContabilDAO.ObterRelacionamentoPadrao()

    End Function

    Public Function ObterContaContabilVigenciaAnterior(ByRef parNovaContaContabil As ContaContabil, parIDTipoConta As Integer, parIDNaturezaReceita As Integer) As Boolean

        glfConfiguracaoReceitaContaContabilDAO = New ConfigReceitaContaDAO
        glfConfiguracaoReceitaContaContabilDAO.Inicializar(glfDataVigencia, glfBaseOrigem)
        Return glfConfiguracaoReceitaContaContabilDAO.ObterContaContabilVigenciaAnterior(parNovaContaContabil, parIDTipoConta, parIDNaturezaReceita)

    End Function

    Public Function VerificarConfiguracaoVigenciaAnterior() As Boolean

        glfConfiguracaoReceitaContaContabilDAO = New ConfigReceitaContaDAO
        glfConfiguracaoReceitaContaContabilDAO.Inicializar(glfDataVigencia, glfBaseOrigem)
        Return glfConfiguracaoReceitaContaContabilDAO.VerificarConfiguracaoVigenciaAnterior()

    End Function


End Class
