''' <summary>
''' Values 1 to 3 line up with enuTipoProduto and with the non-zero members of enuTipoMaterial, so
''' integer casts between them keep their meaning. enuTpMaterial agrees for 1 to 3 and adds 4.
''' </summary>
Public Enum Enum_TipoMaterial As Integer
    Material_Consumo = 1
    Bens_Patrimoniais = 2
    Obras_Servicos = 3
End Enum

Public Enum enuOrigemAto
    NENHUMA
    PropriaEntidade
    Contratado
End Enum

''' <summary>
''' FISICA_EST and JURIDICA_EST take 3 and 4 implicitly, matching enuTipoDocumentoRepresentante.
''' Change both enums together, or casts between them stop matching.
''' </summary>
Public Enum enuTipoDocumento
    <EnumValue("Pessoa Física", "CPF")> FISICA = 1
    <EnumValue("Pessoa Jurídica", "CNPJ")> JURIDICA = 2
    <EnumValue("Pessoa Física - Estrangeira", "Documento Estrangeiro")> FISICA_EST
    <EnumValue("Pessoa Jurífica - Estrangeira", "Documento Estrangeiro")> JURIDICA_EST

End Enum

Public Enum enuTipoDocumentoRepresentante
    FISICA = 1
    JURIDICA = 2
    FISICA_EST
    JURIDICA_EST
End Enum

Public Enum enuTipoMaterialAF
    Pneu = 1
    Combustivel
    LUBRIFICANTE
    Pecas
    Servicos
End Enum

''' <summary>
''' Members are numbered by position, from Nenhuma at 0 to TO_ at 27, two per line. The attribute
''' holds the plain abbreviation, so read the attribute rather than the member name for GO_ and TO_.
''' </summary>
Public Enum enuUF As Short
    <EnumValue("NM", "Nenhuma")> Nenhuma
    <EnumValue("AC", "Acre")> AC : <EnumValue("AL", "Alagoas")> AL
    <EnumValue("AP", "Amapá")> AP : <EnumValue("AM", "Amazonas")> AM
    <EnumValue("BA", "Bahia")> BA : <EnumValue("CE", "Ceará")> CE
    <EnumValue("DF", "Distrito Federal")> DF : <EnumValue("ES", "Espírito Santo")> ES
    <EnumValue("GO", "Goiás")> GO_ : <EnumValue("MA", "Maranhão")> MA
    <EnumValue("MT", "Mato Grosso")> MT : <EnumValue("MS", "Mato Grosso do Sul")> MS
    <EnumValue("MG", "Minas Gerais")> MG : <EnumValue("PA", "Pará")> PA
    <EnumValue("PB", "Paraíba")> PB : <EnumValue("PR", "Paraná")> PR
    <EnumValue("PE", "Pernambuco")> PE : <EnumValue("PI", "Piauí")> PI
    <EnumValue("RJ", "Rio de Janeiro")> RJ : <EnumValue("RN", "Rio Grande do Norte")> RN
    <EnumValue("RS", "Rio Grande do Sul")> RS : <EnumValue("RO", "Rondônia")> RO
    <EnumValue("RR", "Roraima")> RR : <EnumValue("SC", "Santa Catarina")> SC
    <EnumValue("SP", "São Paulo")> SP : <EnumValue("SE", "Sergipe")> SE
    <EnumValue("TO", "Tocantins")> TO_
    ' The names LC's callers give four of the states.
    <EnumValue("RJ", "Rio de Janeiro")> UF_RJ = RJ : <EnumValue("SP", "São Paulo")> São_Paulo = SP
    <EnumValue("SC", "Santa Catarina")> Santa_Catarina = SC : <EnumValue("RS", "Rio Grande do Sul")> Rio_Grande_Do_Sul = RS
    <EnumValue("RS", "Rio Grande do Sul")> RioGrandeSul = RS : <EnumValue("RS", "Rio Grande do Sul")> RioGrandeDoSul = RS
    <EnumValue("RS", "Rio Grande do Sul")> RIO_GRANDE_SUL = RS : <EnumValue("SP", "São Paulo")> SaoPaulo = SP
    <EnumValue("SP", "São Paulo")> SAO_PAULO = SP : <EnumValue("MG", "Minas Gerais")> MinasGerais = MG
    <EnumValue("MG", "Minas Gerais")> MINAS_GERAIS = MG : <EnumValue("SC", "Santa Catarina")> SantaCatarina = SC
    <EnumValue("GO", "Goiás")> GO = GO_ : <EnumValue("GO", "Goiás")> Goias = GO_
    <EnumValue("CE", "Ceará")> enuCE = CE
    <EnumValue("RS", "Rio Grande do Sul")> RioGrandeOeste = RS
    ' The names LC's attachment screens give the states as audit-court entities.
    <EnumValue("MG", "Minas Gerais")> EnteMG = MG : <EnumValue("SC", "Santa Catarina")> EnteSC = SC
    <EnumValue("RS", "Rio Grande do Sul")> EnteRS = RS
End Enum

''' <summary>
''' Values are implicit, 0 to 6 in declaration order, so an unset variable holds enuinsert.
''' </summary>
Public Enum enumContainerDBServico
    enuinsert
    enuUpdate
    enuSelect
    enuValidate
    enuDelete
    enuUpdateInsert
    enuSomenteInsert

End Enum

Public Enum enuTipoMascara As Integer
    EdicaoCampo
    VisualizacaoComPonto
    VisualizacaoSemPonto
    EdicaoGrid
    ' The names LC gives the masks: the field's edit mask, and the grid's (the same as the display
    ' one with thousands points).
    Preenchimento = EdicaoCampo
    enuTodos = EdicaoCampo
    tipoVALOR = EdicaoCampo
    QuantidadeMaterial = VisualizacaoComPonto
    MascaraPadraoSistema_QuantidadeDespesa = VisualizacaoComPonto
    mskQuantidadeMaterial = EdicaoGrid
    tipoQUANTIDADE = EdicaoGrid
End Enum

Public Enum enuTipoObjetoBanco As Integer
    Tabela
    View
    Todos
    Funcao
    btSqlFunction = Funcao
End Enum

Public Enum enuTipoCritica As Integer
    <EnumValue("Aviso", "")> Aviso
    <EnumValue("Erro", "")> Erro
End Enum

Public Enum enum_Id_Forma_Classificacao

    GlobalC
    Lote
    Item
    Tabela

End Enum

Public Enum enuTipoProduto
    enuMaterialConsumo = 1
    enuBensPatrimoniais = 2
    enuObrasServicos = 3
End Enum

Public Enum enuTpMaterial
    enuConsumo = 1
    enuBemPatrimonial = 2
    enuServico = 3
    enuNaoInformado = 4
    ' The names the asset and works forms use for the same kinds.
    enuBens = enuBemPatrimonial
    Patrimonial = enuBemPatrimonial
    enuObrasServicos = enuServico
    Obra = enuServico
End Enum

Public Enum enuBotaoFocoAlertaGrid
    OKSim
    Nao
    Sim = OKSim
End Enum

Public Enum enuTipoAlertaGrid
    Advertencia
    Informacao
    Questionamento
    ' LC's e-Sfinge screen shows its alerts and errors as warnings (the dialog has no other icon).
    Alerta = Advertencia
    Erro = Advertencia
End Enum

Public Enum enuTipoListagemTipoProcesso
    TodosSem
    TodosCom
    Afastamentos
    Processos
    NovaLei
    ' The names LC's process lookups give the full list with its "Todos" entry.
    Consulta = TodosCom
    TipoProcessoAgrupadosPorDetalhe = TodosCom
End Enum

''' <summary>
''' Nenhum is 0, so an unset variable means no type. The other members fall on 1 to 3.
''' </summary>
Public Enum enuTipoMaterial As Integer
    Nenhum
    MaterialConsumo
    BemPatrimonial
    ObraServico
End Enum

Public Enum enuTipoPedidoEmpenhoNovo As Integer
    Empenho = 1
    Complementar = 2
    Requisicao = 3
    ' The names LC's callers use: a plain request is the commitment request, one from a price
    ' registry comes through a requisition; a pre-commitment is a kind of its own.
    ENU_Pedido = Empenho
    ENU_PedidoRegistroPreco = Requisicao
    PreEmpenho = 4
    ' A reinforcement of a commitment is its complement.
    Reforco = Complementar
    ' The names the contract timeline gives the commitment request and its complement.
    PedidoEmpenho = Empenho
    PedidoEmpenhoComplementar = Complementar
    ' The reserve repository's name for a price registry's request (it comes through a requisition).
    RequisicaoRegistroPreco = Requisicao
End Enum

''' <summary>
''' Numbering starts at 1, so an unset variable (0) matches no law.
''' </summary>
Public Enum enuLeiLicitacao
    ''' <summary>8.666 - Normas Gerais para Licitações e Contratos</summary>
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> LEI_8666 = 1
    ''' <summary>14.133 - Licitações e Contratos Administrativos</summary>
    <EnumValue("14.133", "Lei 14.133/21 - Licitações e Contratos Administrativos")> LEI_14133 = 2
    <EnumValue("14.133", "Lei 14.133/21 - Licitações e Contratos Administrativos")> Lei14133_21 = LEI_14133
    ' The names LC gives the two laws.
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> Lei8666 = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> L8666 = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> Lei8666_1993 = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> Lei_8666_93 = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> enuLeiLicitacao8666 = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> Licitacao8666 = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> Lei_8666_Licitacao = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> Lei868693 = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> LeiFederal8_666_1993 = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> LeiFederal = LEI_8666
    ' The law the phase definitions of the older modalities (Lei 8.666) name after their modality.
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> Leilao = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> Pregao = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> Estadual = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> LeiComplementar123 = LEI_8666
    <EnumValue("8.666", "Lei 8.666/93 - Normas Gerais para Licitações e Contratos")> Concorrencia_Concessao = LEI_8666
    <EnumValue("14.133", "Lei 14.133/21 - Licitações e Contratos Administrativos")> Lei14133 = LEI_14133
    <EnumValue("14.133", "Lei 14.133/21 - Licitações e Contratos Administrativos")> Lei14133_2021 = LEI_14133
    <EnumValue("14.133", "Lei 14.133/21 - Licitações e Contratos Administrativos")> Lei_14133_2021 = LEI_14133
    <EnumValue("14.133", "Lei 14.133/21 - Licitações e Contratos Administrativos")> enuLeiLicitacao14133 = LEI_14133
    <EnumValue("14.133", "Lei 14.133/21 - Licitações e Contratos Administrativos")> Licitacao1433 = LEI_14133
    ' The concession law is none of the two (no row of LEI_LICITACAO).
    LeiConcessao = 3
End Enum

''' <summary>
''' Numbering starts at 1, so 0 matches no module.
''' </summary>
Public Enum enuModulosLC
    ''' <summary>
    '''     Módulo Principal <br/>
    '''     Licitações e Contratos
    ''' </summary>
    <EnumValue("Módulo Principal", "")> PRINCIPAL = 1
    ''' <summary>
    '''     Módulo Processos <br/>
    '''     Visão detalhada de um processo
    ''' </summary>
    <EnumValue("Módulo Processos", "")> PROCESSOS = 2
    ''' <summary>
    '''     Módulo Instrumento Contratual <br/>
    '''     Cadastrar instrumento contratual
    ''' </summary>
    <EnumValue("Módulo Instrumento Contratual", "")> INSTRUMENTO_CONTRATUAL = 3
    ''' <summary>
    '''     Módulo Informações
    ''' </summary>
    <EnumValue("Módulo Informações", "")> INFORMACOES = 4
    ''' <summary>
    '''     Módulo Virada Anual
    ''' </summary>
    <EnumValue("Módulo Virada Anual", "")> VIRADA_ANUAL = 5
    ''' <summary>
    '''     Módulo Licitações e Contratos ADM.
    ''' </summary>
    <EnumValue("Módulo LC ADM", "")> ADM = 6
    ' The names LC's location texts use: the process phases are in the Processos module, the
    ' registers (Cadastros) in LC ADM, the accountability reports in the main module.
    <EnumValue("Módulo Processos", "")> LC = PROCESSOS
    <EnumValue("Módulo LC ADM", "")> [AS] = ADM
    <EnumValue("Módulo Principal", "")> SC = PRINCIPAL
    ' The attachments screen's name for the contracts module.
    <EnumValue("Módulo Instrumento Contratual", "")> Contratos = INSTRUMENTO_CONTRATUAL
End Enum

''' <summary>
''' Values are positional, from Inativo at 0 to Homologado at 25. Adding a member anywhere but the
''' end renumbers every later state.
''' </summary>
Public Enum enuStItemParadigma As Integer
    Inativo = 0
    ATIVO
    Fechado
    Aberto
    Suspenso
    Cancelado
    Revogado
    Encerrado
    AbertoComAutoEncerramento
    Lei123
    Lei_123_manual
    Deserto
    Fracassado
    RevogadoComRequisicoesLiberadas
    FracassadoComRequisicoesLiberadas
    Anulado
    AnuladoComRequisicoesLiberadas
    CanceladoComRequisicoesLiberadas
    DesertoComRequisicoesLiberadas
    IntencaoDeRecurso
    RazaoDoRecurso
    ContrarrazaoDoRecurso
    JulgamentoDosRecursos
    EmAdjudicacao
    AguardandoHomologacao
    Homologado
End Enum
