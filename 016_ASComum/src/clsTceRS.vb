' Collects the codes, labels and checks the procurement module needs for the TCE/RS layout. Enums
' carry EnumValue attributes holding either short codes or full labels, and string constants hold
' the modality, phase and judgment codes. Shared helpers fill VB6-style combos and tag each entry
' with an enum value in ItemData. Validators show a message and return False when a process breaks
' a state rule, and two queries check EVENTO for contract suspension or restart events on a given
' date. The modality and dispute-mode mappers turn internal codes and flags into layout ids
' through repository lookups scoped to the current prefeitura's country and state, read from
' modXLIB globals.
Imports System.Text

''' <summary>
''' Has no fields and every method is Shared, so callers use it without keeping an instance.
''' </summary>
Public Class clsTceRS


#Region " ENUM ETAPAS "

    ''' <summary>
    ''' Private to this class. These are the values carregaTipoNivelJulgamento stores in ItemData,
    ''' so callers read back 0, 1 or 2 rather than these names, while the shown texts come from the
    ''' CNT_TIPO_NIVEL_JULGAMENTO constants.
    ''' </summary>
    Private Enum enuNivelJulgamento
        MenorPrecoGlobal = 0
        MenorPrecoLote = 1
        MenorPrecoUnitario = 2
    End Enum

    ''' <summary>
    ''' Values stored by carregaTipoFornecimento; 0 tags the blank first entry, so an ItemData of 0
    ''' means no supply type was chosen.
    ''' </summary>
    Private Enum enuTipoFornecimento
        Nenhum = 0
        Integral = 1
        Parcelado = 2
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so 0 matches no member here.
    ''' </summary>
    Enum enuCaracteristicaObjeto
        Itens = 1
        ItemUnico = 2
        Lotes = 3
        LoteUnico = 4
    End Enum

    ''' <summary>
    ''' The first attribute argument is the three-letter phase code and equals the CNT_FASE
    ''' constants further down (INT, PUB, EPU, HAP, ADH), so a code changed here must change there
    ''' too; Contrato's CON has no such constant.
    ''' </summary>
    Public Enum enuFase
        <EnumValue("INT", "Fase Interna")>
        FaseInterna = 0
        <EnumValue("PUB", "Publicação")>
        Publicacao = 1
        <EnumValue("EPU", "Edital Publicado")>
        EditalPublicado = 2
        <EnumValue("HAP", "Habilitação/Propostas")>
        HabilitacaoPropostas = 3
        <EnumValue("ADH", "Adjudicação/Homologação")>
        AdjudicacaoHomologacao = 4
        <EnumValue("CON", "Contrato")>
        Contrato = 5
    End Enum

    ''' <summary>
    ''' Members 0 to 10 are the distinct finalities. Every later member equals one of them and
    ''' repeats that member's attribute code, so a value reaches the same code whichever of its
    ''' names it is read as. Example: FaseDeJulgamento equals LOCACOES (6) and both carry LOC.
    ''' </summary>
    Public Enum enuFinalidadeProcessoTCE
        <EnumValue("OSE", "")>
        OBRA_SERVICO_ENGENHARIA = 0
        <EnumValue("OUS", "")>
        OUTROS_SERVICOS = 1
        <EnumValue("ALB", "")>
        ALIENACAO_BENS = 2
        <EnumValue("COM", "")>
        COMPRAS = 3
        <EnumValue("CON", "")>
        CONCESSAO = 4
        <EnumValue("CSE", "")>
        COMPRAS_OUTROS_SERVICOS = 5
        <EnumValue("LOC", "")>
        LOCACOES = 6
        <EnumValue("PER", "")>
        PERMISSAO = 7
        <EnumValue("COL", "")>
        CONCESSAO_LEI8987 = 8
        <EnumValue("PPP", "")>
        PARCERIA_PUBLICO_PRIVADA = 9
        <EnumValue("PRI", "")>
        PRIVATIZACAO = 10
        ' The names LC's RS purpose and regime services give the works purpose and the services one.
        <EnumValue("OSE", "")>
        ContrauEngenharia = OBRA_SERVICO_ENGENHARIA
        <EnumValue("OSE", "")>
        NovaContratacao = OBRA_SERVICO_ENGENHARIA
        <EnumValue("OUS", "")>
        Realinhamento = OUTROS_SERVICOS
        ' The names LC's RS tables give the finalities of the modality/type pairs (each name one finality, by the modalities and types it goes with) and of the documents (Nenhum: no finality of its own), and the purchase finalities the supply-type field asks.
        <EnumValue("OSE", "")>
        FaseDaInversaoComHabilitacao = OBRA_SERVICO_ENGENHARIA
        <EnumValue("OUS", "")>
        FaseRecursalDasAnteriores = OUTROS_SERVICOS
        <EnumValue("ALB", "")>
        JulgamentoDaPropostaDeLanceDeLeilao = ALIENACAO_BENS
        <EnumValue("COM", "")>
        TodasOpcoesAplicaveis = COMPRAS
        <EnumValue("CON", "")>
        FaseIsoladaDeAberturaComHabilitacao = CONCESSAO
        <EnumValue("CSE", "")>
        FaseIsoladaDaVenceComHabilitacao = COMPRAS_OUTROS_SERVICOS
        <EnumValue("LOC", "")>
        FaseDeJulgamento = LOCACOES
        <EnumValue("PER", "")>
        FaseIsoladaDeAberturaDeEnvelope = PERMISSAO
        <EnumValue("COL", "")>
        JulgamentoDaPropostaDeLance = CONCESSAO_LEI8987
        <EnumValue("PPP", "")>
        JulgamentoTecnicaPonderadaPelasDemais = PARCERIA_PUBLICO_PRIVADA
        <EnumValue("PRI", "")>
        FaseDePropostaOuLance = PRIVATIZACAO
        <EnumValue("OUS", "")>
        Nenhum = OUTROS_SERVICOS
        <EnumValue("CSE", "")>
        FINALIDADE_TCE_53_COMPRA_DE_MATERIAIS_E_OU_SERVICOS = COMPRAS_OUTROS_SERVICOS
        <EnumValue("COM", "")>
        FINALIDADE_TCE_82_COMPRA_UNICA_DE_MATERIAIS_ENGENHARIA = COMPRAS
    End Enum

    ''' <summary>
    ''' These 0–2 values are not the codes RetornarIdModoDisputaTce receives; that method maps its
    ''' own codes 1, 2 and 3/5 onto Aberto, Fechado and Combinado.
    ''' </summary>
    Public Enum enuModoDisputa
        <EnumValue("A", "Aberto")>
        Aberto = 0
        <EnumValue("C", "Combinado")>
        Combinado = 1
        <EnumValue("F", "Fechado")>
        Fechado = 2
        ' LC's RS table's name for the combined mode.
        <EnumValue("C", "Combinado")>
        Mista = Combinado
    End Enum

    ''' <summary>
    ''' E, G and N are the codes. Each alias below equals one of the first three members and repeats
    ''' its attribute, so for example Exigida (0) reads as E.
    ''' </summary>
    Public Enum enuPreQualificacaoLicitante
        <EnumValue("E", "Específica")>
        Especifica = 0
        <EnumValue("G", "Geral")>
        Geral = 1
        <EnumValue("N", "Não Realizada")>
        NaoRealizada = 2
        ' The names LC's RS table gives them, in this order.
        <EnumValue("E", "Específica")>
        Exigida = Especifica
        <EnumValue("G", "Geral")>
        NaoExigida = Geral
        <EnumValue("N", "Não Realizada")>
        NaoSeAplica = NaoRealizada
    End Enum

    ''' <summary>
    ''' Numbered from 1; here the first attribute argument is the full regime label rather than a
    ''' short code, and the second argument is left empty.
    ''' </summary>
    Public Enum enuRegimeContratacaoTceRS
        <EnumValue("Empreitada por Preço Global", "")>
        EmpreitadaPrecoGlobal = 1
        <EnumValue("Empreitada Integral", "")>
        EmpreitadaIntegral = 2
        <EnumValue("Tarefa", "")>
        Tarefa = 3
        <EnumValue("Empreitada por Preço Unitário", "")>
        EmpreitadaPrecoUnitario = 4
        <EnumValue("Fornecimento e Prestação de Serviço Associado", "")>
        FornecimentoPrestacaoServicoAssociado = 5
        <EnumValue("Contratação Integrada", "")>
        ContratacaoIntegrada = 6
        <EnumValue("Semi-integrada", "")>
        SemiIntegrada = 7
    End Enum

    ''' <summary>
    ''' Values 1 to 19 follow list order, and each label starts with the member's own three-letter
    ''' acronym, so a renamed member and its label prefix belong together.
    ''' </summary>
    Public Enum enuTermoAditivoRS
        <EnumValue("ACA (Acréscimo de Valor por Aumento de Quantitativo)", "")>
        ACA = 1
        <EnumValue("ADO (Alteração de Dotação Orçamentária)", "")>
        ADO = 2
        <EnumValue("AGF (Alteração do gestor / fiscal)", "")>
        AGF = 3
        <EnumValue("ANR (Alteração da Natureza ou da Razão Social do Fornecedor)", "")>
        ANR = 4
        <EnumValue("AVI (Acréscimo de valor por inclusão de Itens novos)", "")>
        AVI = 5
        <EnumValue("MFP (Modificação da Forma de Pagamento)", "")>
        MFP = 6
        <EnumValue("MMF (Modificação do Modo de Fornecimento)", "")>
        MMF = 7
        <EnumValue("MPE (Modificação do Projeto ou das Especificações Técnicas)", "")>
        MPE = 8
        <EnumValue("MRE (Modificação do Regime de Execução)", "")>
        MRE = 9
        <EnumValue("OUT (Outros)", "")>
        OUT = 10
        <EnumValue("PPC (Prorrogação Prazo Contratual)", "")>
        PPC = 11
        <EnumValue("REF (Reequilíbrio Econômico-Financeiro)", "")>
        REF = 12
        <EnumValue("RJP (Reajustamento de Preços)", "")>
        RJP = 13
        <EnumValue("REN (Renovação Contratual)", "")>
        REN = 14
        <EnumValue("RVP (Redução de Valor por Supressão de Itens)", "")>
        RVP = 15
        <EnumValue("RVS (Redução de Valor por Supressão de Quantitativo)", "")>
        RVS = 16
        <EnumValue("SGE (Substituição de garantia de execução)", "")>
        SGE = 17
        <EnumValue("REP (Repactuação)", "")>
        REP = 18
        <EnumValue("ACC (Alteração ou cessão de contratado)", "")>
        ACC = 19
    End Enum

    ''' <summary>
    ''' Codes APQ, EPQ and ARD with their full descriptions, numbered 0 to 2.
    ''' </summary>
    Public Enum enuTipoDocumentoAnexo
        <EnumValue("APQ", "Ata(s) do procedimento de pré-qualificação")>
        AtasProcedimentoPreQualificacao = 0
        <EnumValue("EPQ", "Edital de pré-qualificação")>
        EditalPreQualificacao = 1
        <EnumValue("ARD", "Atas do RDC (propostas/lances/habilitação)")>
        AtasRDC = 2
    End Enum

    ''' <summary>
    ''' Each member has an explicit value by list position, not legal order. The Art. 24 items take
    ''' 1–21, but inc. XXI sits at the end as 91, so numbers must not be assumed to follow the
    ''' article sequence. OUTI, OUTC and OUTD share the label Outra and differ only in value.
    ''' </summary>
    Public Enum enuTipoFundamentacaoLegal
        <EnumValue("Lei Federal n° 13.019/14", "")>
        LF13019 = 0
        <EnumValue("Art. 24, inc. I, da Lei n° 8.666/93", "")>
        A24I = 1
        <EnumValue("Art. 24, inc. II, da Lei n° 8.666/93", "")>
        A24II = 2
        <EnumValue("Art. 24, inc. III, da Lei n° 8.666/93", "")>
        A24III = 3
        <EnumValue("Art. 24, inc. IV, da Lei nº 8.666/93", "")>
        A24IV = 4
        <EnumValue("Art. 24, inc. V, da Lei nº 8.666/93", "")>
        A24V = 5
        <EnumValue("Art. 24, inc. VII, da Lei nº 8.666/93", "")>
        A24VII = 6
        <EnumValue("Art. 24, inc. VIII, da Lei nº 8.666/93", "")>
        A24VIII = 7
        <EnumValue("Art. 24, inc. X, da Lei nº 8.666/93", "")>
        A24X = 8
        <EnumValue("Art. 24, inc. XI, da Lei nº 8.666/93", "")>
        A24XI = 9
        <EnumValue("Art. 24, inc. XII, da Lei nº 8.666/93", "")>
        A24XII = 10
        <EnumValue("Art. 24, inc. XIII, da Lei nº 8.666/93", "")>
        A24XIII = 11
        <EnumValue("Art. 24, inc. XVI, da Lei nº 8.666/93", "")>
        A24XVI = 12
        <EnumValue("Art. 24, inc. XVII, da Lei nº 8.666/93", "")>
        A24XVII = 13
        <EnumValue("Art. 24, inc. XXIII, da Lei nº 8.666/93", "")>
        A24XXIII = 14
        <EnumValue("Art. 24, inc. XXIV, da Lei nº 8.666/93", "")>
        A24XXIV = 15
        <EnumValue("Art. 24, inc. XXVI, da Lei nº 8.666/93", "")>
        A24XXVI = 16
        <EnumValue("Art. 24, inc. XXVII, da Lei nº 8.666/93", "")>
        A24XXVII = 17
        <EnumValue("Art. 24, inc. XX, da Lei nº 8.666/93", "")>
        A24XX = 18
        <EnumValue("Art. 24, inc. XXII, da Lei nº 8.666/93", "")>
        A24XXII = 19
        <EnumValue("Art. 24, inc. XXX, da Lei nº 8.666/93", "")>
        A24XXX = 20
        <EnumValue("Art. 24, inc. XXXIV, da Lei nº 8.666/93", "")>
        A24XXXIV = 21
        <EnumValue("Art. 28, § 3º, inc. I, da Lei n° 13.303/2016", "")>
        A28I = 22
        <EnumValue("Art. 28, § 3º, inc. II, da Lei n° 13.303/2016", "")>
        A28II = 23
        <EnumValue("Art. 29, inc. I, da Lei n° 13.303/2016", "")>
        A29I = 24
        <EnumValue("Art. 29, inc. II, da Lei n° 13.303/2016", "")>
        A29II = 25
        <EnumValue("Art. 29, inc. III, da Lei n° 13.303/2016", "")>
        A29III = 26
        <EnumValue("Art. 29, inc. IV, da Lei n° 13.303/2016", "")>
        A29IV = 27
        <EnumValue("Art. 29, inc. IX, da Lei n° 13.303/2016", "")>
        A29IX = 28
        <EnumValue("Art. 29, inc. V, da Lei n° 13.303/2016", "")>
        A29V = 29
        <EnumValue("Art. 29, inc. VI, da Lei n° 13.303/2016", "")>
        A29VI = 30
        <EnumValue("Art. 29, inc. VII, da Lei n° 13.303/2016", "")>
        A29VII = 31
        <EnumValue("Art. 29, inc. VIII, da Lei n° 13.303/2016", "")>
        A29VIII = 32
        <EnumValue("Art. 29, inc. X, da Lei n° 13.303/2016", "")>
        A29X = 33
        <EnumValue("Art. 29, inc. XI, da Lei n° 13.303/2016", "")>
        A29XI = 34
        <EnumValue("Art. 29, inc. XII, da Lei n° 13.303/2016", "")>
        A29XII = 35
        <EnumValue("Art. 29, inc. XIII, da Lei n° 13.303/2016", "")>
        A29XIII = 36
        <EnumValue("Art. 29, inc. XIV, da Lei n° 13.303/2016", "")>
        A29XIV = 37
        <EnumValue("Art. 29, inc. XV, da Lei n° 13.303/2016", "")>
        A29XV = 38
        <EnumValue("Art. 29, inc. XVI, da Lei n° 13.303/2016", "")>
        A29XVI = 39
        <EnumValue("Art. 29, inc. XVII, da Lei n° 13.303/2016", "")>
        A29XVII = 40
        <EnumValue("Art. 29, inc. XVIII, da Lei n° 13.303/2016", "")>
        A29XVIII = 41
        <EnumValue("Art. 30 da Lei nº 13.019/14", "")>
        A30 = 42
        <EnumValue("Art. 25, 'caput', da Lei nº 8.666/93", "")>
        A25CAPT = 43
        <EnumValue("Art. 25, inc. I, da Lei nº 8.666/93", "")>
        A25I = 44
        <EnumValue("Art. 25, inc. II, da Lei nº 8.666/93", "")>
        A25II = 45
        <EnumValue("Art. 25, inc. III, da Lei nº 8.666/93", "")>
        A25III = 46
        <EnumValue("Art. 30, inc. I da Lei n° 13.303/2016", "")>
        A30I = 47
        <EnumValue("Art. 30, inc. II, alínea ""a"" da Lei n° 13.303/2016", "")>
        A30IIA = 48
        <EnumValue("Art. 30, inc. II, alínea ""b"" da Lei n° 13.303/2016", "")>
        A30IIB = 49
        <EnumValue("Art. 30, inc. II, alínea ""c"" da Lei n° 13.303/2016", "")>
        A30IIC = 50
        <EnumValue("Art. 30, inc. II, alínea ""d"" da Lei n° 13.303/2016", "")>
        A30IID = 51
        <EnumValue("Art. 30, inc. II, alínea ""e"" da Lei n° 13.303/2016", "")>
        A30IIE = 52
        <EnumValue("Art. 30, inc. II, alínea ""f"" da Lei n° 13.303/2016", "")>
        A30IIF = 53
        <EnumValue("Art. 30, inc. II, alínea ""g"" da Lei n° 13.303/2016", "")>
        A30IIG = 54
        <EnumValue("Art. 31 da Lei nº 13.019/14", "")>
        A31 = 55
        <EnumValue("Outra", "")>
        OUTI = 56
        <EnumValue("Outra", "")>
        OUTC = 57
        <EnumValue("Outra", "")>
        OUTD = 58
        <EnumValue("Art. 75, inc. I, da Lei nº 14.133/21", "")>
        A75I = 59
        <EnumValue("Art. 75, inc. II, da Lei nº 14.133/21", "")>
        A75II = 60
        <EnumValue("Art. 75, inc. III, alínea ""a"" da Lei n° 14.133/21", "")>
        A75IIIA = 61
        <EnumValue("Art. 75, inc. III, alínea ""b"" da Lei n° 14.133/21", "")>
        A75IIIB = 62
        <EnumValue("Art. 75, inc. IV, alínea ""a"" da Lei n° 14.133/21", "")>
        A75IVA = 63
        <EnumValue("Art. 75, inc. IV, alínea ""e"" da Lei n° 14.133/21", "")>
        A75IVE = 64
        <EnumValue("Art. 75, inc. IV, alínea ""j"" da Lei n° 14.133/21", "")>
        A75IVJ = 65
        <EnumValue("Art. 75, inc. IV, alínea ""k"" da Lei n° 14.133/21", "")>
        A75IVK = 66
        <EnumValue("Art. 75, inc. IV, alínea ""l"" da Lei n° 14.133/21", "")>
        A75IVL = 67
        <EnumValue("Art. 75, inc. IV, alínea ""m"" da Lei n° 14.133/21", "")>
        A75IVM = 68
        <EnumValue("Art. 75, inc. IX, da Lei nº 14.133/21", "")>
        A75IX = 69
        <EnumValue("Art. 75, inc. VII, da Lei nº 14.133/21", "")>
        A75VII = 70
        <EnumValue("Art. 75, inc. VIII, da Lei nº 14.133/21", "")>
        A75VIII = 71
        <EnumValue("Art. 75, inc. XI, da Lei nº 14.133/21", "")>
        A75XI = 72
        <EnumValue("Art. 75, inc. XIII, da Lei nº 14.133/21", "")>
        A75XIII = 73
        <EnumValue("Art. 75, inc. XIV, da Lei nº 14.133/21", "")>
        A75XIV = 74
        <EnumValue("Art. 75, inc. XV, da Lei nº 14.133/21", "")>
        A75XV = 75
        <EnumValue("Art. 75, inc. XVI, da Lei nº 14.133/21", "")>
        A75XVI = 76
        <EnumValue("Art. 30, ""caput"", da Lei n° 13.303/2016", "")>
        A30CAPT = 77
        <EnumValue("Art. 74, ""caput"", da Lei nº 14.133/21", "")>
        A74CAPT = 78
        <EnumValue("Art. 74, inc. I, da Lei nº 14.133/21", "")>
        A74I = 79
        <EnumValue("Art. 74, inc. II, da Lei nº 14.133/21", "")>
        A74II = 80
        <EnumValue("Art. 74, inc. III, alínea ""a"" da Lei n° 14.133/21", "")>
        A74IIIA = 81
        <EnumValue("Art. 74, inc. III, alínea ""b"" da Lei n° 14.133/21", "")>
        A74IIIB = 82
        <EnumValue("Art. 74, inc. III, alínea ""c"" da Lei n° 14.133/21", "")>
        A74IIIC = 83
        <EnumValue("Art. 74, inc. III, alínea ""d"" da Lei n° 14.133/21", "")>
        A74IIID = 84
        <EnumValue("Art. 74, inc. III, alínea ""e"" da Lei n° 14.133/21", "")>
        A74IIIE = 85
        <EnumValue("Art. 74, inc. III, alínea ""f"" da Lei n° 14.133/21", "")>
        A74IIIF = 86
        <EnumValue("Art. 74, inc. III, alínea ""g"" da Lei n° 14.133/21", "")>
        A74IIIG = 87
        <EnumValue("Art. 74, inc. III, alínea ""h"" da Lei n° 14.133/21", "")>
        A74IIIH = 88
        <EnumValue("Art. 74, inc. IV, da Lei nº 14.133/21", "")>
        A74IV = 89
        <EnumValue("Art. 74, inc. V, da Lei nº 14.133/21", "")>
        A74V = 90
        <EnumValue("Art. 24, inc. XXI, da Lei nº 8.666/93", "")>
        A24XXI = 91
    End Enum

    ''' <summary>
    ''' Values 1–16; member names are the three-letter codes, the attribute holds the full criterion
    ''' label, and NSA (15) is the not-applicable entry.
    ''' </summary>
    Public Enum enuTipoLicitacao
        <EnumValue("Melhor Conteúdo Artístico", "")>
        MCA = 1
        <EnumValue("Maior Desconto", "")>
        MDE = 2
        <EnumValue("Maior Lance", "")>
        MLO = 3
        <EnumValue("Maior Oferta de Outorga", "")>
        MOO = 4
        <EnumValue("Maior Oferta de Preço", "")>
        MOP = 5
        <EnumValue("Maior Oferta de Outorga após Qualificação das Propostas Técnicas", "")>
        MOQ = 6
        <EnumValue("Maior Oferta de Outorga e Melhor Técnica", "")>
        MOT = 7
        <EnumValue("Melhor Proposta Técnica com Preço fixado no Edital", "")>
        MPP = 8
        <EnumValue("Menor Preço", "")>
        MPR = 9
        <EnumValue("Maior Retorno Econômico", "")>
        MRE = 10
        <EnumValue("Melhor Técnica", "")>
        MTC = 11
        <EnumValue("Menor Valor da Tarifa e Maior Oferta de Outorga", "")>
        MTO = 12
        <EnumValue("Menor Valor da Tarifa e Melhor Técnica", "")>
        MTT = 13
        <EnumValue("Menor Valor da Tarifa", "")>
        MVT = 14
        <EnumValue("Não se aplica", "")>
        NSA = 15
        <EnumValue("Técnica e Preço", "")>
        TPR = 16
    End Enum

    ''' <summary>
    ''' RHA to RPP are 0–4; the aliases after the existing note equal them one to one and repeat the
    ''' same labels.
    ''' </summary>
    Public Enum enuTipoRecursoProcesso
        <EnumValue("Recurso de Habilitação", "")>
        RHA = 0
        <EnumValue("Recurso de Proposta", "")>
        RPR = 1
        <EnumValue("Recurso de Credenciamento/Lances", "")>
        RCL = 2
        <EnumValue("Recurso de Habilitação/Proposta", "")>
        RHP = 3
        <EnumValue("Recurso da proposta/projeto", "")>
        RPP = 4
        ' The names LC's RS table gives the five recourses (by the modalities each goes with: leilão's the bids', concurso's the project's, pregão's the joint one).
        <EnumValue("Recurso de Habilitação", "")>
        Pedido_de_Reexame = RHA
        <EnumValue("Recurso de Proposta", "")>
        Embargos_de_Declaracao = RPR
        <EnumValue("Recurso de Credenciamento/Lances", "")>
        Embargos_de_Declaracao_LEI = RCL
        <EnumValue("Recurso de Habilitação/Proposta", "")>
        Requerimento_de_Desrespeito = RHP
        <EnumValue("Recurso da proposta/projeto", "")>
        Embargos_de_Nulidade = RPP
    End Enum

#End Region

#Region " VARIÁVEIS DE TABELA - ETAPAS "
    'Licitação Pública
    Private Const CNT_TIPO_NIVEL_JULGAMENTO_MENOR_PRECO_GLOBAL As String = "Global"
    Private Const CNT_TIPO_NIVEL_JULGAMENTO_MENOR_PRECO_LOTE As String = "Por Lote"
    Private Const CNT_TIPO_NIVEL_JULGAMENTO_MENOR_PRECO_UNITARIO As String = "Por Item"

    ''' <summary>
    ''' Single-letter judgment-level codes for global, per-lot and per-item; they are distinct from
    ''' the texts carregaTipoNivelJulgamento shows in the combo.
    ''' </summary>
    Public Const CNT_TP_NIVEL_JULGAMENTO_MENOR_PRECO_GLOBAL As String = "G"
    Public Const CNT_TP_NIVEL_JULGAMENTO_MENOR_PRECO_POR_LOTE As String = "L"
    Public Const CNT_TP_NIVEL_JULGAMENTO_MENOR_PRECO_POR_ITEM As String = "I"

    'Licitação Pública (Habilitação)
    Public Const CNT_TP_RESULTADO_HABILITACAO_HABILITADO As String = "H"
    ''' <summary>
    ''' "I" here is a habilitation result and coincides with the per-item judgment code above; the
    ''' two belong to different fields and cannot be told apart by value alone.
    ''' </summary>
    Public Const CNT_TP_RESULTADO_HABILITACAO_INABILITADO As String = "I"
    Public Const CNT_TP_RESULTADO_HABILITACAO_NAO_COMPARECEU As String = "N"

    ''' <summary>
    ''' Texts for the two non-blank entries carregaTipoFornecimento adds.
    ''' </summary>
    Private Const CNT_TIPO_FORNECIMENTO_INTEGRAL As String = "Integral"
    Private Const CNT_TIPO_FORNECIMENTO_PARCELADO As String = "Parcelado"
#End Region

#Region "CONSTANTES"

    ''' <summary>
    ''' Message for a Global judgment level when more than one supplier wins items. The next
    ''' constant is the credentialing variant, worded for suppliers credentialed rather than
    ''' winning.
    ''' </summary>
    Public Const CNT_CRITERIO_JULGAMENTO_GLOBAL_INVALIDO As String = "Conforme regra do TCE/RS, para utilizar o Tipo de Nível de Julgamento Global, é necessário que um único fornecedor seja vencedor de todos os itens do processo."
    Public Const CNT_CPC_CRITERIO_JULGAMENTO_GLOBAL_INVALIDO As String = "Conforme regra do TCE/RS, para utilizar o Tipo de Nível de Julgamento Global, é necessário que um único fornecedor esteja credenciado para todos os itens do processo."

#End Region

#Region " CONSTANTES - MODALIDADE TCE "
    ''' <summary>
    ''' Three-letter modality codes that RetornarIdModalidadeTce passes to
    ''' clsModalidadeRepository.RetornaIdModalidadeTce. The id found depends on these strings
    ''' matching the repository's codes for the current country and state.
    ''' </summary>
    Public Const CNT_MODALIDADE_PROCESSO_DISPENSA As String = "PRD"
    Public Const CNT_MODALIDADE_PROCESSO_INEXIGIBILIDADE As String = "PRI"
    Public Const CNT_MODALIDADE_REGISTRO_PRECO_OUTRO_ORGAO As String = "RPO"
    Public Const CNT_MODALIDADE_CHAMAMENTO_PUBLICO_CREDENCIAMENTO As String = "CPC"
    Public Const CNT_MODALIDADE_CHAMAMENTO_PUBLICO As String = "CHP"
    Public Const CNT_MODALIDADE_PROCESSO_DISPENSA_ELETRONICA As String = "PDE"
    Public Const CNT_MODALIDADE_CONCURSO As String = "CNS"
    Public Const CNT_MODALIDADE_MANIFESTACAO_INTERESSE As String = "MAI"
    Public Const CNT_MODALIDADE_PREGAO_ELETRONICO As String = "PRE"
    Public Const CNT_MODALIDADE_PREGAO_PRESENCIAL As String = "PRP"
    Public Const CNT_MODALIDADE_LEILAO As String = "LEI"
    Public Const CNT_MODALIDADE_LEILAO_ELETRONICO As String = "LEE"
    Public Const CNT_MODALIDADE_CHAMADA_PUBLICA_PNAE As String = "CPP"

    Public Const CNT_MODALIDADE_CONCORRENCIA As String = "CNC"
    Public Const CNT_MODALIDADE_TOMADA_PRECO As String = "TMP"
    Public Const CNT_MODALIDADE_CONVITE As String = "CNV"
#End Region

#Region " CONSTANTES - MODALIDADE TCE - APARTIR DA 14133 "
    ''' <summary>
    ''' Modality codes for Lei 14.133; PreencheCampoPreQualificacaoLicitante accepts exactly these
    ''' four.
    ''' </summary>
    Public Const CNT_MODALIDADE_CONCORRENCIA_ELETRONICA_LEI14133 As String = "CCE"
    Public Const CNT_MODALIDADE_CONCORRENCIA_PRESENCIAL_LEI14133 As String = "CCP"
    Public Const CNT_MODALIDADE_PREGAO_ELETRONICO_LEI14133 As String = "PCE"
    Public Const CNT_MODALIDADE_PREGAO_PRESENCIAL_LEI14133 As String = "PCP"
#End Region

#Region " CONSTANTES - FASE TCE "
    ''' <summary>
    ''' Plain-string copies of the enuFase attribute codes; a change to either must be made to both.
    ''' </summary>
    Public Const CNT_FASE_PUBLICACAO As String = "PUB"
    Public Const CNT_FASE_EDITAL_PUBLICADO As String = "EPU"
    Public Const CNT_FASE_HABILITACAO_PROPOSTA As String = "HAP"
    Public Const CNT_FASE_ADJUDICACAO_HOMOLOGACAO As String = "ADH"
    Public Const CNT_FASE_INTERNA As String = "INT"
#End Region

#Region " MÉTODOS "

    ''' <summary>
    ''' Rebuilds the combo from empty, so repeated calls do not duplicate entries. It adds a blank
    ''' entry tagged Nenhum (0), then Integral (1) and Parcelado (2). Each ItemData assignment uses
    ''' NewIndex, the index of the item just added, so an AddItem moved away from its ItemData line
    ''' would tag the wrong entry.
    ''' </summary>
    Public Shared Sub carregaTipoFornecimento(ByVal pCombo As VBLibrary.VB6ComboBox)
        pCombo.Clear()
        ' The blank first entry lets the field stay unset, read back as 0.
        pCombo.AddItem("", -1)
        pCombo.ItemData(pCombo.NewIndex) = enuTipoFornecimento.Nenhum
        pCombo.AddItem(CNT_TIPO_FORNECIMENTO_INTEGRAL, -1)
        pCombo.ItemData(pCombo.NewIndex) = enuTipoFornecimento.Integral
        pCombo.AddItem(CNT_TIPO_FORNECIMENTO_PARCELADO, -1)
        pCombo.ItemData(pCombo.NewIndex) = enuTipoFornecimento.Parcelado
    End Sub

    ''' <summary>
    ''' Same pattern as carregaTipoFornecimento but with no blank entry, so the combo offers only
    ''' Global (0), Por Lote (1) and Por Item (2). The level is read from ItemData, not from the
    ''' text.
    ''' </summary>
    Public Shared Sub carregaTipoNivelJulgamento(ByVal pCombo As VBLibrary.VB6ComboBox)
        pCombo.Clear()
        pCombo.AddItem(CNT_TIPO_NIVEL_JULGAMENTO_MENOR_PRECO_GLOBAL, -1)
        pCombo.ItemData(pCombo.NewIndex) = enuNivelJulgamento.MenorPrecoGlobal
        pCombo.AddItem(CNT_TIPO_NIVEL_JULGAMENTO_MENOR_PRECO_LOTE, -1)
        pCombo.ItemData(pCombo.NewIndex) = enuNivelJulgamento.MenorPrecoLote
        pCombo.AddItem(CNT_TIPO_NIVEL_JULGAMENTO_MENOR_PRECO_UNITARIO, -1)
        pCombo.ItemData(pCombo.NewIndex) = enuNivelJulgamento.MenorPrecoUnitario
    End Sub

    ''' <summary>
    ''' Shows an information message for a period before February 2019 and returns nothing, so it
    ''' warns without blocking. And binds tighter than Or, so the test is year &lt; 2019 or (year =
    ''' 2019 and month = 1). For example, 2018/12 and 2019/1 warn, but 2019/2 does not. A zero year
    ''' or month skips the check entirely.
    ''' </summary>
    Public Shared Sub PeriodoInformadoEhUltimoLeiaute(ByVal pAno As Short, ByVal pMes As Short)
        If pAno > 0 And pMes > 0 AndAlso (pAno < 2019 Or pAno = 2019 And pMes = 1) Then
            SULibrary.modSULIB.supSMsgBox("O período informado (" & modXLIB.RetornaMesPorExtenso(pMes) & " de " & CStr(CInt(pAno)) & ") é anterior a versão mínima de compatibilidade do leiaute do TCE/RS." & vbCrLf & vbCrLf & "Para a correta prestação de contas, utilize o período a partir de Fevereiro de 2019.", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when EVENTO already holds a suspension event on exactly DataEvento for one
    ''' contract. The contract is identified by process year, type and number, contract year and
    ''' number, instrument type 1 and management unit. The date is rendered by clsSQL.DataToSQL, and
    ''' clsSQL.ConsultaTemRegistros decides the result from whether any row comes back, so the
    ''' selected column only matters for existence.
    ''' </summary>
    Public Shared Function ExisteEventoSuspensaoContratoDataInformada(ByVal AnoContrato As Short, ByVal NumeroContrato As Integer, ByVal UG As Integer, ByVal AnoProcesso As Short, ByVal CodigoTipoProcesso As Short, ByVal NumeroProcesso As Integer, ByVal DataEvento As Date) As Boolean
        Dim sql As New StringBuilder()
        sql.AppendLine(" SELECT E.DT_EVENTO  ")
        sql.AppendLine("       FROM EVENTO E ")
        ' The join reaches the event-type row so the filter can use its three-letter code instead
        ' of its key.
        sql.AppendLine("       INNER JOIN TIPO_EVENTO_TCE TEC ON TEC.PKID = E.FK_TIPO_EVENTO_TCE ")
        ' Any of the three suspension codes counts; a new suspension event type would have to be
        ' added to this IN list.
        sql.AppendLine("       WHERE TEC.CD_TIPO_EVENTO_TCE IN ('SCD'  ")
        sql.AppendLine("                                       ,'SCC'  ")
        sql.AppendLine("                                       ,'SCO' )")
        sql.AppendLine(String.Format("          AND E.DT_ANO_PROCESSO =  {0} ", AnoProcesso))
        sql.AppendLine(String.Format("          AND E.CD_TIPO_PROCESSO =  {0} ", CodigoTipoProcesso))
        sql.AppendLine(String.Format("          AND E.NR_PROCESSO = {0} ", NumeroProcesso))
        sql.AppendLine(String.Format("          AND E.DT_ANO_INSTRUMENTO_CONTRATUAL = {0}", AnoContrato))
        ' Only instrument type 1 is searched; events on other instrument types never match.
        sql.AppendLine("          AND E.TP_INSTRUMENTO_CONTRATUAL = 1 ")
        sql.AppendLine(String.Format("          AND E.NR_INSTRUMENTO_CONTRATUAL = {0}", NumeroContrato))
        sql.AppendLine(String.Format("          AND E.CD_UNIDADE_GESTORA = {0} ", UG))
        ' Equality on the date: an event on the same contract on any other day does not make this
        ' return True.
        sql.AppendLine(String.Format("          AND E.DT_EVENTO = {0}", clsSQL.DataToSQL(DataEvento)))
        Return clsSQL.ConsultaTemRegistros(sql.ToString(), Nothing)
    End Function

    ''' <summary>
    ''' Same query as ExisteEventoSuspensaoContratoDataInformada with the event type fixed to REC.
    ''' The rest of the filter is identical, so a change to the contract key has to be made in both
    ''' queries.
    ''' </summary>
    Public Shared Function ExisteEventoReinicioContratoDataInformada(ByVal AnoContrato As Short, ByVal NumeroContrato As Integer, ByVal UG As Integer, ByVal AnoProcesso As Short, ByVal CodigoTipoProcesso As Short, ByVal NumeroProcesso As Integer, ByVal DataEvento As Date) As Boolean
        Dim sql As New StringBuilder()
        sql.AppendLine(" SELECT E.DT_EVENTO  ")
        sql.AppendLine("       FROM EVENTO E ")
        sql.AppendLine("       INNER JOIN TIPO_EVENTO_TCE TEC ON TEC.PKID = E.FK_TIPO_EVENTO_TCE ")
        sql.AppendLine("       WHERE TEC.CD_TIPO_EVENTO_TCE = 'REC'  ")
        sql.AppendLine(String.Format("          AND E.DT_ANO_PROCESSO =  {0} ", AnoProcesso))
        sql.AppendLine(String.Format("          AND E.CD_TIPO_PROCESSO =  {0} ", CodigoTipoProcesso))
        sql.AppendLine(String.Format("          AND E.NR_PROCESSO = {0} ", NumeroProcesso))
        sql.AppendLine(String.Format("          AND E.DT_ANO_INSTRUMENTO_CONTRATUAL = {0}", AnoContrato))
        sql.AppendLine("          AND E.TP_INSTRUMENTO_CONTRATUAL =  1")
        sql.AppendLine(String.Format("          AND E.NR_INSTRUMENTO_CONTRATUAL = {0}", NumeroContrato))
        sql.AppendLine(String.Format("          AND E.CD_UNIDADE_GESTORA = {0} ", UG))
        sql.AppendLine(String.Format("          AND E.DT_EVENTO = {0}", clsSQL.DataToSQL(DataEvento)))
        Return clsSQL.ConsultaTemRegistros(sql.ToString(), Nothing)
    End Function

    Public Shared Function FasePublicacaoEhValida(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal codigoTipoCredenciamento As modEnuProcessoLC.enuTipoCredenciamento, ByVal processoTemPublicacao As Boolean) As Boolean
        ' Fails only when the prefeitura is in RS, the process is neither dispensa type, it is not
        ' an inexigibilidade with credentialing 0, and there is no publication. Every other case
        ' returns True. Example: an inexigibilidade with a nonzero credentialing type and no
        ' publication fails, while the same with credentialing 0 passes.
        If modXLIB.glbPrefeitura.UF = enuUF.RS And Not codigoTipoProcesso = modEnuProcessoLC.enuTipoProcesso.DISPENSA_POR_LIMITE And Not codigoTipoProcesso = modEnuProcessoLC.enuTipoProcesso.DISPENSA_POR_JUSTIFICATIVA And (Not codigoTipoProcesso = modEnuProcessoLC.enuTipoProcesso.inexigibilidade Or codigoTipoCredenciamento <> 0) AndAlso Not processoTemPublicacao Then
            clsMsg.Exclamacao("Conforme regra do TCE/RS, a fase da Publicação do Processo é obrigatória.")
            Return False
        Else
            Return True
        End If
    End Function

    Public Shared Function FaseComissaoEhValido(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal codigoTipoCredenciamento As modEnuProcessoLC.enuTipoCredenciamento, ByVal processoTemComissao As Boolean) As Boolean
        ' Same shape as FasePublicacaoEhValida, but because And binds tighter than Or, an
        ' inexigibilidade needs a commission only when its credentialing type is nonzero and not
        ' CARONA. Example: an inexigibilidade with CARONA and no commission passes, while one with
        ' another nonzero type fails.
        If modXLIB.glbPrefeitura.UF = enuUF.RS And Not codigoTipoProcesso = modEnuProcessoLC.enuTipoProcesso.DISPENSA_POR_JUSTIFICATIVA And Not codigoTipoProcesso = modEnuProcessoLC.enuTipoProcesso.DISPENSA_POR_LIMITE And (Not codigoTipoProcesso = modEnuProcessoLC.enuTipoProcesso.inexigibilidade Or codigoTipoCredenciamento <> 0 And Not codigoTipoCredenciamento = modEnuProcessoLC.enuTipoCredenciamento.CARONA) AndAlso Not processoTemComissao Then
            clsMsg.Exclamacao("Conforme regra do TCE/RS, a fase da Comissão de Licitação é obrigatória.")
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Picks a modality code from the internal process type, modality and flags, then looks up its
    ''' id with the prefeitura's cdPais and cdUF. Branches are tested in order and the first match
    ''' wins. Flags are compared only with 0 and -1 (the VB True value), so any other flag value,
    ''' and any combination not listed, returns Nothing.
    ''' </summary>
    Public Shared Function RetornarIdModalidadeTce(ByVal CD_TIPO_PROCESSO As Short, ByVal CD_TIPO_MODALIDADE As Short, ByVal FL_CREDENCIAMENTO As Short, ByVal FL_PREGAO_ELETRONICO As Short, ByVal FL_ELETRONICA As Short, ByVal leiLicitacao As enuLeiLicitacao) As Integer?
        ' Type 1, modality 0 and electronic flag 0 give PRD; the same with flag -1 is matched
        ' further down as PDE.
        If CD_TIPO_PROCESSO = 1 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_ELETRONICA = 0 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_PROCESSO_DISPENSA)
        ElseIf CD_TIPO_PROCESSO = 2 AndAlso CD_TIPO_MODALIDADE = 0 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_PROCESSO_DISPENSA)
        ElseIf CD_TIPO_PROCESSO = 3 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_CREDENCIAMENTO = 0 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_PROCESSO_INEXIGIBILIDADE)
        ElseIf CD_TIPO_PROCESSO = 3 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_CREDENCIAMENTO = 3 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_CHAMAMENTO_PUBLICO)
        ElseIf CD_TIPO_PROCESSO = 3 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_CREDENCIAMENTO = 4 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_REGISTRO_PRECO_OUTRO_ORGAO)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 1 AndAlso leiLicitacao = enuLeiLicitacao.LEI_8666 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_CONCORRENCIA)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 1 AndAlso leiLicitacao = enuLeiLicitacao.LEI_14133 AndAlso FL_ELETRONICA = 0 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_CONCORRENCIA_PRESENCIAL_LEI14133)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 1 AndAlso leiLicitacao = enuLeiLicitacao.LEI_14133 AndAlso FL_ELETRONICA = -1 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_CONCORRENCIA_ELETRONICA_LEI14133)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 6 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_CONCORRENCIA)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 2 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_TOMADA_PRECO)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 7 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_TOMADA_PRECO)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 3 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_CONVITE)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 4 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_CONCURSO)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 5 AndAlso FL_ELETRONICA = 0 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_LEILAO)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 5 AndAlso FL_ELETRONICA = -1 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_LEILAO_ELETRONICO)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 8 AndAlso FL_PREGAO_ELETRONICO = 0 AndAlso leiLicitacao = enuLeiLicitacao.LEI_8666 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_PREGAO_PRESENCIAL)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 8 AndAlso FL_PREGAO_ELETRONICO = 0 AndAlso leiLicitacao = enuLeiLicitacao.LEI_14133 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_PREGAO_PRESENCIAL_LEI14133)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 8 AndAlso FL_PREGAO_ELETRONICO = -1 AndAlso leiLicitacao = enuLeiLicitacao.LEI_8666 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_PREGAO_ELETRONICO)
        ElseIf CD_TIPO_PROCESSO = 4 AndAlso CD_TIPO_MODALIDADE = 8 AndAlso FL_PREGAO_ELETRONICO = -1 AndAlso leiLicitacao = enuLeiLicitacao.LEI_14133 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_PREGAO_ELETRONICO_LEI14133)
        ElseIf CD_TIPO_PROCESSO = 1 AndAlso CD_TIPO_MODALIDADE = 0 AndAlso FL_ELETRONICA = -1 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_PROCESSO_DISPENSA_ELETRONICA)
        ElseIf CD_TIPO_PROCESSO = 3 AndAlso CD_TIPO_MODALIDADE = 1 Then
            Return clsModalidadeRepository.RetornaIdModalidadeTce(modXLIB.glbPrefeitura.cdPais, modXLIB.glbPrefeitura.cdUF, CNT_MODALIDADE_CHAMAMENTO_PUBLICO_CREDENCIAMENTO)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Turns a dispute-mode code into a layout id: 1 gives Aberto, 2 gives Fechado, and 3 and 5
    ''' give Combinado, while 4 or any other value returns Nothing. The repository gets the text
    ''' clsEnumValueUtils.BuscaDescricao yields for the chosen member, scoped by the prefeitura's
    ''' IdUF.
    ''' </summary>
    Public Shared Function RetornarIdModoDisputaTce(ByVal codigo As Integer) As Integer?
        If codigo = 1 Then
            Return clsModoDisputaTceRepository.RetornaId(modXLIB.glbPrefeitura.IdUF, clsEnumValueUtils.BuscaDescricao(enuModoDisputa.Aberto))
        ElseIf codigo = 2 Then
            Return clsModoDisputaTceRepository.RetornaId(modXLIB.glbPrefeitura.IdUF, clsEnumValueUtils.BuscaDescricao(enuModoDisputa.Fechado))
        ElseIf codigo = 3 Then
            Return clsModoDisputaTceRepository.RetornaId(modXLIB.glbPrefeitura.IdUF, clsEnumValueUtils.BuscaDescricao(enuModoDisputa.Combinado))
        ElseIf codigo = 5 Then
            Return clsModoDisputaTceRepository.RetornaId(modXLIB.glbPrefeitura.IdUF, clsEnumValueUtils.BuscaDescricao(enuModoDisputa.Combinado))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' True only for the four Lei 14.133 concorrência and pregão codes (CCE, CCP, PCE, PCP). Older
    ''' codes such as CNC or PRE return False, as does Nothing.
    ''' </summary>
    Public Shared Function PreencheCampoPreQualificacaoLicitante(ByVal codigoModalidadeTce As String) As Boolean
        Return codigoModalidadeTce = CNT_MODALIDADE_CONCORRENCIA_ELETRONICA_LEI14133 OrElse codigoModalidadeTce = CNT_MODALIDADE_CONCORRENCIA_PRESENCIAL_LEI14133 OrElse codigoModalidadeTce = CNT_MODALIDADE_PREGAO_ELETRONICO_LEI14133 OrElse codigoModalidadeTce = CNT_MODALIDADE_PREGAO_PRESENCIAL_LEI14133
    End Function

    ''' <summary>
    ''' Rejects an electronic dispensa por limite with modality 0 and a process year before 2018,
    ''' showing a message and returning False. For example, 2017 fails and 2018 passes. The state
    ''' test reads the string modXLIB.glbUF.Value, unlike the phase checks above, which test
    ''' glbPrefeitura.UF.
    ''' </summary>
    Public Shared Function ValidaAnoProcessoDispensaEletronicaTce(ByVal CodigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso, ByVal CodigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade, ByVal DispensaEletronica As Boolean, ByVal AnoProcesso As Short) As Boolean
        If modXLIB.glbUF.Value = "RS" AndAlso CodigoTipoProcesso = modEnuProcessoLC.enuTipoProcesso.DISPENSA_POR_LIMITE AndAlso CodigoTipoModalidade = 0 AndAlso DispensaEletronica AndAlso AnoProcesso < 2018 Then
            SULibrary.modSULIB.supSMsgBox("A Dispensa Por Limite Eletrônica somente poderá ser utilizada para processos cujo Ano do Processo seja a partir de 2018.", MsgBoxStyle.Information)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Delegates to clsEnumValueUtils.BuscaDescricao. Each alias in enuFinalidadeProcessoTCE
    ''' repeats the attribute of the member it equals, so passing NovaContratacao or
    ''' OBRA_SERVICO_ENGENHARIA reaches the same attribute data.
    ''' </summary>
    Public Shared Function FinalidadeTCE(ByVal finalidade As enuFinalidadeProcessoTCE) As String
        Return clsEnumValueUtils.BuscaDescricao(finalidade)
    End Function

#End Region

End Class
