' Holds, in one class of shared members and constants, the codes and helpers used for TCE/MG
' reporting. The enums carry numbers and texts that mirror the court's tables. Other members build
' names for exported folders and attachment files, fill combos, validate the IAMG and CP ini
' directories, and link the system's MODALIDADE rows to MODALIDADE_TCE. The class keeps no state
' of its own; it reads global objects such as glbPrefeitura and clsProcesso and reaches the
' database through Executa, clsQuery and repository classes. InsereModalidadeTceMg writes the TCE
' modality codes that AtualizaModalidadeLCxModalidadeTceMG, AdicionaModalidadeTCEMGDispensa and
' RetornarIdModalidadeTce later resolve to ids, so those lookups depend on the rows being present
' for the current country and UF.
Imports [AS].Comum
Imports Generic = System.Collections.Generic
Imports System.Linq
Imports SULibrary.modSULIB
Imports [AS].GridPaginada.clsGridPaginada
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6StringMethods
Imports [AS].Comum.clsSQL
Imports [AS].Comum.clsBancoDados
Imports [AS].Comum.modXLIB
Imports [AS].Comum.modEnuProcessoLC
Imports LC.Resources

''' <summary>
''' Every member is an enum, a constant or Shared, so callers use the class directly without
''' creating an instance.
''' </summary>
Public Class clsTceMg

#Region "enu"

    ''' <summary>
    '''     Classe objeto do processo
    ''' </summary>
    Public Enum enuClasseObjeto
        ''' <summary>
        ''' Explicit numbering starts at 1, so a variable left at its default 0 matches no member.
        ''' </summary>
        Obra = 1
        Servico = 2
        ServicoTecnicoEspecializado = 3
    End Enum

    ''' <summary>
    '''   Finalidade do processo
    ''' </summary>
    Public Enum enuFinalidadeProcesso
        ''' <summary>
        ''' Values run 1 to 7. EhProcessoDeObrasOuServicosDeEngenharia compares the process's TCE
        ''' finalidade code against ObrasServicosEngenharia, which is 1.
        ''' </summary>
        ObrasServicosEngenharia = 1
        ComprasOutrosServicos = 2
        LocacaoImoveis = 3
        Concessao = 4
        Permisssao = 5
        AliencacaoBens = 6
        ComprasParaObrasServicosEngenharia = 7
    End Enum

    ''' <summary>
    '''   Natureza do procedimento
    ''' </summary>
    Public Enum enuNaturezaProcedimento
        ''' <summary>
        ''' Starts at 1, like the enums above, so 0 matches no member.
        ''' </summary>
        Normal = 1
        RegistroPreco = 2
        CredenciamentoChamadaPublica = 3
    End Enum

    ''' <summary>
    '''   Tipo de licitação
    ''' </summary>
    Public Enum enuTipoLicitacao As Short
        ''' <summary>
        ''' Declared As Short; each EnumValue carries the display text, with an empty second field.
        ''' </summary>
        <EnumValue("Menor Preço", "")> MenorPreco = 1

        <EnumValue("Melhor Técnica", "")> MelhorTecnica = 2

        <EnumValue("Técnica e Preço", "")> TecnicaePreco = 3

        <EnumValue("Maior Lançe ou Oferta", "")> MaiorLanceOuOferta = 4

        <EnumValue("Maior Oferta de Preço", "")> MaiorOfertadePreco = 5

        <EnumValue("Maior Retorno Econômico", "")> MaiorRetornoEconomico = 6

        <EnumValue("Maior Desconto", "")> MaiorDesconto = 7

        <EnumValue("Melhor Técnica ou Conteúdo Artístico", "")> MelhorTecnicaConteudoArtistico = 8
    End Enum


    ''' <summary>
    '''   Modalidade Tipo Licitatório
    ''' </summary>
    Public Enum enuModalidadeTipoLicitatorio
        ''' <summary>
        ''' Members 1 to 7 have the same numbers as the codes "1" to "7" that InsereModalidadeTceMg
        ''' writes to MODALIDADE_TCE. RetornarIdModalidadeTce passes these members when it looks up
        ''' licitatório ids. Members 8 to 10 have no row inserted by this class.
        ''' </summary>
        <EnumValue("Convite", "")> Convite = 1
        <EnumValue("Tomada de Preço", "")> TomadaPreco = 2
        <EnumValue("Concorrência", "")> Concorrencia = 3
        <EnumValue("Concurso", "")> Concurso = 4
        <EnumValue("Pregão Presencial", "")> PregaoPresencial = 5
        <EnumValue("Preão Eletrônico", "")> PregaoEletronico = 6
        <EnumValue("Leilão", "")> Leilao = 7
        <EnumValue("Regime Diferenciado de Contratações Públicas - RDC", "")> RegimeDiferenciadoContratacoesPublicas = 8
        <EnumValue("Procedimento Licitatório (Lei 13.303/2016)", "")> ProcedimentoLicitatorioLei13303 = 9
        <EnumValue("Diálogo Competitivo", "")> DialogoCompetitivo = 10

    End Enum

    ''' <summary>
    '''   Modalidade Tipo Afastamento
    ''' </summary>
    Public Enum enuModalidadeTipoAfastamento
        ''' <summary>
        ''' The EnumValue texts "01" to "04" are the same two-digit codes InsereModalidadeTceMg
        ''' stores for the dispensa and inexigibilidade rows. RetornarIdModalidadeTce passes these
        ''' members through clsEnumValueUtils.BuscaDescricao, so the texts must stay in step with
        ''' the inserted codes.
        ''' </summary>
        <EnumValue("01", "")> Dispensa = 1
        <EnumValue("02", "")> Inexigibilidade = 2
        <EnumValue("03", "")> InexigibilidadePorCredenciamentoChamadaPublica = 3
        <EnumValue("04", "")> DispensaPorChamdaPublica = 4
    End Enum

    ''' <summary>
    ''' Valores para o Enum de Modo de Disputa do TCE-MG, conforme tabela CPPROHLT
    ''' Não trocar os nomes dos itens do Enum, desta maneira não será necessário uma rotina de troca de código.
    ''' </summary>
    Public Enum enuModoDisputaTce As Short
        ''' <summary>
        ''' RetornarIdModoDisputaTce maps incoming codes 1, 2 and 3 one-to-one onto these members,
        ''' which carry the same numbers.
        ''' </summary>
        <EnumValue("Aberto", "")> Aberto = 1
        <EnumValue("Fechado", "")> Fechado = 2
        <EnumValue("Conjunto", "")> Conjunto = 3
    End Enum

    ''' <summary>
    '''   Tipo de Registro do Conselho Profissional
    ''' </summary>
    Public Enum enuTipoRegistroConselho
        ''' <summary>
        ''' Only CREA and CAU have matching text constants further down
        ''' (CNT_TIPO_REGISTRO_CONSELHO_*); OUTRO has none.
        ''' </summary>
        CREA = 1
        CAU = 2
        OUTRO = 3
    End Enum

    ''' <summary>
    '''   Tipo de responsabilidade utilizada para Editais Licitatórios(Item 4 do Grupo 21)
    ''' </summary>
    Public Enum enuTipoResponsabilidadeEditalLicitatorio
        ''' <summary>
        ''' Values run 1 to 10 with no gap.
        ''' </summary>
        AutorizacaoAberturaProcedimentoLicitatorio = 1
        EmissaoEdital = 2
        PesquisaPreco = 3
        InformacaoExistenciaRecursoOrcamentario = 4
        ConducaoProcedimentoLicitatorio = 5
        Homologacao = 6
        Adjudicacao = 7
        PublicacaoOrgaoOficial = 8
        AvaliacaoBens = 9
        OrcamentoObraServico = 10
    End Enum

    ''' <summary>
    '''   Tipo de responsabilidade utilizada para Dispensas e Inexigibilidades
    ''' </summary>
    Public Enum enuTipoResponsabilidadeEditalAfastamento
        ''' <summary>
        ''' Values 1 to 7 are consecutive, then OrcamentoObraServico jumps to 10, the same number it
        ''' has in enuTipoResponsabilidadeEditalLicitatorio.
        ''' </summary>
        AutorizacaoAberturaProcedimentoDispensaInexigibilidade = 1
        CotacaoPreco = 2
        InformacaoExistenciaRecursoOrcamentario = 3
        Ratificacao = 4
        PublicacaoOrgaoOficial = 5
        ParecerJuridico = 6
        ParecerOutros = 7
        OrcamentoObraServico = 10
    End Enum

    ''' <summary>
    '''   Tipo de Cadastro
    ''' </summary>
    Public Enum enuTipoCadastroLicitacao
        Todos  '(não será utilizado SQL)
        CadastroInicial
        Retificacao
        AnulacaoRevogacao
        ' The first send, as the edital module names it.
        Inclusao = CadastroInicial
    End Enum

    ''' <summary>
    '''   Situação de Transmissão
    ''' </summary>
    Public Enum enuSituacaoTransmissao
        Todos '(não será utilizado SQL)
        Pendente
        Transmitido
    End Enum

    ''' <summary>
    '''   Tipo de Cadastro da Pessoa
    ''' </summary>
    Public Enum enuTipoCadastroPessoa
        <EnumValue("Todos", "")> Todos '(não será utilizado SQL)
        <EnumValue("Cadastro Inicial", "")> CadastroInicial
        <EnumValue("Alteração", "")> Alteracao
    End Enum

    ''' <summary>
    '''   Tipo de Status para Pessoa Física (0-Desabilitado/1 Habilitado)
    ''' </summary>
    Public Enum enuStatusPessoa
        ''' <summary>
        ''' Desabilitado is 0 and Habilitado is 1, matching the 0/1 in the summary.
        ''' </summary>
        Desabilitado
        Habilitado
    End Enum

    ''' <summary>
    '''   Tipo de documento anexo
    ''' </summary>
    Public Enum enuTipoDocumentoAnexo
        ''' <summary>
        ''' Values run 1 to 10. RetornaNomeAnexoModuloEdital adds a name segment only for
        ''' MinutaContrato, PlanilhaOrcamentaria, Cronograma, ComposicaoBdi, FotoLocalObra and the
        ''' two revogação types.
        ''' </summary>
        TextoLicitacao = 1
        TermoDispensa = 2
        MinutaContrato = 3
        PlanilhaOrcamentaria = 4
        Cronograma = 5
        ComposicaoBdi = 6
        FotoLocalObra = 7
        FotoMedicaoObra = 8
        RevogacaoDispensa = 9
        RevogacaoEdital = 10
    End Enum

    ''' <summary>
    '''   Ações Gravadas no Log de Transmissão
    ''' </summary>
    Public Enum enuAcao
        ''' <summary>
        ''' Fixed values 1 to 3 for the transmission log.
        ''' </summary>
        GERADO_REMESSA = 1
        TRANSMITIDO_TCE = 2
        PROCESSO_ALTERADO = 3
    End Enum

    ''' <summary>
    ''' Numbering starts at 2; no member has 0 or 1.
    ''' </summary>
    Public Enum enuContDecLicitacao
        Licitacao = 2
        DispensaInexigibilidade = 3
        AdesaoAtaRP = 4
        LicitacaoOutroOrgao = 5
        DispensaInexigibilidadeOutroOrgao = 6
        RDC = 7
        LicitacaoConsorcioPublico = 8
        LicitacaoOutroEnte = 9
    End Enum

    ''' <summary>
    '''   Registro de Ocorrências: Tipo Registro
    ''' </summary>
    Public Enum enuTipoOcorrencia
        Aviso = 1
        Erro = 2
    End Enum

    Public Enum enuSituacaoObra
        ''' <summary>
        ''' NaoIniciada is 1 and the rest follow implicitly, ending with Reiniciada at 8.
        ''' </summary>
        NaoIniciada = 1
        Iniciada
        EncerradaPorRescisao
        Paralisada
        ConcluidaNaoRecebida
        ConcluidaRecebiaProvisoriamente
        ConcluidaRecebidaDefinitivamente
        Reiniciada
    End Enum

    Public Enum enuMotivoParalisacaoObra
        ''' <summary>
        ''' AtrasoRepasse is 1 and the implicit members count up to OrdemJudicial at 15. Outros is
        ''' fixed at 99, so codes 16 to 98 match no member.
        ''' </summary>
        AtrasoRepasse = 1
        SuspensaoRepasse
        BloqueioRepasse
        RepasseValorInferior
        ContingenciamentoRecursoProprio
        InadequacaoPlano
        IrregularidadeMeioAmbiente
        PendenciaDesapropriacoes
        QuestoesTecnicasAposLicitacao
        RiscosViciosConstrutivos
        DescumprimentoEspecificacoesTecnicas
        IrregularidadePrecos
        ProblemasContratada
        CasoFortuitoForcaMaior
        OrdemJudicial
        Outros = 99
    End Enum

    Public Enum enuRegimeExecucaoObra
        ''' <summary>
        ''' EmpreitadaPorPrecoGlobal is 1 and the others follow implicitly up to
        ''' FornecimentoPrestacaoServicoAssociado at 8. The EnumValue holds only the display text.
        ''' </summary>
        <EnumValue("Empreitada por Preço Global", "")> EmpreitadaPorPrecoGlobal = 1
        <EnumValue("Empreitada por Preço Unitário", "")> EmpreitadaPorPrecoUnitario
        <EnumValue("Empreitada Integral", "")> EmpreitadaIntegral
        <EnumValue("Tarefa", "")> Tarefa
        <EnumValue("Execução Direta", "")> ExecucaoDireta
        <EnumValue("Contratação Integrada", "")> ContratacaoIntegrada
        <EnumValue("Contratação Semi Integrada", "")> ContratacaoSemiIntegrada
        <EnumValue("Fornecimento e prestação de serviço associado", "")> FornecimentoPrestacaoServicoAssociado
    End Enum

    Public Enum enuOrigemRecurso
        ''' <summary>
        ''' The first EnumValue field repeats the member's number as text and the second holds the
        ''' label. The implicit members take 2 to 6, and Outros is pinned to 9 so its text "9"
        ''' matches its number.
        ''' </summary>
        <EnumValue("1", "Próprio")> Proprio = 1
        <EnumValue("2", "Estadual")> Estadual
        <EnumValue("3", "Federal")> Federal
        <EnumValue("4", "Próprio e Estadual")> ProprioEstatual
        <EnumValue("5", "Próprio e Federal")> ProprioFederal
        <EnumValue("6", "Acordo Vale")> AcordoVale
        <EnumValue("9", "Outros")> Outros = 9
    End Enum

    Public Enum enuTipoMedicaoObra
        ''' <summary>
        ''' Values 1 to 5, then Outro at 9.
        ''' </summary>
        PrecosIniciais = 1
        Reajuste = 2
        Complementar = 3
        Final = 4
        Aditivo = 5
        Outro = 9
    End Enum

    Public Enum enuTipoProcessoAfastamento As Short
        ''' <summary>
        ''' Same numbers 1 to 4 as enuModalidadeTipoAfastamento, but As Short and without display
        ''' texts.
        ''' </summary>
        Dispesa = 1
        Inexigibilidade = 2
        InsexigibilidadeCredenciamentoChamada = 3
        DispensaChamada = 4
    End Enum

    Public Enum enuOrigemCadastroFontesReferencia As Short
        CadastroPadraoDoSistema = 1
        CadastroEspecificoFontesReferencia = 2
        ' The names the reference-source repository gives them: the materials of the system's own registry (PRODUTO) or of the source's own table.
        SistemaLiqui_Compras = CadastroPadraoDoSistema
        SistemaLiqui_RH = CadastroEspecificoFontesReferencia
    End Enum

    Public Enum enuTipoTermoAditivoPermiteDetalhamento As Short
        ''' <summary>
        ''' This enum and enuTipoAditivoPodeVincularItem hold the same four aditivo codes: 9, 10, 11
        ''' and 14. enuTipoAditivoAcrescimoDecrescimo keeps only the combined codes 11 and 14.
        ''' </summary>
        ACRESCIMO_DE_ITEM = 9
        DECRESCIMO_DE_ITEM = 10
        ACRESCIMO_E_DECRESCIMO_DE_ITEM = 11
        ACRESCIMO_E_DECRESCIMO_DE_ITEM_CONJUGADO = 14
    End Enum
    Public Enum enuTipoAditivoPodeVincularItem As Short
        ACRESCIMO_DE_ITEM = 9
        DECRESCIMO_DE_ITEM = 10
        ACRESCIMO_E_DECRESCIMO_DE_ITEM = 11
        ACRESCIMO_E_DECRESCIMO_DE_ITEM_CONJUGADO = 14
    End Enum

    Public Enum enuTipoAditivoAcrescimoDecrescimo As Short
        ACRESCIMO_E_DECRESCIMO_DE_ITEM = 11
        ACRESCIMO_E_DECRESCIMO_DE_ITEM_CONJUGADO = 14
    End Enum

    Public Enum enuFormataCampo
        ''' <summary>
        ''' Options 0 to 3 for field formatting; Nenhum (0) is also the default of an unset
        ''' variable.
        ''' </summary>
        Nenhum = 0
        InsereZerosEsquerda = 1
        InsereEspacosDireita = 2
        NaoRemoveCaracteresEspeciais = 3
    End Enum

    Public Enum enuSimNao
        ''' <summary>
        ''' Sim is 0 and Nao is 1. VB's False (0) would read as Sim and True (-1) matches nothing,
        ''' so convert Boolean flags explicitly.
        ''' </summary>
        Sim = 0
        Nao = 1
    End Enum

    Public Enum enuLeiLicitacaoTce
        ''' <summary>
        ''' The EnumValue holds a short law number and a longer label for each law.
        ''' </summary>
        <EnumValue("14.133", "Lei 14.133/2021")> LEI_14133 = 1
        <EnumValue("8.666", "Lei 8.666/1993 e outras")> LEI_8666 = 2
    End Enum
#End Region

#Region "Constantes"

    ''' <summary>
    ''' Parameter keys read through funLeParametro by RetornaDiretorioArquivoIAMG and
    ''' RetornaDiretorioArquivoCP; the stored directories are found only under these exact texts.
    ''' </summary>
    Public Const CNT_DIRETORIO_ARQUIVO_IAMG As String = "TCE_MG_DiretorioArquivo_IAMG"
    Public Const CNT_DIRETORIO_ARQUIVO_PPA As String = "TCE_MG_DiretorioArquivo_PPA"

    ''' <summary>
    ''' File names the directory checks expect inside the configured directories.
    ''' RetornaNomeBaseUEMcetil_MG also reads the IAMG one.
    ''' </summary>
    Public Const CNT_ARQUIVO_INI_IAMG As String = "iaODBC.ini"
    Public Const CNT_ARQUIVO_INI_PPA As String = "paODBC.ini"

    ''' <summary>
    ''' Extensions for exported data files, occurrence text files and zipped packages.
    ''' </summary>
    Public Const CNT_EXTENSAO_ARQUIVO As String = ".csv"
    Public Const CNT_EXTENSAO_ARQUIVO_OCORRE As String = ".txt"
    Public Const CNT_EXTENSAO_ARQUIVO_ZIPADO As String = ".zip"

    ''' <summary>
    '''   Nome padrão do arquivo de IDE do TCE/MG
    ''' </summary>
    Public Const CNT_ARQUIVO_IDE As String = "IDE"

    ''' <summary>
    '''   Nome padrão do arquivo de IDE dos Editais Licitatórios do TCE/MG
    ''' </summary>
    Public Const CNT_ARQUIVO_IDE_EDITAL As String = "IDE_Edital"

    ''' <summary>
    '''   Nome padrão do arquivo RALIC do TCE/MG
    ''' </summary>
    Public Const CNT_ARQUIVO_RALIC As String = "RALIC"

    ''' <summary>
    '''   Nome padrão do arquivo REDISPI do TCE/MG
    ''' </summary>
    Public Const CNT_ARQUIVO_REDISPI As String = "REDISPI"

    ''' <summary>
    '''   Nome padrão do arquivo IDE de Obras do TCE/MG
    ''' </summary>
    Public Const CNT_ARQUIVO_IDE_OBRAS As String = "IDE_Obras"

    ''' <summary>
    '''   Nome padrão do arquivo Pessoas do TCE/MG
    ''' </summary>
    Public Const CNT_ARQUIVO_PESSOA As String = "PESSOA"

    ''' <summary>
    '''   Nome padrão do arquivo LICOBRAS do TCE/MG
    ''' </summary>
    Public Const CNT_ARQUIVO_LICOBRAS As String = "LICOBRAS"

    ''' <summary>
    '''   Nome padrão do arquivo EXEOBRAS do TCE/MG
    ''' </summary>
    Public Const CNT_ARQUIVO_EXEOBRAS As String = "EXEOBRAS"

    ''' <summary>
    '''   Nome padrão do arquivo CADOBRAS do TCE/MG
    ''' </summary>
    Public Const CNT_ARQUIVO_CADOBRAS As String = "CADOBRAS"

    ''' <summary>
    '''   Prazo de envio da prestação de contas ao TCE/MG
    ''' </summary>
    Public Const CNT_PRAZO_ENVIO As Short = 5

    ''' <summary>
    '''   Utilizado para o tipo do conselho profissional
    ''' </summary>
    Public Const CNT_TIPO_REGISTRO_CONSELHO_CREA As String = "CREA"
    ''' <summary>
    ''' Text counterpart of enuTipoRegistroConselho.CAU, as the constant above is for CREA.
    ''' </summary>
    Public Const CNT_TIPO_REGISTRO_CONSELHO_CAU As String = "CAU"

    '===========================================================================
    Public Const CNT_FUNCIONALIDADE_ENTIDADE As String = "Suporte/Parâmetros do LC/Entidade, disponível no módulo principal do LC"
    ''' <summary>
    ''' The CNT_FUNCIONALIDADE texts are menu paths quoted in user messages, so the user knows where
    ''' to complete missing data.
    ''' </summary>
    Public Const CNT_FUNCIONALIDADE_UNIDADE_GESTORA_CP As String = "Tabelas/Unidade Gestora, disponível no módulo principal do PL"

    '===========================================================================
    'Documentação Componentes
    Public Const CNT_FUNCIONALIDADE_ORGAO_UNIDADE_DEPARTAMENTO As String = "Parâmetros/Adm.Suprimentos/Vinculação Órgão - Unidade - Departamento x Finalidade, disponível no IAMG"
    Public Const CNT_FUNCIONALIDADE_ANULACAO_REVOGACAO As String = "Fase Externa/Anulação de Processo ou Revogação de Processo, disponível no módulo processo do LC"
    Public Const CNT_FUNCIONALIDADE_MANUTENCAO_PROCESSO As String = "Menu Auxiliar/Manutenção do Processo - TCE/MG, disponível no módulo processo do LC"
    Public Const CNT_FUNCIONALIDADE_ANEXO As String = "Menu Auxiliar/Anexos, disponível no módulo processo do LC"
    ''' <summary>
    ''' The path this class appends to every directory error raised by the two ini checks.
    ''' </summary>
    Public Const CNT_FUNCIONALIDADE_PARAMETROS_TCE_MG As String = "Relatórios/Prestações de Contas/Parâmetros do TCE/MG, disponível no módulo informações do LC"

    Public Const CNT_FUNCIONALIDADE_CADASTRO_OBRA As String = "Obra/Cadastro de Obras, disponível no módulo processo do LC"
    Public Const CNT_FUNCIONALIDADE_ANEXO_OBRA As String = "Obra/Medição da Obra, no módulo processo do LC"
    Public Const CNT_FUNCIONALIDADE_CONTRATO As String = "Instrumento Contratual/Contrato, no módulo processo do LC"
    Public Const CNT_FUNCIONALIDADE_RESPONSAVEL_OBRA As String = "Obra/Responsável pela Obra, no módulo processo do LC"

    Public Const CNT_FUNCIONALIDADE_REGIME_CONTRATACAO As String = "Módulo Principal, menu Cadastros/Processo/Regime de Contratação. Relacione o Regime de Contratação do TCE/MG"

    '===========================================================================
    'Vigência do TCE
    Public Const CNT_VIGENCIA_FINAL_2020 As String = "31/12/2020"
    ''' <summary>
    ''' The vigência limits are day/month/year text, not Date values, so callers must convert them
    ''' before comparing.
    ''' </summary>
    Public Const CNT_VIGENCIA_INICIO_2021 As String = "01/01/2021"
    Public Const CNT_VIGENCIA_FINAL_2021 As String = "31/12/2021"
    Public Const CNT_VIGENCIA_INICIO_2022 As String = "01/01/2022"
#End Region

#Region "Métodos públicos"

    ''' <summary>
    ''' Carrega os valores padrões para Situação de Transmissão
    ''' </summary>
    Public Shared Sub CarregaSituacaoTransmissao(pCombo As VB6ComboBox)
        ' Clears first so that repeated calls don't stack entries. Each AddItem is followed by
        ' setting ItemData at NewIndex, so the selected row maps back to its
        ' enuSituacaoTransmissao number.
        pCombo.Clear()

        pCombo.AddItem("Todos", -1)
        pCombo.ItemData(pCombo.NewIndex) = enuSituacaoTransmissao.Todos

        pCombo.AddItem("Pendente", -1)
        pCombo.ItemData(pCombo.NewIndex) = enuSituacaoTransmissao.Pendente

        pCombo.AddItem("Transmitido", -1)
        pCombo.ItemData(pCombo.NewIndex) = enuSituacaoTransmissao.Transmitido
    End Sub

    ''' <summary>
    ''' Carrega os valores padrões para Tipo Cadastro
    ''' </summary>
    Public Shared Sub CarregaTipoCadastroLicitacao(pCombo As VB6ComboBox)
        pCombo.Clear()

        pCombo.AddItem("Todos", -1)
        pCombo.ItemData(pCombo.NewIndex) = enuTipoCadastroLicitacao.Todos

        pCombo.AddItem("Cadastro Inicial", -1)
        pCombo.ItemData(pCombo.NewIndex) = enuTipoCadastroLicitacao.CadastroInicial

        pCombo.AddItem("Retificação", -1)
        pCombo.ItemData(pCombo.NewIndex) = enuTipoCadastroLicitacao.Retificacao

        pCombo.AddItem("Anulação/Revogação", -1)
        pCombo.ItemData(pCombo.NewIndex) = enuTipoCadastroLicitacao.AnulacaoRevogacao
    End Sub

    ''' <summary>
    ''' Carrega os valores padrões para Tipo Cadastro
    ''' </summary>
    Public Shared Sub CarregaTipoCadastroContrato(pCombo As VB6ComboBox)
        pCombo.Clear()

        pCombo.AddItem("Cadastro Inicial", -1)
        pCombo.ItemData(pCombo.NewIndex) = enuTipoCadastroLicitacao.CadastroInicial

        pCombo.AddItem("Retificação", -1)
        pCombo.ItemData(pCombo.NewIndex) = enuTipoCadastroLicitacao.Retificacao
    End Sub

    ''' <summary>
    '''   Carrega os valores padrões para mês
    ''' </summary>
    Public Shared Sub CarregaMeses(pCombo As VB6ComboBox)
        pCombo.Clear()

        ' ItemData is the 0-based position of each entry in retornaListaMeses, so the first entry
        ' gets 0, the second 1, and so on, whatever the entry's text.
        Dim vIndice As Short = 0

        For Each vMes As String In retornaListaMeses()
            pCombo.AddItem(vMes, -1)
            pCombo.ItemData(pCombo.NewIndex) = vIndice

            vIndice += 1
        Next
    End Sub

    ''' <summary>
    '''     Retorna a mensagem padrão para ocorrências originadas do Módulo Administrativo
    ''' </summary>
    ''' <returns>Mensagem Padrão</returns>
    Public Shared Function RetornaMensagemPadraoOcorrenciaModuloEdital(pCodigoUnidadeGestora As Short, _
                                                                       pAnoProcesso As Short, _
                                                                       pNumeroProcesso As Integer) As String
        Dim vMensagem As String

        ' The UG is zero-padded to four digits, and the text ends with ". " so detail can follow.
        ' Example: UG 12 and process 45 of year A give "UG: 0012, Processo: 45/A. ".
        vMensagem = "UG: " & Format6(pCodigoUnidadeGestora, "0000", 0, 0) & ", Processo: " & pNumeroProcesso & "/" & pAnoProcesso & ". "

        Return vMensagem
    End Function

    ''' <summary>
    '''     Retorna a mensagem padrão para ocorrências originadas do Módulo de Obra
    ''' </summary>
    ''' <returns>Mensagem Padrão</returns>
    Public Shared Function RetornaMensagemPadraoOcorrenciaModuloObras(pAnoProcesso As Short, _
                                                                     pNumeroProcesso As Integer, _
                                                                     pCodigoUnidadeGestora As Short, _
                                                                     pAnoContrato As Short, _
                                                                     pNumeroContrato As Integer, _
                                                                     pCodigoObra As Integer) As String
        Dim vMensagem As String

        ' The process part is always present. UG and contract are added only when both contract
        ' year and number are positive, and the obra code only when it is positive. Example:
        ' process 45 of year A, UG 3, contract 7 of year B and obra 0 give "Processo: 45/A, UG:
        ' 0003, Contrato: 7/B. ".
        vMensagem = "Processo: " & pNumeroProcesso & "/" & pAnoProcesso

        If (pAnoContrato > 0 And pNumeroContrato > 0) Then
            vMensagem += ", UG: " & Format6(pCodigoUnidadeGestora, "0000", 0, 0) & ", Contrato: " & pNumeroContrato & "/" & pAnoContrato
        End If

        If (pCodigoObra > 0) Then
            vMensagem += ", Código da Obra: " & pCodigoObra
        End If

        vMensagem += ". "

        Return vMensagem
    End Function

    ''' <summary>
    '''     Retorna o local de extração das bases dos arquivos UEMs do IAMG.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function RetornaDiretorioArquivoIAMG() As String
        ' DiretorioArquivoIniIamgEhValido treats an empty result here as the directory never
        ' having been set.
        Return funLeParametro(CNT_DIRETORIO_ARQUIVO_IAMG)
    End Function

    ''' <summary>
    '''   Retorna o local de extração das bases dos arquivos UEMs do CP.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function RetornaDiretorioArquivoCP() As String
        Return funLeParametro(CNT_DIRETORIO_ARQUIVO_PPA)
    End Function

    ''' <summary>
    '''    Retorna se diretório está correto
    ''' </summary>
    ''' <returns>Encontrado</returns>
    Public Shared Function DiretorioArquivoIniIamgEhValido(ByRef pMensagem As String) As Boolean
        ' The checks run in order and stop at the first failure: empty parameter, missing
        ' directory, then iaODBC.ini missing inside it. Each failure fills pMensagem with the
        ' reason and the menu path. On success pMensagem keeps whatever the caller passed in.
        Dim vDiretorioArquivoIniIamg As String = RetornaDiretorioArquivoIAMG()

        If (vDiretorioArquivoIniIamg = String.Empty) Then
            pMensagem = "O diretório do arquivo ini utilizado pelo IAMG não está parametrizado." & vbNewLine & vbNewLine _
                        & "Para preencher a informação, acesse a funcionalidade: " & CNT_FUNCIONALIDADE_PARAMETROS_TCE_MG & "."

            Return False
        End If

        ' A vbNullString result from Dir6 means nothing matched, which is reported as an invalid
        ' directory.
        If (Dir6(vDiretorioArquivoIniIamg, FileAttribute.Directory) = vbNullString) Then
            pMensagem = "O diretório " & vDiretorioArquivoIniIamg & " parametrizado para o IAMG é inválido." & vbNewLine & vbNewLine _
                        & "Para ajustar a informação, acesse a funcionalidade: " & CNT_FUNCIONALIDADE_PARAMETROS_TCE_MG & "."

            Return False
        End If

        ' Same lookup as above, now on the ini file joined to the directory with a backslash.
        If (Dir6(vDiretorioArquivoIniIamg & "\" & CNT_ARQUIVO_INI_IAMG, FileAttribute.Directory) = vbNullString) Then
            pMensagem = "O arquivo " & CNT_ARQUIVO_INI_IAMG & " utilizado pelo IAMG não foi encontrado no diretório: " & _
                        vDiretorioArquivoIniIamg & "." & vbNewLine & vbNewLine _
                        & "Para ajustar a informação, acesse a funcionalidade: " & CNT_FUNCIONALIDADE_PARAMETROS_TCE_MG & "."

            Return False
        End If

        Return True
    End Function

    ''' <summary>
    '''   Retorna se diretório está correto
    ''' </summary>
    ''' <returns>Encontrado</returns>
    Public Shared Function DiretorioArquivoIniCpEhValido(ByRef pMensagem As String) As Boolean
        ' When funCPintegrado is true for the current year, the CP directory is not needed. The
        ' method then returns True without checking anything or touching pMensagem. Otherwise the
        ' same three checks as the IAMG version run on the PPA parameter and paODBC.ini.
        If funCPintegrado(Year(Today), True) = False Then
            Dim vDiretorioArquivoIniCp As String = RetornaDiretorioArquivoCP()

            If (vDiretorioArquivoIniCp = String.Empty) Then
                pMensagem = "O diretório do arquivo ini utilizado pelo CP não está parametrizado." & vbNewLine & vbNewLine _
                            & "Para preencher a informação, acesse a funcionalidade: " & CNT_FUNCIONALIDADE_PARAMETROS_TCE_MG & "."

                Return False
            End If

            If (Dir6(vDiretorioArquivoIniCp, FileAttribute.Directory) = vbNullString) Then
                pMensagem = "O diretório " & vDiretorioArquivoIniCp & " parametrizado para o CP é inválido." & vbNewLine & vbNewLine _
                            & "Para ajustar a informação, acesse a funcionalidade: " & CNT_FUNCIONALIDADE_PARAMETROS_TCE_MG & "."

                Return False
            End If

            If (Dir6(vDiretorioArquivoIniCp & "\" & CNT_ARQUIVO_INI_PPA, FileAttribute.Directory) = vbNullString) Then
                pMensagem = "O arquivo " & CNT_ARQUIVO_INI_PPA & " utilizado pelo CP não foi encontrado no diretório: " & _
                            vDiretorioArquivoIniCp & "." & vbNewLine & vbNewLine _
                            & "Para ajustar a informação, acesse a funcionalidade: " & CNT_FUNCIONALIDADE_PARAMETROS_TCE_MG & "."

                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    '''   Retorna o nome da base UEMcetil_MG a ser utilizado
    ''' </summary>
    ''' <returns>Nome da base UEMcetil_MG</returns>
    Public Shared Function RetornaNomeBaseUEMcetil_MG() As String
        Dim vServidorDados As String
        Dim vPosicaoServidor As Integer

        'Pega o nome original da base
        vServidorDados = supRetornaValorEntradaINI(clsTceMg.RetornaDiretorioArquivoIAMG & "\" & clsTceMg.CNT_ARQUIVO_INI_IAMG, "ODBC32", "DATABASE", "")

        'Cálculo a posição inicial do nome do servidor
        vPosicaoServidor = (InStr(vServidorDados, "IACETIL") - 4)

        'Nome original da base
        vServidorDados = vServidorDados.Substring(0, vPosicaoServidor)

        Return vServidorDados & "_UEMcetil_MG"
    End Function


    ''' <summary>
    '''   Retorna o nome da Pasta Padrão.
    ''' </summary>
    ''' <param name="pDiretorioArquivos"></param>
    ''' <param name="pCodigoUnidadeGestora"></param>
    ''' <param name="pAnoReferencia"></param>
    ''' <param name="pMesReferencia"></param>
    ''' <returns></returns>
    Public Shared Function RetornaNomePastaPadrao(pDiretorioArquivos As String, pCodigoUnidadeGestora As Short, _
                                                  pAnoReferencia As Short, pMesReferencia As Short, _
                                                  Optional pSequenciaRemessa As Integer = 0) As String
        Dim vNomePasta As String

        ' The UG is padded to four digits and the month is written out by ConverteMesExtenso.
        ' Example: directory D, UG 7, month 3, year A give D\UG_0007_<month name>_A.
        vNomePasta = pDiretorioArquivos & "\" & "UG_" & PadLeft(pCodigoUnidadeGestora, 4, "0") & _
                                            "_" & ConverteMesExtenso(pMesReferencia) & "_" & pAnoReferencia

        ' A sequence of 0 or less returns the month folder itself. A positive sequence adds a
        ' subfolder padded to three digits, e.g. 2 gives \SequenciaRemessa_002.
        If pSequenciaRemessa > 0 Then
            vNomePasta += "\" & "SequenciaRemessa_" & PadLeft(pSequenciaRemessa, 3, "0")
        End If

        Return vNomePasta
    End Function

    ''' <summary>
    '''   Retorna o nome da Pasta Padrão.
    ''' </summary>
    ''' <param name="pCodigoMunicipioTce"></param>
    ''' <param name="pCodigoUnidadeGestoraTce"></param>
    ''' <param name="pAnoReferencia"></param>
    ''' <param name="pMesReferencia"></param>
    ''' <returns></returns>
    Public Shared Function RetornaNomeSubPastaPadrao(pCodigoMunicipioTce As Integer, pCodigoUnidadeGestoraTce As Integer, _
                                                  pAnoReferencia As Short, pMesReferencia As Short) As String
        ' Example: municipality 1234, UG 5, month 3, year A give "01234_05_03_A". Values wider
        ' than the mask keep all their digits.
        Return Format6(pCodigoMunicipioTce, "00000", 0, 0) & "_" & Format6(pCodigoUnidadeGestoraTce, "00", 0, 0) & "_" & Format6(pMesReferencia, "00", 0, 0) & "_" & pAnoReferencia
    End Function

    ''' <summary>
    '''     Retorna o nome padrão para anexos originados do Módulo Administrativo
    ''' </summary>
    ''' <returns>Nome Padrão</returns>
    Public Shared Function RetornaNomeAnexoModuloEdital(pCodigoTipoProcesso As Short, pCodigoAnexoTce As Short, pCodigoModalidadeTce As Short, _
                                                        pCodigoMunicipio As String, pCodigoOrgao As String, pCodigoUnidade As String, _
                                                        pAnoProcesso As Short, pNumeroProcesso As Integer) As String

        Dim vNome As String = String.Empty

        ' The name is built left to right: type prefix, document segment, municipality, órgão,
        ' unidade, year, process number and, for afastamento, the TCE modality. Only Licitacao
        ' gets EDITAL; every other process type, CompraDireta included, gets DISPENSA.
        If (pCodigoTipoProcesso = enuTipoProcesso.Licitacao) Then
            vNome += "EDITAL" & "_"
        Else
            vNome += "DISPENSA" & "_"
        End If

        ' Types outside the listed cases, such as TextoLicitacao, TermoDispensa and
        ' FotoMedicaoObra, add no segment. Both revogação types produce the same REVOGACAO text.
        Select Case pCodigoAnexoTce
            Case enuTipoDocumentoAnexo.MinutaContrato
                vNome += "MINUTA_CONTRATO" & "_"

            Case enuTipoDocumentoAnexo.PlanilhaOrcamentaria
                vNome += "PLANILHA_ORCAMENTARIA" & "_"

            Case enuTipoDocumentoAnexo.Cronograma
                vNome += "CRONOGRAMA" & "_"

            Case enuTipoDocumentoAnexo.ComposicaoBdi
                vNome += "COMPOSICAO_BDI" & "_"

            Case enuTipoDocumentoAnexo.FotoLocalObra
                vNome += "FOTO_LOCAL" & "_"

            Case enuTipoDocumentoAnexo.RevogacaoEdital
                vNome += "REVOGACAO" & "_"

            Case enuTipoDocumentoAnexo.RevogacaoDispensa
                vNome += "REVOGACAO" & "_"

        End Select

        ' Municipality is padded to five digits, órgão to two, and the process number to twelve;
        ' unidade is used as given. Example: Dispensa, MinutaContrato, modality 1, municipality
        ' "123", órgão "4", unidade "01", process 56 of year A give
        ' "DISPENSA_MINUTA_CONTRATO_00123_04_01_A_000000000056_1".
        vNome += Format6(pCodigoMunicipio, "00000", 0, 0) & "_" & Format6(pCodigoOrgao, "00", 0, 0) & "_" & pCodigoUnidade _
                 & "_" & pAnoProcesso & "_" & PadLeft(Trim(pNumeroProcesso.ToString), 12, "0")
    
        ' Only Dispensa and Inexigibilidade get the modality suffix. Other non-licitação types
        ' keep the DISPENSA prefix but end at the process number.
        If pCodigoTipoProcesso = enuTipoProcesso.Dispensa Or pCodigoTipoProcesso = enuTipoProcesso.Inexigibilidade Then
            vNome += "_" & pCodigoModalidadeTce
        End If

        Return vNome
    End Function

    ''' <summary>
    '''     Retorna o nome padrão para documentos autógenos do Módulo de Obras
    ''' </summary>
    ''' <returns>Nome Padrão</returns>
    Public Shared Function RetornaNomeAnexoModuloObras(pCodigoOrgao As String, pCodigoObra As Integer, pTipoMedicao As Short, pNumeroMedicao As String) As String
        Dim vNome As String

        ' Only the órgão is padded. Example: órgão "4", obra 10, medição type 1, number "3" give
        ' "FOTO_MEDICAO_04_10_1_3".
        vNome = "FOTO_MEDICAO_" & Format6(pCodigoOrgao, "00", 0, 0) & "_" & pCodigoObra & "_" & pTipoMedicao & "_" & pNumeroMedicao

        Return vNome
    End Function

    ''' <summary>
    ''' Valida o acesso ao Módulo de Obras de acordo com a licença dos módulos
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function ValidaAcesso() As Boolean
        Dim vAcessoPermitido As Boolean

        ' The licence check's result decides access. When it fails, the user sees an informational
        ' message about the obras module and the caller receives False.
        vAcessoPermitido = supLeLicencaModulos(4, False)

        If (vAcessoPermitido = False) Then
            Dim vSB As New System.Text.StringBuilder

            vSB.AppendLine(String.Format("Olá{0}", vbCrLf))
            vSB.AppendLine(String.Format("Você conhece o módulo de Obras da GARMETIX? {0}", vbCrLf))
            vSB.AppendLine(String.Format("Este módulo permitirá o registro e gerenciamento das Obras e Serviços de Engenharia.{0}", vbCrLf))
            vSB.AppendLine(String.Format("As informações relacionadas ao cadastro, situação, execução, medição, anexação de fotos, responsáveis e a vinculação com o contrato lhe proporcionarão a gestão prática e eficiente das obras. Este módulo também lhe permitirá a geração dos arquivos para prestação de contas ao Novo Módulo Execução de Obras e Serviço de Engenharia 2020 do SICOM-MG.{0}", vbCrLf))
            vSB.AppendLine("Entre em contato com nossa equipe comercial através do telefone (31) 5555-0100 para adquirir este módulo.")

            supSMsgBox(vSB.ToString, vbInformation)

            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function EhProcessoDeObrasOuServicosDeEngenharia() As Boolean
        Dim vCodigoFinalidadeTce As Short = 0

        ' With no current clsProcesso record the finalidade stays 0 and the result is False.
        ' Otherwise the current record's tpCompra is translated to its TCE finalidade code. True
        ' requires both the entity's UF to be MG and that code to be 1.
        If Not clsProcesso.EOF Then
            vCodigoFinalidadeTce = clsFinalidadeProcessoRepository.RetornaCodigoFinalidadeTce(clsProcesso.tpCompra)
        End If

        Return (glbPrefeitura.UF = enuUF.MG AndAlso vCodigoFinalidadeTce = clsTceMg.enuFinalidadeProcesso.ObrasServicosEngenharia)
    End Function

    Public Shared Function FormatarCoordenadasGeograficas(ByVal grau As Short, ByVal minuto As Short, ByVal segundo As Decimal) As Decimal
        ' Converts degrees, minutes and seconds to decimal degrees, rounded to six places through
        ' the format mask. Example: 19, 55, 30 gives 19 + 0.916667 + 0.008333 = 19.925000. The
        ' minutes and seconds are added to the degrees as positive values.
        Dim vCoordMinuto = CType(minuto / 60, Decimal)
        Dim vCoordSegundo = segundo / 3600
        Dim vCoordenada = CType(Format6(grau + vCoordMinuto + vCoordSegundo, "00.000000", 0, 0), Decimal)

        FormatarCoordenadasGeograficas = vCoordenada
    End Function

    Public Shared Sub InsereModalidadeTceMg(pCodigoPais As Integer, pCodigoUf As Integer)
        Dim vSQL As String

        ' Inserts eleven rows for the given country and UF: licitatório codes "1" to "7" and
        ' afastamento codes "01" to "04". Nothing checks for existing rows, so a second call
        ' inserts the same codes again.
        vSQL = " INSERT INTO MODALIDADE_TCE "
        vSQL &= " (PKID, CD_PAIS, CD_UF, CD_MODALIDADE_TCE, DS_MODALIDADE_TCE) "
        vSQL &= " VALUES "

        ' Each PKID is taken as MAX + 1 inside its own statement. Because the statements run one
        ' after another, every insert sees the previous one and gets the next number.
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '1', 'Convite')", 512)
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '2', 'Tomada de Preços')", 512)
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '3', 'Concorrência')", 512)
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '4', 'Concurso')", 512)
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '5', 'Pregão Presencial')", 512)
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '6', 'Pregão Eletrônico')", 512)
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '7', 'Leilão')", 512)
        ' The afastamento codes are two-digit text, so "01" and "1" are different rows. Lookups
        ' must use the exact text.
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '01', 'Dispensa')", 512)
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '02', 'Inexigibilidade')", 512)
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '03', 'Inexigibilidade por Credenciamento/Chamada Pública')", 512)
        Executa(vSQL & " ((SELECT MAX(COALESCE(PKID, 0)) + 1 FROM MODALIDADE_TCE), " & pCodigoPais & "," & pCodigoUf & ", '04', 'Dispensa por Chamada Pública')", 512)
    End Sub

    Public Shared Sub AtualizaModalidadeLCxModalidadeTceMG(pCodigoPais As Short, pUf As enuUF, pCodigoUf As Short)
        ' Runs for every UF except RS. CompraDireta rows with no modality and FL_ELETRONICA -1
        ' lose their TCE link before the MG mapping below, which doesn't touch those rows.
        If pUf <> enuUF.RS Then
            'Caso a UF não seja RS, desvincula a modalidade TCE relacionada nas modalidades com FL_ELETRONICA -1.
            Executa("UPDATE MODALIDADE SET FK_MODALIDADE_TCE = NULL WHERE CD_TIPO_PROCESSO = " & CType(enuTipoProcesso.CompraDireta, Short) & " AND CD_TIPO_MODALIDADE = " & CType(enuModalidadeLicitatorio.Nenhum, Short) & " AND FL_ELETRONICA = -1", 512)
        End If

        If pUf = enuUF.MG Then
            ' Each call links the system modalities in the array, for the given process type and
            ' optional flag filter, to the MODALIDADE_TCE id of the code. Leilão Nacional shares
            ' code "3" with Concorrência. Pregão is split by FL_PREGAO_ELETRONICO into "5" and
            ' "6".
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "1", enuTipoProcesso.Licitacao, {enuModalidadeLicitatorio.Convite})
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "2", enuTipoProcesso.Licitacao, {enuModalidadeLicitatorio.TomadaPreco, enuModalidadeLicitatorio.ChamadaPublicaLC101})
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "3", enuTipoProcesso.Licitacao, {enuModalidadeLicitatorio.ConcorrenciaNacional, enuModalidadeLicitatorio.LeilaoNacional})
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "4", enuTipoProcesso.Licitacao, {enuModalidadeLicitatorio.ConcursoNacional})
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "5", enuTipoProcesso.Licitacao, {enuModalidadeLicitatorio.PregaoNacional}, "FL_PREGAO_ELETRONICO = 0")
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "6", enuTipoProcesso.Licitacao, {enuModalidadeLicitatorio.PregaoNacional}, "FL_PREGAO_ELETRONICO = -1")
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "7", enuTipoProcesso.Licitacao, {enuModalidadeLicitatorio.LeilaoEstadual})
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "01", enuTipoProcesso.Dispensa, {enuModalidadeLicitatorio.Nenhum}) 'Aba Dispensar
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "02", enuTipoProcesso.Inexigibilidade, {enuModalidadeLicitatorio.Nenhum}, "FL_CREDENCIAMENTO = 0") 'Aba Inexigibilidade
            ' FL_CREDENCIAMENTO values 2, 3 and 4 all map to "03", while 0 maps to "02".
            ' Inexigibilidade rows with any other flag value are left unchanged.
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "03", enuTipoProcesso.Inexigibilidade, {enuModalidadeLicitatorio.Nenhum}, "FL_CREDENCIAMENTO = 2") 'Aba Credenciamento
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "03", enuTipoProcesso.Inexigibilidade, {enuModalidadeLicitatorio.Nenhum}, "FL_CREDENCIAMENTO = 3") 'Aba Chamada Pública
            AtualizaDadosModalidade(pCodigoPais, pCodigoUf, "03", enuTipoProcesso.Inexigibilidade, {enuModalidadeLicitatorio.Nenhum}, "FL_CREDENCIAMENTO = 4") 'Aba Chamada Pública para Inexigibilidade
        End If
    End Sub

    Private Shared Sub AtualizaDadosModalidade(pCodigoPais As Short, pCodigoUf As Short, ByVal parCdModalidade As String, ByVal parCdTipoProcesso As Short, ByVal parCdModalidades As Short(), Optional parFlag As String = "")
        Dim vSQL, vValor As String

        ' The id found for the code is written straight into the SQL text, so the code must
        ' already exist in MODALIDADE_TCE for this country and UF.
        vSQL = "UPDATE MODALIDADE SET FK_MODALIDADE_TCE = " & clsModalidadeRepository.RetornaIdModalidadeTce(pCodigoPais, pCodigoUf, parCdModalidade) & " WHERE CD_TIPO_PROCESSO = " & parCdTipoProcesso & " AND "

        vValor = ""

        ' Several codes are joined with OR and wrapped in parentheses, so the OR stays inside the
        ' AND on CD_TIPO_PROCESSO. Example: TomadaPreco and ChamadaPublicaLC101 give "WHERE
        ' CD_TIPO_PROCESSO = p AND ( CD_TIPO_MODALIDADE = a OR CD_TIPO_MODALIDADE = b )".
        For Each vModData In parCdModalidades
            If vValor <> "" Then vValor &= " OR "

            vValor &= " CD_TIPO_MODALIDADE = " & vModData
        Next

        vSQL &= " (" & vValor & ") "

        ' The flag is raw SQL, such as "FL_CREDENCIAMENTO = 2", added as one more AND condition.
        If parFlag <> "" Then vSQL &= " AND " & parFlag

        'Executamos o UPDATE.

        Executa(vSQL, 512)
    End Sub

    Public Shared Sub AdicionaModalidadeTCEMGDispensa()
        ' Only for an MG entity: finds the MODALIDADE_TCE row with code '01' for the entity's
        ' country and UF, then links it to the CompraDireta rows.
        Dim vFkModalidadeTce As Integer

        'Primeiro buscamos se a modalidade TCE para MG existe.

        If glbPrefeitura.UF = enuUF.MG Then
            Using vQuery = clsQuery.NewRaw("")
                vQuery.Append("SELECT PKID")
                vQuery.Append("  FROM MODALIDADE_TCE")
                vQuery.Append(String.Format(" WHERE CD_PAIS = {0}", glbPrefeitura.cdPais))
                vQuery.Append(String.Format("   AND CD_UF = {0}", glbPrefeitura.cdUF))
                vQuery.Append("   AND CD_MODALIDADE_TCE = '01'")
                vQuery.Open("", -1)

                ' When no '01' row exists the id stays 0 and no update runs.
                If vQuery.HasRecords = True Then
                    vFkModalidadeTce = vQuery.Field("PKID").AsInteger
                End If
            End Using

            If vFkModalidadeTce <> 0 Then
                Using vQuery = clsQuery.NewRaw("")
                    ' This update has no FL_ELETRONICA filter. Run after
                    ' AtualizaModalidadeLCxModalidadeTceMG, it relinks to dispensa the
                    ' FL_ELETRONICA -1 rows that method had cleared.
                    vQuery.Append("UPDATE MODALIDADE")
                    vQuery.Append(String.Format("   SET FK_MODALIDADE_TCE = {0}", vFkModalidadeTce))
                    vQuery.Append(String.Format(" WHERE CD_TIPO_PROCESSO = {0}", CShort(enuTipoProcesso.CompraDireta)))
                    vQuery.Append(String.Format("   AND CD_TIPO_MODALIDADE = {0}", CShort(enuModalidadeLicitatorio.Nenhum)))
                    vQuery.Execute("")
                End Using
            End If
        End If
    End Sub

    Public Shared Function FaseComissaoEhValido(codigoTipoProcesso As enuTipoProcesso, codigoTipoCredenciamento As enuTipoCredenciamento, processoTemComissao As Boolean) As Boolean
        ' Fails only for an MG entity when the process has no commission and its type requires
        ' one. Dispensa and CompraDireta never require it. Inexigibilidade requires it only when
        ' the credenciamento type is neither Nenhum nor CredenciamentoChamadaPublica. Example:
        ' Inexigibilidade with Credenciamento and no commission gives a warning and False, while a
        ' Licitacao with a commission gives True.
        If glbPrefeitura.UF = enuUF.MG And _
           codigoTipoProcesso <> enuTipoProcesso.Dispensa And _
           codigoTipoProcesso <> enuTipoProcesso.CompraDireta And _
           (codigoTipoProcesso <> enuTipoProcesso.Inexigibilidade Or (codigoTipoCredenciamento <> enuTipoCredenciamento.Nenhum And codigoTipoCredenciamento <> enuTipoCredenciamento.CredenciamentoChamadaPublica)) AndAlso _
           processoTemComissao = False Then

            clsMsg.Exclamacao("Conforme regra do TCE/MG, a fase da Comissão de Licitação é obrigatória.")

            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function RetornarIdModalidadeTce(CD_TIPO_PROCESSO As Short, CD_TIPO_MODALIDADE As Short,
                                                   FL_CREDENCIAMENTO As Short, FL_PREGAO_ELETRONICO As Short, FL_ELETRONICA As Short,
                                                   leiLicitacao As enuLeiLicitacao) As Integer?

        ' The first matching branch wins. CompraDireta with no modality maps to Dispensa when
        ' FL_ELETRONICA is 0, or when it is -1 under LEI_8666. Inexigibilidade with credenciamento
        ' Nenhum maps to "02", and the three credenciamento kinds map to "03". The afastamento
        ' branches look up the code by the member's EnumValue text.
        If CD_TIPO_PROCESSO = enuTipoProcesso.CompraDireta AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.Nenhum AndAlso FL_ELETRONICA = 0 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuModalidadeTipoAfastamento.Dispensa))
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.CompraDireta AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.Nenhum AndAlso FL_ELETRONICA = -1 AndAlso leiLicitacao = enuLeiLicitacao.LEI_8666 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuModalidadeTipoAfastamento.Dispensa))
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Dispensa AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.Nenhum Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuModalidadeTipoAfastamento.Dispensa))
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Inexigibilidade AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.Nenhum AndAlso FL_CREDENCIAMENTO = enuTipoCredenciamento.Nenhum Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuModalidadeTipoAfastamento.Inexigibilidade))
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Inexigibilidade AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.Nenhum AndAlso FL_CREDENCIAMENTO = enuTipoCredenciamento.Credenciamento Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuModalidadeTipoAfastamento.InexigibilidadePorCredenciamentoChamadaPublica))
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Inexigibilidade AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.Nenhum AndAlso FL_CREDENCIAMENTO = enuTipoCredenciamento.ChamadaPublica Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuModalidadeTipoAfastamento.InexigibilidadePorCredenciamentoChamadaPublica))
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Inexigibilidade AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.Nenhum AndAlso FL_CREDENCIAMENTO = enuTipoCredenciamento.CredenciamentoChamadaPublica Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, clsEnumValueUtils.BuscaDescricao(enuModalidadeTipoAfastamento.InexigibilidadePorCredenciamentoChamadaPublica))
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Licitacao AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.ConcorrenciaNacional Then
            ' Licitatório branches pass enuModalidadeTipoLicitatorio members, whose numbers match
            ' the codes "1" to "7". Leilão Nacional resolves to Concorrência and
            ' ChamadaPublicaLC101 to Tomada de Preço, the same pairing
            ' AtualizaModalidadeLCxModalidadeTceMG uses.
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, enuModalidadeTipoLicitatorio.Concorrencia)
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Licitacao AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.LeilaoNacional Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, enuModalidadeTipoLicitatorio.Concorrencia)
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Licitacao AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.TomadaPreco Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, enuModalidadeTipoLicitatorio.TomadaPreco)
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Licitacao AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.ChamadaPublicaLC101 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, enuModalidadeTipoLicitatorio.TomadaPreco)
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Licitacao AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.Convite Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, enuModalidadeTipoLicitatorio.Convite)
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Licitacao AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.ConcursoNacional Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, enuModalidadeTipoLicitatorio.Concurso)
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Licitacao AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.LeilaoEstadual Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, enuModalidadeTipoLicitatorio.Leilao)
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Licitacao AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.PregaoNacional AndAlso FL_PREGAO_ELETRONICO = 0 Then
            ' Pregão is told apart only by FL_PREGAO_ELETRONICO: 0 is presencial and -1
            ' eletrônico. Any other flag value falls through to Nothing.
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, enuModalidadeTipoLicitatorio.PregaoPresencial)
        ElseIf CD_TIPO_PROCESSO = enuTipoProcesso.Licitacao AndAlso CD_TIPO_MODALIDADE = enuModalidadeLicitatorio.PregaoNacional AndAlso FL_PREGAO_ELETRONICO = -1 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(glbPrefeitura.cdPais, glbPrefeitura.cdUF, enuModalidadeTipoLicitatorio.PregaoEletronico)
        Else
            ' Combinations with no TCE modality return Nothing, for example CompraDireta with
            ' FL_ELETRONICA -1 under LEI_14133.
            Return Nothing
        End If

    End Function

    Public Shared Function RetornarIdModoDisputaTce(codigo As Integer) As Integer?
        ' Codes 1, 2 and 3 resolve through glbPrefeitura.IdUF, unlike the modality lookups, which
        ' use cdPais and cdUF. Any other code, 0 included, returns Nothing.
        If codigo = 1 Then
            Return clsModoDisputaTceRepository.RetornaId(glbPrefeitura.IdUF, enuModoDisputaTce.Aberto)
        ElseIf codigo = 2 Then
            Return clsModoDisputaTceRepository.RetornaId(glbPrefeitura.IdUF, enuModoDisputaTce.Fechado)
        ElseIf codigo = 3 Then
            Return clsModoDisputaTceRepository.RetornaId(glbPrefeitura.IdUF, enuModoDisputaTce.Conjunto)
        Else
            Return Nothing
        End If
    End Function
#End Region

End Class
