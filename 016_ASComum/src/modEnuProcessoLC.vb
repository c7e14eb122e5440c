Public Module modEnuProcessoLC
  ''' <summary>
  ''' Stored as Short and numbered 1 to 25 in line order, so ServicoEspecialEngenharia is 25. Add
  ''' new purposes at the end, since inserting one renumbers all that follow. No member is 0, so
  ''' an unset value matches none.
  ''' </summary>
  Public Enum enuFinalidadeProcesso As Short
    <EnumValue("Compra")>
    Compra = 1
    <EnumValue("Serviço")>
    Servico
    <EnumValue("Obra")>
    Obra
    <EnumValue("Serviço de Engenharia")>
    ServicoEngenharia
    <EnumValue("Concessão")>
    Concessao
    <EnumValue("Locação de imóvel")>
    LocacaoImovel
    <EnumValue("Permissão")>
    Permissao
    <EnumValue("Trabalho Técnico")>
    TrabalhoTecnico
    <EnumValue("Trabalho Científico")>
    TrabalhoCientifico
    <EnumValue("Trabalho Artístico")>
    TrabalhoArtistico
    <EnumValue("Alienação de Bens")>
    AlienacaoBens
    <EnumValue("Compras de TI")>
    ComprasTI
    <EnumValue("Serviços de TI")>
    ServicosTI
    <EnumValue("Compras para Obras e/ou Serviços de Engenharia")>
    CompraObraServicoEngenharia_SomenteMG
    <EnumValue("Concessão e Permissão de Uso de Bem Público")>
    ConcessaoPermissaoUsoBemPublico
    <EnumValue("Concessão e Permissão de Serviço Público")>
    ConcessaoPermissaoServicoPublico
    <EnumValue("Compra e outros Serviços")>
    CompraOutroServico
    <EnumValue("Alienação de Bem Móvel")>
    AlienacaoBemMovel
    <EnumValue("Alienação de Bem Imóvel")>
    AlienacaoBemImovel
    <EnumValue("Serviço de Saúde")>
    ServicoSaude
    <EnumValue("Serviço de Manutenação de Veículos")>
    ServicoManutencaoVeiculo
    <EnumValue("Contratação de Profissional do Setor Artístico")>
    ContratacaoProfissionalArtistico
    <EnumValue("Aquisição de imóvel")>
    AquisicaoImovel
    <EnumValue("Serviço Comum de engenharia")>
    ServicoComumEngenharia
    <EnumValue("Serviço Especial de Engenharia")>
    ServicoEspecialEngenharia
    ' The names LC's fixed tables give these purposes: the RS table lists them in this enum's order (its MG-only row is the 14th, as here); the SC table and the older RS one by their court codes.
    <EnumValue("Compra")>
    PROCESSO_ADMINISTRATIVO = Compra
    <EnumValue("Serviço")>
    DECLARACAO_BENEFICIOS_DECLARADOS = Servico
    <EnumValue("Obra")>
    DECLARACAO_BENEFICIOS_RESTITUIDOS = Obra
    <EnumValue("Serviço de Engenharia")>
    PROCESSO_JUDICIAL = ServicoEngenharia
    <EnumValue("Concessão")>
    TELA_ASSEMBLEIA = Concessao
    <EnumValue("Locação de imóvel")>
    TELA_SEFAZ = LocacaoImovel
    <EnumValue("Permissão")>
    MINISTERIO_PUBLICO = Permissao
    <EnumValue("Trabalho Técnico")>
    TELA_INVESTIGADOS = TrabalhoTecnico
    <EnumValue("Trabalho Científico")>
    CADASTRO = TrabalhoCientifico
    <EnumValue("Trabalho Artístico")>
    SEPARADOR_PLOTAGEM = TrabalhoArtistico
    <EnumValue("Alienação de Bens")>
    FISCALIZACAO_COOPERATIVA = AlienacaoBens
    <EnumValue("Compras de TI")>
    PROCESSO_LICITACAO = ComprasTI
    <EnumValue("Serviços de TI")>
    CONTRATO = ServicosTI
    <EnumValue("Compras para Obras e/ou Serviços de Engenharia")>
    TELA_COMUNICACAO_COMCOM_CASCAR = CompraObraServicoEngenharia_SomenteMG
    <EnumValue("Concessão e Permissão de Uso de Bem Público")>
    TELA_COMUNICACAO_TREINAMENTO = ConcessaoPermissaoUsoBemPublico
    <EnumValue("Concessão e Permissão de Serviço Público")>
    TELA_COMUNICACAO_GERENCIAL = ConcessaoPermissaoServicoPublico
    <EnumValue("Compra e outros Serviços")>
    TELA_COMUNICACAO_VISITAS_TECNICAS = CompraOutroServico
    <EnumValue("Alienação de Bem Móvel")>
    TELA_COMUNICACAO_ORIENTACOES_ESCRITAS_A_VONTADE_AO_ESCLARECIMENTO = AlienacaoBemMovel
    <EnumValue("Alienação de Bem Imóvel")>
    TELA_COMUNICACAO_ORIENTACOES_ESCRTAS_A_CONVENIENCIA_DA_FISCALIZACAO = AlienacaoBemImovel
    <EnumValue("Serviço de Saúde")>
    TELA_COMUNICACAO_PLANEJAMENTO = ServicoSaude
    <EnumValue("Serviço de Manutenação de Veículos")>
    TELA_COMUNICACAO_FISCALIZACAO = ServicoManutencaoVeiculo
    <EnumValue("Contratação de Profissional do Setor Artístico")>
    TELA_COMUNICACAO_DIVULGACAO = ContratacaoProfissionalArtistico
    <EnumValue("Aquisição de imóvel")>
    TELA_COMUNICACAO_AUTO_REGULARIZACAO = AquisicaoImovel
    <EnumValue("Serviço Comum de engenharia")>
    TELA_COMUNICACAO_APOIO_TECNICO = ServicoComumEngenharia
    <EnumValue("Serviço Especial de Engenharia")>
    PROCESSO_TRANSITO_JULGAGO = ServicoEspecialEngenharia
    <EnumValue("Compra")>
    AquisicaoMateriais = Compra
    <EnumValue("Concessão e Permissão de Serviço Público")>
    AlienacaoMoveis = ConcessaoPermissaoServicoPublico
    <EnumValue("Locação de imóvel")>
    Locacao = LocacaoImovel
    <EnumValue("Trabalho Científico")>
    Leilao = TrabalhoCientifico
    <EnumValue("Trabalho Técnico")>
    Concurso = TrabalhoTecnico
    <EnumValue("Alienação de Bens")>
    Convenios = AlienacaoBens
    <EnumValue("Concessão e Permissão de Uso de Bem Público")>
    Adesao = ConcessaoPermissaoUsoBemPublico
    <EnumValue("Serviço de Engenharia")>
    Infraestrutura = ServicoEngenharia
    <EnumValue("Serviço de Manutenação de Veículos")>
    Locacao_Veiculos = ServicoManutencaoVeiculo
    <EnumValue("Obra")>
    Obras_Edificacoes = Obra
    <EnumValue("Serviço Comum de engenharia")>
    Obras_Rodovias = ServicoComumEngenharia
    <EnumValue("Serviço")>
    Servicos_Exceto_Limpeza = Servico
    <EnumValue("Compra e outros Serviços")>
    Servicos_De_Alimentacao = CompraOutroServico
    <EnumValue("Compra")>
    Material_De_Escritorio = Compra
    <EnumValue("Compras de TI")>
    Material_De_Tecnologia_Da_Informacao = ComprasTI
    <EnumValue("Compras para Obras e/ou Serviços de Engenharia")>
    Materiais_De_Construcao = CompraObraServicoEngenharia_SomenteMG
    <EnumValue("Serviço de Saúde")>
    Medicamentos = ServicoSaude
    ' The purpose LC's MG purpose filter adds to the contest ones for a price registry: purchases and
    ' other services.
    <EnumValue("Compra e outros Serviços")>
    RegistroPrecos = CompraOutroServico
    ' The labour services the Audesp execution asks the technical staff of (the purpose whose PNCP category is labour).
    <EnumValue("Serviço de Manutenação de Veículos")>
    MaoObra = ServicoManutencaoVeiculo
  End Enum

  ''' <summary>
  ''' Codes 1–10 are explicit and do not depend on line order.
  ''' </summary>
  Public Enum enuCategoriaProcessoPNCP As Short
    <EnumValue("Cessão")>
    Cessao = 1
    <EnumValue("Compras")>
    Compras = 2
    <EnumValue("Informática (TIC)")>
    Informatica_TIC = 3
    <EnumValue("Internacional")>
    Internacional = 4
    <EnumValue("Locação Imóveis")>
    LocacaoImoveis = 5
    <EnumValue("Mão de Obra")>
    MaoDeObra = 6
    <EnumValue("Obras")>
    Obras = 7
    <EnumValue("Serviços")>
    Servicos = 8
    <EnumValue("Serviços de Engenharia")>
    ServicosEngenharia = 9
    <EnumValue("Serviços de Saúde")>
    ServicosSaude = 10
    ' The names LC gives these categories: its PNCP category table lists the ten in this order; its purposes table names them by the purposes each takes. Desconhecido is a purpose with no category (no row of PNCP_CATEGORIA_PROCESSO).
    <EnumValue("Informática (TIC)")>
    ConcessaoDireitoUso = Informatica_TIC
    <EnumValue("Internacional")>
    InternoAdministrativo = Internacional
    <EnumValue("Locação Imóveis")>
    IrLicitacao = LocacaoImoveis
    <EnumValue("Mão de Obra")>
    PermissaoUso = MaoDeObra
    <EnumValue("Serviços de Saúde")>
    DesapropriacaoAlienacao = ServicosSaude
    <EnumValue("Compras")>
    Administrativo = Compras
    <EnumValue("Serviços")>
    Cadastral = Servicos
    <EnumValue("Obras")>
    Precatorio = Obras
    <EnumValue("Serviços de Engenharia")>
    Judicial = ServicosEngenharia
    <EnumValue("Locação Imóveis")>
    Orçamentário = LocacaoImoveis
    <EnumValue("Serviços de Saúde")>
    Tributário = ServicosSaude
    <EnumValue("Mão de Obra")>
    Restituição = MaoDeObra
    <EnumValue("Informática (TIC)")>
    Procedimentos_Administrativos_Fiscais = Informatica_TIC
    Desconhecido = 0
  End Enum


  Public Enum enuTipoProcesso
    <EnumValue("Dispensa por Limite")>
    DISPENSA_POR_LIMITE = 1
    <EnumValue("Dispensa por Justificativa")>
    DISPENSA_POR_JUSTIFICATIVA = 2
    <EnumValue("Inexigibilidade")>
    inexigibilidade = 3
    <EnumValue("Processo Licitatório")>
    Licitatorio = 4
    <EnumValue("Requisição")>
    REQUISICAO = 99
    <EnumValue("Todos")>
    TODOS = 999
    <EnumValue("Nenhum")>
    NENHUM = 0
    ' Names the audit-court exports (SP, RS, MG, SC) give these types: the bidding kinds are type 4, the second waiver 2 (CompraDireta, beside Dispensa 1; Convite in the modality table's row 2), credentialing, public call and carona 3; ContratacoesDiversas is the filter for every type; the contract kinds (ContratoConvenio, Aditivo, Apostilamento) are no process type (-1).
    <EnumValue("Processo Licitatório")>
    Concorrencia = Licitatorio
    <EnumValue("Processo Licitatório")>
    ConcorrênciaEletrônica = Licitatorio
    <EnumValue("Processo Licitatório")>
    Leilão = Licitatorio
    <EnumValue("Processo Licitatório")>
    TomadaPreco = Licitatorio
    <EnumValue("Processo Licitatório")>
    LicitacaoConcorrencia = Licitatorio
    <EnumValue("Processo Licitatório")>
    LicitacaoTomadaPreco = Licitatorio
    <EnumValue("Processo Licitatório")>
    LicitacaoLeilao = Licitatorio
    <EnumValue("Processo Licitatório")>
    LicitacaoCadastroPreQualificacao = Licitatorio
    <EnumValue("Processo Licitatório")>
    ProcessoLicitatorio = Licitatorio
    <EnumValue("Dispensa por Justificativa")>
    CompraDireta = DISPENSA_POR_JUSTIFICATIVA
    <EnumValue("Dispensa por Justificativa")>
    Convite = DISPENSA_POR_JUSTIFICATIVA
    <EnumValue("Inexigibilidade")>
    inexigibilidadeDispensa = inexigibilidade
    <EnumValue("Inexigibilidade")>
    CredenciamentoOriginario = inexigibilidade
    <EnumValue("Inexigibilidade")>
    chamadaPublica = inexigibilidade
    <EnumValue("Inexigibilidade")>
    tpCarona = inexigibilidade
    <EnumValue("Todos")>
    ContratacoesDiversas = TODOS
    ContratoConvenio = -1
    Aditivo = -1
    Apostilamento = -1
    <EnumValue("Processo Licitatório")>
    ConcorrenciaPublica_ConvitePregaoRDC = Licitatorio
    ' The names the process-type services use for the two kinds of waiver.
    <EnumValue("Dispensa por Limite")>
    DispensaPorLimite = DISPENSA_POR_LIMITE
    <EnumValue("Dispensa por Justificativa")>
    DispensaPorJustificativa = DISPENSA_POR_JUSTIFICATIVA
    ' The names LC's own callers use. The bidding kinds (price registry, pouch, the modalities)
    ' are all type 4; credentialing, public call and joining another's price registry (carona)
    ' are unenforceability, type 3, as LC's data marks them.
    <EnumValue("Processo Licitatório")>
    Licitacao = Licitatorio
    <EnumValue("Processo Licitatório")>
    ModalidadeLicitatoria = Licitatorio
    <EnumValue("Processo Licitatório")>
    Modalidade = Licitatorio
    <EnumValue("Processo Licitatório")>
    REGISTRO_PRECO = Licitatorio
    <EnumValue("Processo Licitatório")>
    MALOTE = Licitatorio
    <EnumValue("Dispensa por Limite")>
    DispensaInexigibilidadeValorLancadoLei = DISPENSA_POR_LIMITE
    <EnumValue("Dispensa por Justificativa")>
    DispensaInexigibilidadeValorLancadoArt = DISPENSA_POR_JUSTIFICATIVA
    <EnumValue("Inexigibilidade")>
    InexigibilidadeArt = inexigibilidade
    <EnumValue("Inexigibilidade")>
    CREDENCIAMENTO = inexigibilidade
    <EnumValue("Inexigibilidade")>
    Chamamento = inexigibilidade
    <EnumValue("Inexigibilidade")>
    Adesao = inexigibilidade
    ' The first type past the two waivers (modLCUG.3 tells "tipo Dispensa" below it).
    <EnumValue("Inexigibilidade")>
    ConveniosConcedidos = inexigibilidade
    ' The names the process services and phase definitions give the four types (by their checks:
    ' the waivers and the inexigibility, whose credentialing kind is read, take a legal basis; a
    ' bidding has modalities).
    <EnumValue("Dispensa por Limite")>
    Dispensa = DISPENSA_POR_LIMITE
    <EnumValue("Dispensa por Limite")>
    enuTipoProcessoTombo = DISPENSA_POR_LIMITE
    <EnumValue("Dispensa por Limite")>
    Compra = DISPENSA_POR_LIMITE
    <EnumValue("Dispensa por Limite")>
    Diversos = DISPENSA_POR_LIMITE
    <EnumValue("Dispensa por Justificativa")>
    DispensaJustificativa = DISPENSA_POR_JUSTIFICATIVA
    <EnumValue("Dispensa por Justificativa")>
    DELIA_X_Lei8666 = DISPENSA_POR_JUSTIFICATIVA
    <EnumValue("Dispensa por Justificativa")>
    enuTipoProcessoEmpenho = DISPENSA_POR_JUSTIFICATIVA
    <EnumValue("Dispensa por Justificativa")>
    Servico = DISPENSA_POR_JUSTIFICATIVA
    <EnumValue("Inexigibilidade")>
    Inexibilidade = inexigibilidade
    <EnumValue("Inexigibilidade")>
    DispensaInexigibilidade = inexigibilidade
    <EnumValue("Inexigibilidade")>
    enuTipoProcessoLicitacao = inexigibilidade
    <EnumValue("Inexigibilidade")>
    Obra = inexigibilidade
    <EnumValue("Processo Licitatório")>
    Licitatório = Licitatorio
    <EnumValue("Processo Licitatório")>
    CONCURSO = Licitatorio
    <EnumValue("Processo Licitatório")>
    Concessao = Licitatorio
    <EnumValue("Processo Licitatório")>
    PreQualificacao = Licitatorio
    <EnumValue("Processo Licitatório")>
    enuTpProcAlienacao = Licitatorio
    <EnumValue("Processo Licitatório")>
    enuTipoProcessoConcurso = Licitatorio
    ' The type whose works register their lot (a bidding; the others have no lots).
    <EnumValue("Processo Licitatório")>
    ContratacaoTotal = Licitatorio
    <EnumValue("Processo Licitatório")>
    Lote = Licitatorio
    ' The bidding type (4) as LC's expense-link rule names it beside its modalities.
    <EnumValue("Processo Licitatório")>
    Afastamento = Licitatorio
    ' LC's CP integration names the credentialing/public-call type (3) after its module (modCredenciamento).
    <EnumValue("Inexigibilidade")>
    CHAMAMENTO_PUBLICO = inexigibilidade
    ' The names the reserve's document printing gives the types (each picks the documents
    ' modDefsImpressao lists for it: 3/6 the waiver by limit's, 12/15 by justification's, 20/23
    ' inexigibility's, 28-126 the bidding modalities').
    <EnumValue("Dispensa por Limite")>
    enuProcesso = DISPENSA_POR_LIMITE
    <EnumValue("Dispensa por Justificativa")>
    enuRegistroPreco = DISPENSA_POR_JUSTIFICATIVA
    <EnumValue("Inexigibilidade")>
    enuContratacaoMaisVantagem = inexigibilidade
    <EnumValue("Processo Licitatório")>
    enuInexigibilidade = Licitatorio
    ' The two waivers whose numbers share one sequence, as clsParametrosGerais names them.
    <EnumValue("Dispensa por Limite")>
    pcoPLO = DISPENSA_POR_LIMITE
    <EnumValue("Dispensa por Justificativa")>
    pcoPCOAnual = DISPENSA_POR_JUSTIFICATIVA
  End Enum

  ''' <summary>
  ''' Phase numbers are explicit and not contiguous, so a new phase needs a number not already in
  ''' use.
  ''' </summary>
  Public Enum enuFaseProcesso
    EDITAL_DISPENSAVEL = 12
    PARECER_JURIDICO = 13
    DELIBERACAO_SUPERIOR = 14
    EDITAL_LICITACAO = 15
    SOLICITACAO_RESERVA_RECURSO = 16
    LAUDO_ANALISE_TECNICA_JURIDICA = 17
    DIVULGACAO_EDITAL = 21
    DIVULGACAO_CONTRATO = 22
    PROPOSTA = 25
    CLASSIFICACAO_PROPOSTA = 28
    RECIBO_ENTREGA = 30
    DISPENSA_RESERVA_RECURSO = 32
    EXTRATO_JUSTIFICATIVA = 33
    AVISO_LICITACAO = 34
    EDITAL_CONVOCACAO = 35
    COMISSAO_LICITACAO = 41
    EXTRATO_HABILITACAO = 42
    PARECER_TECNICO = 43
    PARECER_MODALIDADE = 44
    ADJUDICACAO = 45
    HOMOLOGACAO = 46
    PUBLICACAO_HOMOLOGACAO = 47
    INSTRUMENTO_CONTRATUAL = 50
    SOLICITACAO_RESERVA = 91
    SOLICITACAO_RESERVA_CONFIRMACAO = 92
    SOLICITACAO_RESERVA_ESTORNO = 93
    SOLICITACAO_RESERVA_ESTORNO_CONFIRMACAO = 94
    REVOGACAO = 98
    ANULACAO_DESCARTE = 99
    LICITACAO_DESERTA = 100
    SUSPENSAO_PROCESSO = 101
    CREDENCIAMENTO_FORNECEDOR = 110
    CREDENCIAMENTO_ITENS = 111
    ' LC's name for the publication whose removal reopens the Audesp process (SP).
    Publicacao = PUBLICACAO_HOMOLOGACAO
  End Enum

  ''' <summary>
  ''' No member has value 1. NENHUMA (0) is the only member without an EnumValue label.
  ''' </summary>
  Public Enum enuPncpModalidadeCompra
    NENHUMA = 0
    <EnumValue("Diálogo Competitivo")>
    DIALOGO_COMPETITIVO = 2
    <EnumValue("Concurso")>
    CONCURSO = 3
    <EnumValue("Concorrência - Eletrônica")>
    CONCORRENCIA_ELETRONICA = 4
    <EnumValue("Concorrência - Presencial")>
    CONCORRENCIA_PRESENCIAL = 5
    <EnumValue("Pregão - Eletrônico")>
    PREGAO_ELETRONICO = 6
    <EnumValue("Pregão - Presencial")>
    PREGAO_PRESENCIAL = 7
    <EnumValue("Dispensa de Licitação")>
    DISPENSA_LICITACAO = 8
    <EnumValue("Inexigibilidade")>
    INEXIGIBILIDADE = 9
    <EnumValue("Manifestação de Interesse")>
    MANIFESTACAO_INTERESSE = 10
    <EnumValue("Pré-qualificação")>
    PRE_QUALIFICACAO = 11
    <EnumValue("Credenciamento")>
    CREDENCIAMENTO = 12
    ' The PNCP's two leilão codes (1 and 13), which LC's PNCP table lists, and the names LC gives
    ' the others.
    <EnumValue("Leilão - Eletrônico")>
    Leilao_Eletronico = 1
    <EnumValue("Leilão - Presencial")>
    Leilao_Presencial = 13
    <EnumValue("Dispensa de Licitação")>
    Dispensa_Eletronica = DISPENSA_LICITACAO
    <EnumValue("Concorrência - Presencial")>
    CONCORRENCIA = CONCORRENCIA_PRESENCIAL
    <EnumValue("Leilão - Presencial")>
    LEILAO = Leilao_Presencial
    <EnumValue("Credenciamento")>
    CHAMADA_PUBLICA = CREDENCIAMENTO
    Nenhum = NENHUMA
    <EnumValue("Pregão - Eletrônico")>
    Pregão_Eletronico = PREGAO_ELETRONICO
    <EnumValue("Pregão - Presencial")>
    Pregão_Presencial = PREGAO_PRESENCIAL
    <EnumValue("Manifestação de Interesse")>
    Manifestação_de_Interesse = MANIFESTACAO_INTERESSE
    <EnumValue("Pré-qualificação")>
    Pre_Qualificação = PRE_QUALIFICACAO
  End Enum

  Public Enum enuPncpTipoDocumentoAnexo
    <EnumValue("Aviso de Contratação Direta")>
    AvisoContratacaoDireta = 1
    <EnumValue("Edital")>
    Edital = 2
    <EnumValue("Minuta do Contrato")>
    MinutaContrato = 3
    <EnumValue("Termo de Referência")>
    TermoReferencia = 4
    <EnumValue("Anteprojeto")>
    Anteprojeto = 5
    <EnumValue("Projeto Básico")>
    ProjetoBasico = 6
    <EnumValue("Estudo Técnico Preliminar")>
    EstudoTecnicoPreliminar = 7
    <EnumValue("Projeto Executivo")>
    ProjetoExecutivo = 8
    <EnumValue("Mapa de Riscos")>
    MapaRiscos = 9
    <EnumValue("DOD")>
    DOD = 10
    <EnumValue("Ata de Registro de Preço")>
    AtaRegistroPreco = 11
    <EnumValue("Contrato")>
    Contrato = 12
    <EnumValue("Termo de Rescisão")>
    TermoRescisao = 13
    <EnumValue("Termo Aditivo")>
    TermoAditivo = 14
    <EnumValue("Termo de Apostilamento")>
    TermoApostilamento = 15
    <EnumValue("Outros")>
    Outros = 16
  End Enum

  Public Enum enuPncpModoDisputa
    <EnumValue("Aberto")>
    Aberto = 1
    <EnumValue("Fechado")>
    Fechado = 2
    <EnumValue("Aberto/Fechado")>
    AbertoFechado = 3
    <EnumValue("Dispensa Com Disputa")>
    DispensaComDisputa = 4
    <EnumValue(" Não se Aplica")>
    NaoSeAplica = 5
    ' The names LC's PNCP table gives codes 4 and 5.
    <EnumValue("Dispensa Com Disputa")>
    Fechado_Aberto = DispensaComDisputa
    <EnumValue(" Não se Aplica")>
    Nao_se_Aplica_Leilao = NaoSeAplica
    <EnumValue("Aberto/Fechado")>
    Aberto_Fechado = AbertoFechado
  End Enum

  ''' <summary>
  ''' Same text as the EnumValue label on enuTipoModalidade.CONCORRENCIA.
  ''' </summary>
  Public Const CNT_MODALIDADE_CONCORRENCIA As String = "Concorrência"


  Public Enum enuTipoModalidade
    NENHUMA = 0
    ''' <summary>
    ''' CONCORRENCIA and CHAMAMENTO_CREDENCIAMENTO are both 1, so a stored 1 cannot tell them
    ''' apart. Only their labels differ.
    ''' </summary>
    <EnumValue("Concorrência")>
    CONCORRENCIA = 1
    <EnumValue("Chamamento Público/Credenciamento")>
    CHAMAMENTO_CREDENCIAMENTO = 1
    <EnumValue("Tomada de Preço")>
    TOMADA_PRECO = 2
    <EnumValue("Convite")>
    CONVITE = 3
    <EnumValue("Concurso")>
    CONCURSO = 4
    <EnumValue("Leilão")>
    LEILAO = 5
    <EnumValue("Concorrência - Alienação de Bens")>
    ALIENACAO_BENS_CONCORRENCIA = 6
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    ALIENACAO_BENS_TOMADA_PRECO = 7
    <EnumValue("Pregão")>
    PREGAO = 8
    ''' <summary>
    ''' 999 lies outside the 0–8 range of the other members.
    ''' </summary>
    TODOS = 999
    ' Names the audit-court exports give these modalities: the fixed table's rows 2, 6 and 7 (Tomada_de_Precos, DispensaLicitacao, Certame_de_Franquia) and its public call (Chamada_Publica, type 3 modality 1); the pregão (PR, tpmPregao); the invited bidders' convite (TP_TOMADA_PRECOS); the leilão kinds of SP; the waivers' modality 0; ContratacoesDiversas the filter for every modality; modalities no process has here (PreQualificacao, AdesaoRegistroPreco, Outras_RDC) are -1.
    <EnumValue("Tomada de Preço")>
    Tomada_de_Precos = TOMADA_PRECO
    <EnumValue("Concorrência - Alienação de Bens")>
    DispensaLicitacao = ALIENACAO_BENS_CONCORRENCIA
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    Certame_de_Franquia = ALIENACAO_BENS_TOMADA_PRECO
    <EnumValue("Chamamento Público/Credenciamento")>
    Chamada_Publica = CHAMAMENTO_CREDENCIAMENTO
    <EnumValue("Pregão")>
    PR = PREGAO
    <EnumValue("Pregão")>
    tpmPregao = PREGAO
    <EnumValue("Convite")>
    TP_TOMADA_PRECOS = CONVITE
    <EnumValue("Concorrência - Alienação de Bens")>
    Brasil_AlienacaoImoveis = ALIENACAO_BENS_CONCORRENCIA
    <EnumValue("Leilão")>
    Brasil_BensApreendidosDepositario = LEILAO
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    Brasil_ImoveisAdemanutencao = ALIENACAO_BENS_TOMADA_PRECO
    DispensaII18666 = NENHUMA
    ContratacoesDiversas = TODOS
    PreQualificacao = -1
    AdesaoRegistroPreco = -1
    Outras_RDC = -1
    ' TCE-MG's names for the modalities (enuModalidadeLicitatorio): its codes 2 and 3 take tomada de preço and concorrência with their alienação kinds, as SC's codes do; 7 the leilão.
    <EnumValue("Concorrência")>
    ConcorrenciaNacional = CONCORRENCIA
    <EnumValue("Concorrência - Alienação de Bens")>
    LeilaoNacional = ALIENACAO_BENS_CONCORRENCIA
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    ChamadaPublicaLC101 = ALIENACAO_BENS_TOMADA_PRECO
    <EnumValue("Concurso")>
    ConcursoNacional = CONCURSO
    <EnumValue("Pregão")>
    PregaoNacional = PREGAO
    <EnumValue("Leilão")>
    LeilaoEstadual = LEILAO
    ' The names the process-type services use for the same modalities.
    Nenhum = NENHUMA
    <EnumValue("Chamamento Público/Credenciamento")>
    ChamamentoPublico = CHAMAMENTO_CREDENCIAMENTO
    <EnumValue("Tomada de Preço")>
    TomadaPreco = TOMADA_PRECO
    <EnumValue("Concorrência - Alienação de Bens")>
    AlienacaoBemConcorrencia = ALIENACAO_BENS_CONCORRENCIA
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    AlienacaoBemTomadaPreco = ALIENACAO_BENS_TOMADA_PRECO
    <EnumValue("Pregão")>
    PregaoEletronico = PREGAO
    ' More names LC's callers use. The Banco do Brasil portal's pregões are pregões; its external
    ' price registry asks the same edital fields as a concorrência.
    <EnumValue("Pregão")>
    Pregão = PREGAO
    <EnumValue("Pregão")>
    PREGAO_ELETRONICO = PREGAO
    <EnumValue("Pregão")>
    BB_PREGAO_PRESENCIAL = PREGAO
    <EnumValue("Pregão")>
    BB_PREGAO_PRESENCIAL1 = PREGAO
    <EnumValue("Pregão")>
    MaiorLanceDiferenca = PREGAO
    <EnumValue("Concorrência")>
    RPL_EXTERNA = CONCORRENCIA
    <EnumValue("Tomada de Preço")>
    TOMADA_DE_PRECO = TOMADA_PRECO
    <EnumValue("Concorrência - Alienação de Bens")>
    AlienacaoConcorrencia = ALIENACAO_BENS_CONCORRENCIA
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    AlienacaoTomadaPreco = ALIENACAO_BENS_TOMADA_PRECO
    <EnumValue("Chamamento Público/Credenciamento")>
    CH_ChamamentoPublico = CHAMAMENTO_CREDENCIAMENTO
    Dispensa = NENHUMA
    ' More names LC's process services give the modalities: the ones shown with the ME/EPP
    ' priority beside the pregão (concorrência, tomada de preço, convite), the revenue ones that
    ' carry no reserve over (leilão and the two alienations), the waivers' none.
    <EnumValue("Concorrência")>
    Concorrência = CONCORRENCIA
    <EnumValue("Concorrência")>
    enuModalidadeConcorrencia = CONCORRENCIA
    <EnumValue("Tomada de Preço")>
    RDC = TOMADA_PRECO
    <EnumValue("Concorrência")>
    PRESENCIAL = CONCORRENCIA
    <EnumValue("Chamamento Público/Credenciamento")>
    ChamamentoPublicoCredenciamento = CHAMAMENTO_CREDENCIAMENTO
    <EnumValue("Chamamento Público/Credenciamento")>
    enuModalidadeAutorizacaoFornecimento = CHAMAMENTO_CREDENCIAMENTO
    <EnumValue("Tomada de Preço")>
    TomadadePreço = TOMADA_PRECO
    <EnumValue("Tomada de Preço")>
    TomadaDePrecos = TOMADA_PRECO
    <EnumValue("Convite")>
    Selecao = CONVITE
    <EnumValue("Tomada de Preço")>
    ELETRONICO = TOMADA_PRECO
    <EnumValue("Convite")>
    SEMI_PRESENCIAL = CONVITE
    <EnumValue("Concurso")>
    modConcurso = CONCURSO
    <EnumValue("Concurso")>
    enuModalidadeConcurso = CONCURSO
    <EnumValue("Concurso")>
    RegistroPrecos = CONCURSO
    <EnumValue("Leilão")>
    Leilão = LEILAO
    <EnumValue("Leilão")>
    enuModalidadeConcursoCredenciamento = LEILAO
    <EnumValue("Leilão")>
    FASE_UNICA = LEILAO
    <EnumValue("Concorrência - Alienação de Bens")>
    AlienacaoBens = ALIENACAO_BENS_CONCORRENCIA
    <EnumValue("Concorrência - Alienação de Bens")>
    AlienaçãodeBensC = ALIENACAO_BENS_CONCORRENCIA
    <EnumValue("Concorrência - Alienação de Bens")>
    enuModalidadeAlienacaoBem = ALIENACAO_BENS_CONCORRENCIA
    <EnumValue("Concorrência - Alienação de Bens")>
    DUAS_FASES = ALIENACAO_BENS_CONCORRENCIA
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    AlienacaoDeBensTomadaPreco = ALIENACAO_BENS_TOMADA_PRECO
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    AlienaçãodeBensTP = ALIENACAO_BENS_TOMADA_PRECO
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    enuModalidadeAlienacaoDireta = ALIENACAO_BENS_TOMADA_PRECO
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    ParcelamentoSolo = ALIENACAO_BENS_TOMADA_PRECO
    <EnumValue("Tomada da Preço - Alienação de Bens")>
    OUTRAS = ALIENACAO_BENS_TOMADA_PRECO
    <EnumValue("Pregão")>
    enuModalidadePregao = PREGAO
    <EnumValue("Pregão")>
    EletronicoPregao = PREGAO
    <EnumValue("Pregão")>
    pregao_menor_preco = PREGAO
    <EnumValue("Pregão")>
    Variavel_Pregao = PREGAO
    enuModalidadePreBanco = NENHUMA
    <EnumValue("Chamamento Público/Credenciamento")>
    CREDENCIAMENTO = CHAMAMENTO_CREDENCIAMENTO
    ' The names the reserve's document printing gives the modalities (its documents 150/152 the
    ' credentialing's, 20/23 the plain inexigibility's, 28, 34, 40, 47 and 126 those of
    ' concorrência, tomada de preço, convite, concurso and pregão, as modDefsImpressao numbers them).
    <EnumValue("Chamamento Público/Credenciamento")>
    enuCredenciamento = CHAMAMENTO_CREDENCIAMENTO
    enumContratacaoDireta = NENHUMA
    <EnumValue("Concorrência")>
    enuRegular = CONCORRENCIA
    <EnumValue("Tomada de Preço")>
    enuIrregular = TOMADA_PRECO
    <EnumValue("Convite")>
    enuExecucaoJudical = CONVITE
    <EnumValue("Concurso")>
    enuSancoes = CONCURSO
    <EnumValue("Pregão")>
    enuHospitalar = PREGAO
  End Enum

  ''' <summary>
  ''' Each member carries two labels. CREDENCIAMENTO_PR, CREDENCIAMENTO_DEMAIS_ESTADOS and
  ''' CREDENCIAMENTO_MG share the first label, so only the second one tells them apart.
  ''' NAO_CREDENCIAMENTO is 0, the value of any unset variable, and CREDENCIAMENTO_PR is -1, below
  ''' it.
  ''' </summary>
  Public Enum enuTipoCredenciamento
    <EnumValue("Inexigibilidade", "Inexigibilidade")>
    NAO_CREDENCIAMENTO = 0
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público/Credenciamento PR)")>
    CREDENCIAMENTO_PR = -1
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público / Credenciamento demais estados)")>
    CREDENCIAMENTO_DEMAIS_ESTADOS = 1
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público/Credenciamento MG)")>
    CREDENCIAMENTO_MG = 2
    <EnumValue("Chamamento Público", "Inexigibilidade (Chamamento Público)")>
    CHAMAMENTO_PUBLICO = 3
    <EnumValue("Carona", "Inexigibilidade (Processo de Carona)")>
    CARONA = 4
    ' Names LC's tables and exports give these kinds (FL_CREDENCIAMENTO 0 none, -1 both, 1 works, 2 eventual, 3 services or purchases, 4 rural producer, as the modality table states); MG's three credentialing kinds share one court code.
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público/Credenciamento PR)")>
    Ambos_Obra_ServicosOuCompras = CREDENCIAMENTO_PR
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público / Credenciamento demais estados)")>
    Obra = CREDENCIAMENTO_DEMAIS_ESTADOS
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público/Credenciamento MG)")>
    Eventual = CREDENCIAMENTO_MG
    <EnumValue("Chamamento Público", "Inexigibilidade (Chamamento Público)")>
    ServicosOuCompras = CHAMAMENTO_PUBLICO
    <EnumValue("Carona", "Inexigibilidade (Processo de Carona)")>
    Produtor_Rural = CARONA
    <EnumValue("Chamamento Público", "Inexigibilidade (Chamamento Público)")>
    ChamadaPublica = CHAMAMENTO_PUBLICO
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público/Credenciamento MG)")>
    CredenciamentoChamadaPublica = CREDENCIAMENTO_MG
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público / Credenciamento demais estados)")>
    CredenciamentoInexigSemDisputa = CREDENCIAMENTO_DEMAIS_ESTADOS
    <EnumValue("Carona", "Inexigibilidade (Processo de Carona)")>
    InexigibilidadeTipo4 = CARONA
    <EnumValue("Carona", "Inexigibilidade (Processo de Carona)")>
    CONTRATO_CARONA_CREDENCIAMENTO = CARONA
    ' LC's names for the credentialing kinds that carry the "Chamamento Público/Credenciamento" label.
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público / Credenciamento demais estados)")>
    Credenciamento = CREDENCIAMENTO_DEMAIS_ESTADOS
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público/Credenciamento PR)")>
    NaoDefinido = CREDENCIAMENTO_PR
    ' More names LC's process services and item entry give the kinds (the plain inexigibility, the
    ' price registry joined (carona), the MG credentialing with its minimum and maximum quantities).
    <EnumValue("Inexigibilidade", "Inexigibilidade")>
    Nenhum = NAO_CREDENCIAMENTO
    <EnumValue("Inexigibilidade", "Inexigibilidade")>
    Inexigibilidade = NAO_CREDENCIAMENTO
    <EnumValue("Inexigibilidade", "Inexigibilidade")>
    NaoCredenciamento = NAO_CREDENCIAMENTO
    <EnumValue("Inexigibilidade", "Inexigibilidade")>
    Inexigivel = NAO_CREDENCIAMENTO
    <EnumValue("Inexigibilidade", "Inexigibilidade")>
    enuTipoCredenciamentoProprio = NAO_CREDENCIAMENTO
    <EnumValue("Carona", "Inexigibilidade (Processo de Carona)")>
    Dispensavel = CARONA
    <EnumValue("Carona", "Inexigibilidade (Processo de Carona)")>
    enuTipoCredenciamentoUtilizacao = CARONA
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público/Credenciamento PR)")>
    pesquisa_mercado_credenciamento = CREDENCIAMENTO_PR
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público/Credenciamento MG)")>
    enuReCredenciamento = CREDENCIAMENTO_MG
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público/Credenciamento MG)")>
    Audesp = CREDENCIAMENTO_MG
    <EnumValue("Chamamento Público", "Inexigibilidade (Chamamento Público)")>
    CHAMADA_PUBLICA = CHAMAMENTO_PUBLICO
    <EnumValue("Chamamento Público", "Inexigibilidade (Chamamento Público)")>
    enuPreQualificacao = CHAMAMENTO_PUBLICO
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público / Credenciamento demais estados)")>
    enuCredenciamento = CREDENCIAMENTO_DEMAIS_ESTADOS
    ' The names LC's CP integration gives the kinds of a public call (RN's contract kinds).
    <EnumValue("Inexigibilidade", "Inexigibilidade")>
    Inexibilidade = NAO_CREDENCIAMENTO
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público / Credenciamento demais estados)")>
    Credenciamento_Publico = CREDENCIAMENTO_DEMAIS_ESTADOS
    <EnumValue("Chamamento Público/Credenciamento", "Inexigibilidade (Chamamento Público/Credenciamento MG)")>
    CredenciamentoContinuo = CREDENCIAMENTO_MG
  End Enum

End Module
