''' <summary>
''' Holds the constants shared across the LC module; it has no methods and no state. The constants
''' include key strings for the fields of each record structure (proposals, tie-breaks, contracts,
''' items, suppliers, processes and price tables), Portuguese user messages, phase and window
''' captions, and marker strings. It also holds the general parameter keys, the export file names
''' for the RS and SP accountability layouts, and fixed numeric limits and codes. Every member is a
''' Const, so its value is copied into the calling code at compile time, and any project that uses
''' it must be recompiled after a change. The same text often appears under several names, and
''' editing one of those constants leaves the others unchanged.
''' </summary>
Public Module modLCConstantes

    ' Constantes da estrutura de CLASSIFICACAOPROPOSTA
    Public Const CLASSIFICACAOPROPOSTA_CDFORNECEDOR As String = "cdFornecedor"
    ''' <summary>
    ''' Each value is the exact key text, including its case. The texts "cdFornecedor",
    ''' "FK_TABELA_PRECO_PROCESSO", "Lote" and "VL_PERCENTUAL_PROPOSTA" also appear under the
    ''' DESEMPATE_ and PROPOSTA_ prefixes, and "cdFornecedor" appears again under FORNECEDOR_. When
    ''' a key is renamed, every copy must be edited, or the groups will no longer hold the same
    ''' text.
    ''' </summary>
    Public Const CLASSIFICACAOPROPOSTA_NRCLASSIFICACAO As String = "nrClassificacao"
    Public Const CLASSIFICACAOPROPOSTA_FK_TABELA_PRECO_PROCESSO As String = "FK_TABELA_PRECO_PROCESSO"
    Public Const CLASSIFICACAOPROPOSTA_ID_FORMA As String = "ID_FORMA"
    Public Const CLASSIFICACAOPROPOSTA_LOTE As String = "Lote"
    Public Const CLASSIFICACAOPROPOSTA_VL_PERCENTUAL_PROPOSTA As String = "VL_PERCENTUAL_PROPOSTA"

    ' Constantes da estrutura de CONTRATO
    Public Const CONTRATO_DTANOINSTRUMENTOCONTRATUAL As String = "dtAnoInstrumentoContratual"
    ''' <summary>
    ''' "DtExpiracao" starts with a capital D while its neighbours start in lower case. A comparison
    ''' that respects case treats "dtExpiracao" as a different key.
    ''' </summary>
    Public Const CONTRATO_DTEXPIRACAO As String = "DtExpiracao"
    Public Const CONTRATO_DTINICIOCONTRATO As String = "dtInicioContrato"
    Public Const CONTRATO_NRINSTRUMENTOCONTRATUAL As String = "nrInstrumentoContratual"

    ' Constantes da estrutura de CONTRATO_ITEM
    Public Const CONTRATO_ITEM_NR_ITEM As String = "NR_ITEM"
    ''' <summary>
    ''' Unlike the camel-case CONTRATO keys, these keys are upper case with underscores. VL_UNITARIO
    ''' holds the same text as TABELA_PRECO_ITEM_VL_UNITARIO, and NR_LOTE holds the same text as
    ''' TABELA_PRECO_PROCESSO_NR_LOTE.
    ''' </summary>
    Public Const CONTRATO_ITEM_NR_LOTE As String = "NR_LOTE"
    Public Const CONTRATO_ITEM_QT_ITEM As String = "QT_ITEM"
    Public Const CONTRATO_ITEM_VL_UNITARIO As String = "VL_UNITARIO"

    ' Constantes da estrutura de DESEMPATE
    Public Const DESEMPATE_CDFORNECEDOR As String = "cdFornecedor"
    Public Const DESEMPATE_FK_TABELA_PRECO_PROCESSO As String = "FK_TABELA_PRECO_PROCESSO"
    Public Const DESEMPATE_LOTE As String = "Lote"
    ''' <summary>
    ''' The tie-break group repeats the proposal keys and adds "nrItem", the same text as
    ''' ITEMOBJETO_NRITEM. It does not have the nrClassificacao and ID_FORMA keys that
    ''' CLASSIFICACAOPROPOSTA has.
    ''' </summary>
    Public Const DESEMPATE_NRITEM As String = "nrItem"
    Public Const DESEMPATE_VL_PERCENTUAL_PROPOSTA As String = "VL_PERCENTUAL_PROPOSTA"

    ' Constantes da estrutura de DESPESA
    Public Const DESPESA_CD_DESPESA As String = "cdDespesa"
    ''' <summary>
    ''' "dtAno" differs from CNT_PG_DTANO ("dtano") only in the case of one letter. The two are
    ''' therefore different strings in an ordinal comparison, and equal only in a comparison that
    ''' ignores case.
    ''' </summary>
    Public Const DESPESA_DT_ANO As String = "dtAno"

    ' Constantes da estrutura de FORNECEDOR
    Public Const FORNECEDOR_CDFORNECEDOR As String = "cdFornecedor"
    Public Const FORNECEDOR_NMFANTASIA As String = "nmFantasia"
    Public Const FORNECEDOR_NMFORNECEDOR As String = "nmFornecedor"

    ' Constantes da estrutura de ITEMOBJETO
    Public Const ITEMOBJETO_LOTE As String = "Lote"
    Public Const ITEMOBJETO_NMLOTE As String = "nmLote"
    Public Const ITEMOBJETO_NRITEM As String = "nrItem"
    Public Const ITEMOBJETO_QTITEMOBJETO As String = "qtItemObjeto"
    ''' <summary>
    ''' "Lote" and "nmLote" are separate keys, and the first is a prefix of the second. A test that
    ''' checks only the start of the text cannot tell them apart.
    ''' </summary>
    Public Const ITEMOBJETO_TP_QUANTIDADE As String = "TP_QUANTIDADE"
    Public Const ITEMOBJETO_VLCOTACAOITEM As String = "vlCotacaoItem"

    ' Constantes da estrutura de MAPACOMPARATIVO
    Public Const MAPACOMPARATIVO_ITEMDESCLASSIFICADO As String = "ItemDesclassificado"

    ' Constantes da estrutura de ORGAO
    Public Const ORGAO_NM_ORGAO As String = "NmOrgao"

    ' Constantes da estrutura de ORGAOPROCESSO
    Public Const ORGAOPROCESSO_AN_PROC_ADM As String = "anProcAdm"
    ''' <summary>
    ''' "dtAnoProcesso", "nrProcesso" and "cdTipoProcesso" also appear under the
    ''' PROCESSOLICITATORIO_ and PROPONENTE_ prefixes. "dtAnoExercicio" is a separate key and does
    ''' not match any of them.
    ''' </summary>
    Public Const ORGAOPROCESSO_CD_ORGAO_REDUZIDO As String = "cdOrgaoReduzido"
    Public Const ORGAOPROCESSO_CD_TIPO_PROCESSO As String = "cdTipoProcesso"
    Public Const ORGAOPROCESSO_DT_ANO_EXERCICIO As String = "dtAnoExercicio"
    Public Const ORGAOPROCESSO_DT_ANO_PROCESSO As String = "dtAnoProcesso"
    ''' <summary>
    ''' The value starts with a capital I ("InProcAdmPrincipal"), unlike the other keys in this
    ''' group, which start in lower case.
    ''' </summary>
    Public Const ORGAOPROCESSO_IN_PROC_ADM_PRINCIPAL As String = "InProcAdmPrincipal"
    Public Const ORGAOPROCESSO_MS_PROC_ADM As String = "msProcAdm"
    Public Const ORGAOPROCESSO_NR_PROCESSO As String = "nrProcesso"
    Public Const ORGAOPROCESSO_NR_PROC_ADM As String = "nrProcAdm"
    Public Const ORGAOPROCESSO_NR_PROTOCOLO As String = "nrProtocolo"
    Public Const ORGAOPROCESSO_NR_REQUISICAO As String = "nrRequisicao"

    ''' <summary>
    ''' These two keys carry the ORGAOPROCESSO prefix but use upper-case text with underscores,
    ''' unlike the camel-case keys above them.
    ''' </summary>
    Public Const ORGAOPROCESSO_ID_MODULO_1DOC As String = "ID_MODULO_1DOC"
    Public Const ORGAOPROCESSO_CHAVE_1DOC As String = "CHAVE_1DOC"

    ' Constantes da estrutura de PORTEEMPRESA
    Public Const PORTEEMPRESA_NMPORTEEMPRESA As String = "nmPorteEmpresa"

    ' Constantes da estrutura de PROCESSOLICITATORIO
    Public Const PROCESSOLICITATORIO_DAOBJETO As String = "daObjeto"
    Public Const PROCESSOLICITATORIO_DTANOPROCESSO As String = "dtAnoProcesso"
    ''' <summary>
    ''' The start and end dates of the credentialing period are separate keys. They differ only in
    ''' FINAL versus INICIO inside the text.
    ''' </summary>
    Public Const PROCESSOLICITATORIO_DT_FINALVIGENCIA_CREDENCIAMENTO As String = "DT_FINALVIGENCIA_CREDENCIAMENTO"
    Public Const PROCESSOLICITATORIO_DT_INICIOVIGENCIA_CREDENCIAMENTO As String = "DT_INICIOVIGENCIA_CREDENCIAMENTO"
    Public Const PROCESSOLICITATORIO_NRMODALIDADE As String = "nrModalidade"
    Public Const PROCESSOLICITATORIO_NRPROCESSO As String = "nrProcesso"

    ' Constantes da estrutura de PRODUTO
    Public Const PRODUTO_CDMATERIAL As String = "cdMaterial"
    Public Const PRODUTO_DAMATERIAL As String = "daMaterial"
    Public Const PRODUTO_DSMATERIAL As String = "dsMaterial"
    ''' <summary>
    ''' "FK_TABELA_PRECO" is a prefix of "FK_TABELA_PRECO_ITEM". A StartsWith test on the shorter
    ''' key would also match the longer one.
    ''' </summary>
    Public Const PRODUTO_FK_TABELA_PRECO As String = "FK_TABELA_PRECO"
    Public Const PRODUTO_FK_TABELA_PRECO_ITEM As String = "FK_TABELA_PRECO_ITEM"

    ' Constantes da estrutura de PROPONENTE
    Public Const PROPONENTE_CDTIPOPROCESSO As String = "cdTipoProcesso"
    Public Const PROPONENTE_DTANOPROCESSO As String = "dtAnoProcesso"
    Public Const PROPONENTE_NRPROCESSO As String = "nrProcesso"

    ' Constantes da estrutura de PROPOSTA
    Public Const PROPOSTA_CDFORNECEDOR As String = "cdFornecedor"
    Public Const PROPOSTA_FK_TABELA_PRECO_PROCESSO As String = "FK_TABELA_PRECO_PROCESSO"
    Public Const PROPOSTA_INVENCEDOR As String = "inVencedor"
    Public Const PROPOSTA_LOTE As String = "Lote"
    Public Const PROPOSTA_VL_PERCENTUAL_PROPOSTA As String = "VL_PERCENTUAL_PROPOSTA"
    ''' <summary>
    ''' This is the only numeric member among the structure constants: a Short holding 9999, well
    ''' inside Short's maximum of 32767. MAPACOMPARATIVO_ITEMDESCLASSIFICADO, by contrast, is a key
    ''' string.
    ''' </summary>
    Public Const PROPOSTA_DESCLASSIFICADO_9999 As Short = 9999

    ' Constantes da estrutura de TABELAPRECO
    Public Const TABELA_PRECO_CD_TABELA As String = "CD_TABELA"
    Public Const TABELA_PRECO_DS_TABELA As String = "DS_TABELA"
    Public Const TABELA_PRECO_DT_INICIO_VIGENCIA As String = "DT_INICIO_VIGENCIA"
    Public Const TABELA_PRECO_DT_FINAL_VIGENCIA As String = "DT_FINAL_VIGENCIA"

    ' Constantes da estrutura de TABELA_PRECO_ITEM
    Public Const TABELA_PRECO_ITEM_VL_UNITARIO As String = "VL_UNITARIO"

    ' Constantes da estrutura de Tabela_Preco_Processo
    Public Const TABELA_PRECO_PROCESSO As String = "TABELA_PRECO_PROCESSO"
    ''' <summary>
    ''' TABELA_PRECO_PROCESSO holds the structure's own name, and the constants after it hold field
    ''' keys. PKID here is a different string from CNT_PKID_TABELA_PRECO_PROCESSO, which holds
    ''' "PKID_TABELA_PRECO_PROCESSO".
    ''' </summary>
    Public Const TABELA_PRECO_PROCESSO_CD_TIPO_PROCESSO As String = "CD_TIPO_PROCESSO"
    Public Const TABELA_PRECO_PROCESSO_DT_ANO_PROCESSO As String = "DT_ANO_PROCESSO"
    Public Const TABELA_PRECO_PROCESSO_NM_LOTE As String = "NM_LOTE"
    Public Const TABELA_PRECO_PROCESSO_NR_LOTE As String = "NR_LOTE"
    Public Const TABELA_PRECO_PROCESSO_NR_PROCESSO As String = "NR_PROCESSO"
    Public Const TABELA_PRECO_PROCESSO_NR_SEQUENCIA As String = "NR_SEQUENCIA"
    Public Const TABELA_PRECO_PROCESSO_PKID As String = "PKID"
    Public Const TABELA_PRECO_PROCESSO_VL_ESTIMADO As String = "VL_ESTIMADO"
    Public Const TABELA_PRECO_PROCESSO_VL_PERCENTUAL As String = "VL_PERCENTUAL"

    ' Constantes da estrutura de UNIDADEMEDIDA
    Public Const UNIDADEMEDIDA_SGUNIDADEMEDIDA As String = "sgUnidadeMedida"

    ' Mensagens
    Public Const MSG_CAMPO_OBRIGATORIO As String = "Este campo tem conteúdo obrigatório."
    ''' <summary>
    ''' These are complete user-facing sentences. Editing a text changes what the user reads
    ''' wherever the constant is shown.
    ''' </summary>
    Public Const MSG_NAO_INFORMADO As String = "Não Informado"
    ''' <summary>
    ''' This text and MSG_INFORMACOES_NAO_GRAVADAS_ABANDONAR_FORMULARIO end with a question, so they
    ''' read as yes/no prompts. The shorter MSG_INFORMACOES_NAO_GRAVADAS is a plain statement made
    ''' of the same first sentence.
    ''' </summary>
    Public Const MSG_EDITAL_EXCLUSIVO_ME_EPP As String = "Este edital é exclusivo para empresas cujo porte sejam Micro Empresa ou Empresas de Pequeno Porte. Deseja continuar?"
    Public Const MSG_INFORMACOES_NAO_GRAVADAS As String = "Informações podem não ter sido gravadas."
    Public Const MSG_INFORMACOES_NAO_GRAVADAS_ABANDONAR_FORMULARIO As String = "Informações podem não ter sido gravadas. Deseja realmente abandonar o formulário?"
    Public Const MSG_DIGITACAO_NAO_PERMITIDA As String = "Não é possível informar o número do processo. O parâmetro 'Bloquear digitação de número de processo' da guia 'Número Processo' da função Suporte - Parâmetros Gerais está ativado."
    Public Const MSG_CONTRATO_NAO_PERTENCE_PROCESSO As String = "O contrato informado não pertence ao processo selecionado."
    Public Const MSG_CONTRATO_NAO_EXISTE As String = "O Contrato informado não existe."
    Public Const MSG_FORNECEDOR_NAO_PARTICIPA_PROCESSO As String = "O fornecedor informado não participa no processo selecionado."
    ''' <summary>
    ''' vbNewLine is itself a constant, so it can be concatenated inside a Const. The resulting
    ''' message shows as two lines.
    ''' </summary>
    Public Const MSG_ABERTURA_FUNCIONALIDADES_CONSULTA_CONTRATO As String = "Esta funcionalidade permitirá apenas a consulta e exclusão do histórico de informações do contrato." & vbNewLine & "Para novos registros ou alterações referentes ao contrato utilize as funcionalidades do menu Contrato."

    ''' <summary>
    ''' The trailing space lets a field name be appended directly. For example, this value &amp;
    ''' "Cargo." produces exactly the text of MSG_CARGO_OBRIGATORIO_SP.
    ''' </summary>
    Public Const MSG_CAMPO_OBRIGATORIO_AUDESP As String = "Para prestação de contas da Audesp é obrigatório informar o campo "

    ' Referente a envio Audesp - se o campo ficar em branco o log não é gerado e não é exibido erro. Pode passar o envio mesmo sem o campo.
    Public Const MSG_JUSTIFICATIVA_CONTRATACAO_OBRIGATORIO As String = "Para prestação de contas da Audesp é obrigatório informar o campo Justificativa da Contratação."

    ''' <summary>
    ''' This message and the field messages below it are full sentences of the form
    ''' MSG_CAMPO_OBRIGATORIO_AUDESP &amp; field &amp; ".". They are kept as separate constants, so
    ''' editing the shared prefix does not change them.
    ''' </summary>
    Public Const MSG_LICITACAO_TCE_OBRIGATORIO As String = "Para prestação de contas da Audesp é obrigatório informar o campo Objeto da Licitação."

    Public Const MSG_CARACTERISTICA_OBJETO_OBRIGATORIO_SP As String = "Para prestação de contas da Audesp é obrigatório informar o campo Divisão da Licitação."

    Public Const MSG_EMAIL_PESSOAL_OBRIGATORIO_SP As String = "Para prestação de contas da Audesp é obrigatório informar o campo E-mail Pessoal."

    Public Const MSG_CARGO_OBRIGATORIO_SP As String = "Para prestação de contas da Audesp é obrigatório informar o campo Cargo."

    Public Const MSG_DATA_ASSINATURA_OBRIGATORIO_SP As String = "Para prestação de contas da Audesp é obrigatório informar o campo Data de Assinatura."
    Public Const MSG_TIPO_ADITIVO_OBRIGATORIO_SP As String = "Para prestação de contas da Audesp é obrigatório informar o campo Tipo de Aditivo."

    Public Const MSG_RESPONSAVEL_TERMO_ADITIVO_OBRIGATORIO_SP As String = "Para prestação de contas da Audesp é obrigatório informar o campo Responsável pelo Termo Aditivo."
    Public Const MSG_CPF_REPRESENTANTE_SP As String = "Para prestação de contas da Audesp é obrigatório informar o campo CPF do Representante."

    Public Const MSG_ASSINOU_TERMO_ADITIVO_SP As String = "Para prestação de contas da Audesp é obrigatório informar o campo Assinou o Termo Aditivo."
    ''' <summary>
    ''' The rule in this text accepts lot numbers such as 1, 2, 3. It rejects a list that starts at
    ''' 0, or one with a gap such as 1, 3.
    ''' </summary>
    Public Const MSG_LOTE_ZERO_SP As String = "A prestação de contas AUDESP obriga que a digitação de lote inicie em 1 e seja sequencial."
    ''' <summary>
    ''' The text requires the quantity to be exactly 1 for items executed by value. For example, a
    ''' quantity of 2 or 0.5 breaks the rule.
    ''' </summary>
    Public Const MSG_QT_PROPOSTA_ITEM_VL_FIXO As String = "Para itens com tipo de execução por valor a quantidade não pode ser diferente de um (1)."

    ' Descrição de Fases
    Public Const DS_FASE_PREPARATORIA As String = "Fase Preparatória"
    ''' <summary>
    ''' Several phase captions here have exactly the same text as a DS_FASE_ROTEIRO_ constant
    ''' further down; for example, "Fase Preparatória" appears twice. A text comparison therefore
    ''' cannot tell which of the two constants produced a caption.
    ''' </summary>
    Public Const DS_FASE_DIVULGACAO_EDITAL_LICITACAO As String = "Divulgação Edital de Licitação"
    Public Const DS_FASE_APRESENTACAO_PROPOSTA As String = "Apresentação de Propostas"
    Public Const DS_FASE_JULGAMENTO As String = "Julgamento"
    ''' <summary>
    ''' "Habilitacao" has no cedilla or tilde, whereas DS_FASE_ROTEIRO_FASE_HABILITACAO holds
    ''' "Habilitação". The two strings are not equal.
    ''' </summary>
    Public Const DS_FASE_HABILITACAO As String = "Habilitacao"
    Public Const DS_FASE_RECURSAL As String = "Recursal"
    Public Const DS_FASE_ENCERRAMENTO As String = "Encerramento"
    Public Const DS_FASE_MENU_AUXILIAR As String = "Menu Auxiliar"
    Public Const DS_FASE_IMPRESSAO As String = "Impressão"
    Public Const DS_FASE_ATA_REGISTRO_PRECOS As String = "Ata de Registro de Preços"

    Public Const DS_FASE_ADJUDICACAO As String = "Adjudicação"
    Public Const DS_FASE_CLASSIFICACAO_PROPOSTAS As String = "Classificação de Propostas"
    Public Const DS_FASE_EMPATE_FICTO As String = "Empate Ficto"
    Public Const DS_FASE_LANCES_PREGAO As String = "Lances do Pregão"


    Public Const DS_FASE_DESCLASSIFICACAO_REGISTRO_PRECOS = "Desclassificação de Registro de Preços"
    Public Const DS_FASE_DISPENSA_RESERVA As String = "Dispensa de Reserva"
    Public Const DS_FASE_HABILITACAO_FORNECEDOR As String = "Habilitação de Fornecedor"
    Public Const DS_FASE_HOMOLOGACAO As String = "Homologação"
    Public Const DS_FASE_MANUTENCAO_REGISTRO_PRECOS As String = "Manutenção de Registro de Preços"
    Public Const DS_FASE_SESSAO_PUBLICA As String = "Sessão Pública"
    ''' <summary>
    ''' "Reserva de Recurso" is also the text of DS_FASE_RESERVA_RECURSO_INSTRUMENTO_CONTRATUAL and
    ''' DS_FASE_ROTEIRO_RESERVA_RECURSO. All three are equal strings.
    ''' </summary>
    Public Const DS_FASE_RESERVA_RECURSO = "Reserva de Recurso"
    Public Const DS_FASE_RATEIO_ITEM_ORGAO = "Rateio de Itens entre Órgãos"
    Public Const DS_FASE_SUSPENSAO_PROCESSO = "Suspensão do Processo"

    ''' <summary>
    ''' These DS_ constants without the FASE_ infix name outcomes of a process.
    ''' DS_SUSPENSAO_PROCESSO holds the same text as DS_FASE_SUSPENSAO_PROCESSO.
    ''' </summary>
    Public Const DS_LICITACAO_FRUSTRADA = "Licitação Frustrada"
    Public Const DS_LICITACAO_DESERTA = "Licitação Deserta"
    Public Const DS_ANULACAO_PROCESSO = "Anulação de Processo"
    Public Const DS_REVOGACAO_PROCESSO = "Revogação de Processo"
    Public Const DS_SUSPENSAO_PROCESSO = "Suspensão do Processo"

    Public Const DS_FASE_CANCELAMENTO_ITEM_ATA As String = "Cancelamento dos Itens da Ata de Registro de Preço"
    Public Const DS_FASE_AJUDA_TORRAVO_LC As String = "Ajuda do GARMETIX LC"
    Public Const DS_FASE_ALTERACAO_DESPESA As String = "Alteração de Despesa"
    Public Const DS_FASE_ANULACAO As String = "Anulação"
    Public Const DS_FASE_ANULACAO_EMPENHO As String = "Anulação de Pedido de Empenho"
    Public Const DS_FASE_APOSTILA As String = "Apostila"
    Public Const DS_FASE_ASSOCIACAO_TERMO_ADITIVO_PEDIDO_EMPENHO_COMPLEMENTAR As String = "Associação de Termo Aditivo com Pedido de Empenho Complementar"
    Public Const DS_FASE_DETALHAMENTO_CONTRATO_OBRA_TCEMG As String = "Detalhamento do Contrato de Obra - TCE/MG"
    Public Const DS_FASE_AUTORIZACAO_COMPRAS As String = "Autorização de Compras"
    Public Const DS_FASE_AUTORIZACAO_COMPRAS_GLOBAL As String = "Autorização de Compras - Global"
    Public Const DS_FASE_CANCELAMENTO_CONTRATOS As String = "Cancelamento de Contratos"
    Public Const DS_FASE_CARTA_CONTRATO As String = "Carta Contrato"
    Public Const DS_FASE_CERTIDAO_FORNECEDOR As String = "Certidão de Fornecedor"
    Public Const DS_FASE_CERTIDAO_VENCIDA As String = "Certidão Vencida"
    Public Const DS_FASE_COMPLEMENTAR As String = "Complementar"
    Public Const DS_FASE_CONSULTA_LEI_8666 As String = "Consulta a Lei 8.666"
    Public Const DS_FASE_CONTRATO_CESSAO_USO As String = "Contrato de Cessão de Uso"
    ''' <summary>
    ''' "Contrato" is also the value of DS_FASE_ROTEIRO_CONTRATO. DS_FASE_MANUTENCAO_CONTRATO and
    ''' DS_FASE_DETALHAMENTO_CONTRATO are longer texts that contain the word but are not equal to
    ''' it.
    ''' </summary>
    Public Const DS_FASE_CONTRATO As String = "Contrato"
    Public Const DS_FASE_MANUTENCAO_CONTRATO As String = "Manutenção de Contrato"
    Public Const DS_FASE_DEFINICAO_RELATORIOS As String = "Definição de Relatórios"
    Public Const DS_FASE_DETALHAMENTO_CONTRATO As String = "Detalhamento do Contrato"
    Public Const DS_FASE_EVENTO As String = "Evento"
    Public Const DS_FASE_EXECUCAO_AJUSTE As String = "Execução do Ajuste"
    Public Const DS_FASE_IMPRESSAO_PEDIDO_EMPENHO As String = "Impressão de Pedido de Empenho"
    Public Const DS_FASE_MANUTENCAO_DESPESA As String = "Manutenção de Despesas"
    Public Const DS_FASE_ADICAO_ITENS As String = "Adição de Itens"
    Public Const DS_FASE_RESERVA_RECURSO_INSTRUMENTO_CONTRATUAL As String = "Reserva de Recurso"
    ''' <summary>
    ''' "Dispensa da Reserva" differs from DS_FASE_DISPENSA_RESERVA ("Dispensa de Reserva") by one
    ''' letter, so the two are distinct strings.
    ''' </summary>
    Public Const DS_FASE_DISPENSA_RESERVA_RECURSO_INSTRUMENTO_CONTRATUAL As String = "Dispensa da Reserva"
    Public Const DS_FASE_LINHA_TEMPO As String = "Linha do Tempo"
    Public Const DS_FASE_VALIDA_PROCESSO As String = "Validações do processo"
    Public Const DS_FASE_AGENDA_PROCESSO_CONTRATO As String = "Agenda de Processos e Contratos"
    Public Const DS_FASE_MANUTENCAO_AUDESP As String = "Manutenção Audesp"
    Public Const DS_FASE_ORDEM_EXECUCAO_SERVICOS As String = "Ordem de Execução de Serviços"
    Public Const DS_FASE_PAINEL_PEDIDO_EMPENHO As String = "Painel de Pedido de Empenho"
    Public Const DS_FASE_PAINEL_INSTRUMENTO_CONTRATUAL As String = "Painel de Instrumento Contratual"
    Public Const DS_FASE_PEDIDO_EMPENHO As String = "Pedido de Empenho"
    Public Const DS_FASE_PUBLICACAO As String = "Publicação"
    Public Const DS_FASE_PUBLICACAO_HOMOLOGACAO As String = "Publicação da Homologação"
    Public Const DS_FASE_PUBLICACAO_DELIBERACAO As String = "Publicação da Deliberação Superior"
    Public Const DS_FASE_REAJUSTE As String = "Reajuste"
    Public Const DS_FASE_REAJUSTE_CONTRATO As String = "Reajuste de Contrato"
    Public Const DS_FASE_REQUISICAO As String = "Requisição"
    Public Const DS_FASE_TRANSFERENCIA_ITENS_ORGAOS As String = "Transferência de Itens entre Órgãos"
    Public Const DS_FASE_DESPESA_EXTRA As String = "Dotação Orçamentária/Conta Extraorçamentária"
    Public Const DS_FASE_RATEIO_ITEM_DESPESA_EXTRA As String = "Item x Despesa/Conta Extraorçamentária"

    ''' <summary>
    ''' "Rescisão" is a prefix of DS_FASE_RESCISAO_CONTRATO. Likewise, "Reajuste" and "Termo
    ''' Aditivo" are prefixes of their longer neighbours.
    ''' </summary>
    Public Const DS_FASE_RESCISAO As String = "Rescisão"
    Public Const DS_FASE_RESCISAO_CONTRATO As String = "Rescisão de Contrato"
    Public Const DS_FASE_SOBRE As String = "Sobre"
    Public Const DS_FASE_SUSPENSAO_CONTRATOS As String = "Suspensão de Contratos"
    Public Const DS_FASE_SUSPENSAO_CANCELAMENTO_CONTRATOS As String = "Suspensão/Cancelamento de Contratos"
    Public Const DS_FASE_TERMO_ADITIVO As String = "Termo Aditivo"
    Public Const DS_FASE_TERMO_ADITIVO_ATA As String = "Termo Aditivo da Ata"
    Public Const DS_FASE_TERMO_ADITIVO_CONTRATO As String = "Termo Aditivo do Contrato"
    Public Const DS_FASE_VISUALIZACAO_RELATORIO As String = "Visualização de Relatório"
    Public Const DS_FASE_PARALIZACAO_CONTRATO As String = "Paralização de Contratos"
    Public Const DS_FASE_PENALIDADE_CONTRATO As String = "Penalidades de Contratos"
    Public Const DS_FASE_VIRADA_ANUAL As String = "Virada Anual"
    ''' <summary>
    ''' The texts from here to DS_FASE_SITUACAO_OBRA caption the works menu ("Obras") and its
    ''' entries.
    ''' </summary>
    Public Const DS_FASE_MENU_OBRAS As String = "Obras"
    Public Const DS_FASE_CADASTRO_OBRAS As String = "Cadastro de Obras"
    Public Const DS_FASE_ANEXOS_OBRA As String = "Anexos da Obra"
    Public Const DS_FASE_LOCALIZACAO_OBRA As String = "Localizações da Obra"
    Public Const DS_FASE_MEDICAO_OBRA As String = "Medição da Obra"
    Public Const DS_FASE_RESPONSAVEL_OBRA As String = "Responsável pela Obra"
    Public Const DS_FASE_SITUACAO_OBRA As String = "Situação da Obra"

    Public Const DS_FASE_ROTEIRO_OBRAS_RELATORIOS As String = "Consultas e Relatórios"
    ''' <summary>
    ''' Each ID_ constant sits next to the DS_ constant that captions the same entry. The DS_ value
    ''' is display text with spaces and accents, while the ID_ value is an identifier-style string
    ''' without spaces.
    ''' </summary>
    Public Const ID_FASE_ROTEIRO_OBRAS_RELATORIOS As String = "barObraRelatorios"
    Public Const DS_FASE_RELATORIO_FICHA_OBRAS As String = "Relatório de Ficha da Obra"
    Public Const DS_FASE_LINHATEMPO_OBRA As String = "Linha do Tempo da Obra"
    Public Const DS_FASE_OBRA_RELATORIO_GERENCIAL As String = "Relatório Gerencial de Obras"
    Public Const ID_FASE_OBRA_RELATORIO_GERENCIAL As String = "mnuObraGer_Item1"


    ''' <summary>
    ''' These captions belong to credentialing. Two of them use " / " inside the text to join the
    ''' paired actions.
    ''' </summary>
    Public Const DS_FASE_CREDENCIAMENTO_HAB_PERIODICA As String = "Habilitação Periódica"
    Public Const DS_FASE_CREDENCIAMENTO_FORNECEDOR As String = "Credenciamento / Descredenciamento de Fornecedor"
    Public Const DS_FASE_CREDENCIAMENTO_ITENS As String = "Credenciamento / Descredenciamento de Itens"
    Public Const DS_FASE_CREDENCIAMENTO_COTAS As String = "Cotas do Credenciamento"
    Public Const DS_FASE_CREDENCIAMENTO_MANUT_VALOR As String = "Manutenção do Valor de Referência"

    ''' <summary>
    ''' Each caption ends in " - " so a name can follow. For example, CAPTION_LCPROCES &amp;
    ''' "Contrato" reads "LC - Processos - Contrato". CAPTION_MELVIREN below has no separator and is a
    ''' complete title.
    ''' </summary>
    Public Const CAPTION_LCABEJUL As String = "LC - Abertura e Julgamento - "
    Public Const CAPTION_LCCETIL As String = "LC - Principal - "
    Public Const CAPTION_LCINFORM As String = "LC - Informações - "
    Public Const CAPTION_LCINSTRU As String = "LC - Instrumento Contratual - "
    Public Const CAPTION_LCPROCES As String = "LC - Processos - "
    Public Const CAPTION_LCVIRADA As String = "LC - Virada Anual - "
    Public Const CAPTION_SGERAIS As String = "LC - Cadastros - "
    Public Const CAPTION_MELVIREN As String = "TORRAVO IA - Informações Automatizadas TCE/PR - LC"
    ''' <summary>
    ''' Like the captions at the top of this group, this one ends in " - ". It is listed after the
    ''' complete title CAPTION_MELVIREN but follows the same joining pattern as the others.
    ''' </summary>
    Public Const CAPTION_LCADM As String = "LC - Admin - "

    ''' <summary>
    ''' The DS_FASE_ROTEIRO_ texts form a parallel set of captions. Many of them equal a DS_FASE_
    ''' text above, letter for letter.
    ''' </summary>
    Public Const DS_FASE_ROTEIRO_AUTORIZACOES As String = "Autorizações"
    Public Const DS_FASE_ROTEIRO_CERTIDAO As String = "Certidão"
    Public Const DS_FASE_ROTEIRO_COMISSAO_LICITACAO As String = "Comissão de Licitação"
    Public Const DS_FASE_ROTEIRO_CONTRATO As String = "Contrato"
    Public Const DS_FASE_ROTEIRO_CREDENCIAMENTO As String = "Credenciamento"
    Public Const DS_FASE_MANUTENCAO_PROPONENTES As String = "Manutenção de Proponentes"

    Public Const DS_FASE_ROTEIRO_FASES As String = "Fases"
    Public Const DS_FASE_ROTEIRO_FASE_INTERNA As String = "Fase Interna"
    Public Const DS_FASE_ROTEIRO_FASE_EXTERNA As String = "Fase Externa"
    Public Const DS_FASE_ROTEIRO_FASE_PREPARATORIA As String = "Fase Preparatória"
    Public Const DS_FASE_ROTEIRO_FASE_DIVULGACAO_EDITAL_LICITACAO As String = "Divulgação Edital de Licitação"
    Public Const DS_FASE_ROTEIRO_FASE_APRESENTACAO_PROPOSTA As String = "Apresentação de Propostas"
    Public Const DS_FASE_ROTEIRO_FASE_JULGAMENTO As String = "Julgamento"
    Public Const DS_FASE_ROTEIRO_FASE_HABILITACAO As String = "Habilitação"
    Public Const DS_FASE_ROTEIRO_FASE_RECURSAL As String = "Recursal"
    Public Const DS_FASE_ROTEIRO_FASE_ENCERRAMENTO As String = "Encerramento"
    Public Const DS_FASE_ROTEIRO_HABILITACAO_FORNECEDOR As String = "Habilitação de Fornecedor"
    Public Const DS_FASE_ROTEIRO_MENU_AUXILIAR As String = "Menu Auxiliar"
    Public Const DS_FASE_ROTEIRO_IMPRESSAO As String = "Impressão"
    Public Const DS_FASE_ROTEIRO_PAINEL As String = "Painel"
    Public Const DS_FASE_ROTEIRO_PEDIDO_EMPENHO As String = "Pedido de Empenho"
    Public Const DS_FASE_ROTEIRO_RESERVA_RECURSO As String = "Reserva de Recurso"
    Public Const DS_FASE_ROTEIRO_SUSPENSAO_CANCELAMENTO As String = "Suspensão e Cancelamento"

    ''' <summary>
    ''' Short imperative words used as button texts, "Exclui" and "Grava".
    ''' </summary>
    Public Const BTN_EXCLUI As String = "Exclui"
    Public Const BTN_GRAVA As String = "Grava"

    ''' <summary>
    ''' CNT_ constants mix upper-case keys, camel-case keys, display words and numbers. Each value
    ''' is kept exactly as written, including its case.
    ''' </summary>
    Public Const CNT_CLASSIFICACAO_PROPOSTAS As String = "CLASSIFICACAO_PROPOSTAS"
    Public Const CNT_CNPJ As String = "CNPJ"
    Public Const CNT_DESCRICAO As String = "DESCRICAO"
    Public Const CNT_DESEMPATES As String = "DESEMPATES"

    Public Const CNT_DETALHAMENTO_PESSOA As Integer = 90 ' Tamanho da coluna da Grid para exibição do NOME DA PESSOA.
    Public Const CNT_DIVULGACAO As String = "DIVULGACAO"
    Public Const CNT_DOCUMENTOS_EXIGIDOS As String = "DOCUMENTOS_EXIGIDOS"
    Public Const CNT_DSTIPOPROCESSO As String = "dsTipoProcesso"
    Public Const CNT_EMPATADO As String = "EMPATADO"

    Public Const CNT_ESPACAMENTO_MENU As Short = 30
    Public Const CNT_ESPACAMENTO_FRAME As Short = 8

    Public Const CNT_ESPACO As String = " "
    Public Const CNT_FORNECEDOR As String = "Fornecedor"
    Public Const CNT_GRAVADOEMBANCO As String = "GravadoEmBanco"
    Public Const CNT_HABILITACAO_PENDENTE As String = "HABILITACAO_PENDENTE"
    Public Const CNT_IDSITUACAO As String = "idSituacao"
    ''' <summary>
    ''' The indexes 0, 1 and 2 are consecutive and zero-based, matching positions in a list filled
    ''' in the order Sim, Não, Não se aplica. If the items are reordered, these values must change
    ''' to match.
    ''' </summary>
    Public Const CNT_INDEX_CBO_SIM As Short = 0
    Public Const CNT_INDEX_CBO_NAO As Short = 1
    Public Const CNT_INDEX_CBO_NAOAPLICA As Short = 2
    Public Const CNT_INDICE_CONTAINER_ORIGEM As String = "INDICE_CONTAINER_ORIGEM"
    ''' <summary>
    ''' Because -99 is negative, it falls outside any range that starts at zero, and as a Short it
    ''' fits easily above Short's minimum of -32768.
    ''' </summary>
    Public Const CNT_INTEIRO_NULO As Short = -99
    Public Const CNT_ITENS As String = "ITENS"
    Public Const CNT_LOTE As String = "Lote"
    Public Const CNT_MOVIMENTOINTEGRACAOLCCP As String = "MOVIMENTOINTEGRACAOLCCP"
    ''' <summary>
    ''' CNT_S, CNT_N and CNT_NA are one- and two-letter codes, whereas CNT_SIM and CNT_NAO hold full
    ''' words. "S" and "Sim" are therefore different values.
    ''' </summary>
    Public Const CNT_N As String = "N"
    Public Const CNT_NA As String = "NA"
    Public Const CNT_NOME As String = "NOME"
    Public Const CNT_ORDEM As String = "ORDEM"
    ''' <summary>
    ''' "ORDEM" is a prefix of "ORDEMORIGINAL", so only a full-string comparison separates the two
    ''' keys.
    ''' </summary>
    Public Const CNT_ORDEM_ORIGINAL As String = "ORDEMORIGINAL"
    Public Const CNT_PKID_TABELA_PRECO_PROCESSO As String = "PKID_TABELA_PRECO_PROCESSO"
    Public Const CNT_PROCESSO_DESPESAS As String = "PROCESSO_DESPESAS"
    Public Const CNT_PROCESSO_ITENS As String = "PROCESSO_ITENS"
    Public Const CNT_PROCESSO_ORGAO As String = "PROCESSO_ORGAO"
    Public Const CNT_PROCESSO_COMPLEMENTO As String = "PROCESSO_COMPLEMENTO"
    Public Const CNT_PROCESSOLICITATORIO_SICOM As String = "PROCESSOLICITATORIO_SICOM"
    Public Const CNT_PROPONENTES As String = "PROPONENTES"
    Public Const CNT_PROPOSTAS As String = "PROPOSTAS"
    Public Const CNT_QUANTIDADE As String = "QUANTIDADE"
    Public Const CNT_QTADJUDICADA As String = "qtAdjudicada"
    ''' <summary>
    ''' This value is display text with an accent ("Requisição"), unlike the upper-case keys around
    ''' it.
    ''' </summary>
    Public Const CNT_REQUISICAO As String = "Requisição"
    Public Const CNT_S As String = "S"
    Public Const CNT_STDESEMPATE As String = "stDesempate"
    Public Const CNT_STFORNECEDOR As String = "stFornecedor"
    Public Const CNT_STPROPONENTE As String = "stProponente"
    Public Const CNT_STPROPOSTA As String = "stProposta"

    Public Const CNT_TABELAS_PRECO As String = "TABELAS_PRECO"
    Public Const CNT_VLTOTALITEM As String = "vlTotalItem"
    Public Const CNT_VL_TOTAL_ITEM_CONTRATO As String = "VL_TOTAL_ITEM_CONTRATO"

    ''' <summary>
    ''' Display texts for the three price-criterion options, global, per lot and per item. They are
    ''' not keys.
    ''' </summary>
    Public Const CNT_MENOR_PRECO_GLOBAL As String = "Global"
    Public Const CNT_MENOR_PRECO_LOTE As String = "Por Lote"
    Public Const CNT_MENOR_PRECO_UNITARIO As String = "Por Item"

    ''' <summary>
    ''' The Const_ values with spaces and periods are column labels. Const_InPossuiContrato and
    ''' Const_InPossuiTermoAditivo hold identifier-style text without spaces.
    ''' </summary>
    Public Const Const_NrLote As String = "Nr. Lote"
    Public Const Const_Nritem As String = "Nr. Item"
    Public Const Const_CdDespesa As String = "Cód. Despesa"
    Public Const Const_InPossuiContrato As String = "InPossuiContrato"
    Public Const Const_NrContrato As String = "Nr. Contrato"
    Public Const Const_DtExpiracaoContrato As String = "Data de Expiração do Contrato"
    Public Const Const_InPossuiTermoAditivo As String = "InPossuiTermoAditivo"
    Public Const Const_NrTermoAditivo As String = "Nr. Termo Aditivo"
    Public Const Const_DtExpiracaoTermoAditivo As String = "Data de Expiração do Termo Aditivo"

    ' Ignorar na consulta de BDH
    Public Const IGNORAR_FETCH As String = "#IGNORAR_FETCH#"
    ''' <summary>
    ''' The IGNORAR_ markers, and CNT_CANCELAR_TAB_CHANGING and CNT_LIMPA_FORM below, are wrapped in
    ''' '#' characters. Ordinary field text is unlikely to contain that exact sequence by chance.
    ''' </summary>
    Public Const IGNORAR_TOOLTIP As String = "#IGNORAR_TOOLTIP#"
    Public Const IGNORAR_VALIDATECELL As String = "#IGNORAR_VALIDATECELL#"
    Public Const IGNORAR_WILLCELLCHANGE As String = "#IGNORAR_WILLCELLCHANGE#"

    ' Cancelar
    Public Const CNT_CANCELAR_TAB_CHANGING As String = "#CANCELAR_TAB_CHANGING#"

    ' Limpa formulário
    Public Const CNT_LIMPA_FORM As String = "#LIMPA_FORM#"

    ' Constantes de geração de arquivo Audesp WSESFINGE
    Public Const CNT_GeraArquivo As String = "GeraArquivo"
    ''' <summary>
    ''' These strings are identifier-style words with no spaces, written in PascalCase.
    ''' </summary>
    Public Const CNT_InicializaEstrutura As String = "InicializaEstrutura"
    Public Const CNT_NomeArquivo As String = "NomeArquivo"
    Public Const CNT_NomeClasse As String = "NomeClasse"
    Public Const CNT_ValidaRegistro As String = "ValidaRegistro"
    Public Const CNT_VersaoLayout As String = "VersaoLayout"
    Public Const CNT_TemClasseFiltro As String = "TemClasseFiltro"

    ' Constantes para Audesp RS
    ' Início das Licitações
    Public Const CNT_ARQUIVO_RS_PESSOAS As String = "PESSOAS"
    ''' <summary>
    ''' Names of the RS accountability export files for the tender set, in upper case. LOTE_PROP and
    ''' ITEM_PROP carry a _PROP suffix alongside LOTE, ITEM and PROPOSTA.
    ''' </summary>
    Public Const CNT_ARQUIVO_RS_MEMBROCONS As String = "MEMBROCONS"
    Public Const CNT_ARQUIVO_RS_COMISSAO As String = "COMISSAO"
    Public Const CNT_ARQUIVO_RS_MEMCOMISSAO As String = "MEMCOMISSAO"
    Public Const CNT_ARQUIVO_RS_LICITACAO As String = "LICITACAO"
    Public Const CNT_ARQUIVO_RS_LICITANTE As String = "LICITANTE"
    Public Const CNT_ARQUIVO_RS_DOTACAO_LIC As String = "DOTACAO_LIC"
    Public Const CNT_ARQUIVO_RS_EVENTO_LIC As String = "EVENTO_LIC"
    Public Const CNT_ARQUIVO_RS_LOTE As String = "LOTE"
    Public Const CNT_ARQUIVO_RS_ITEM As String = "ITEM"
    Public Const CNT_ARQUIVO_RS_PROPOSTA As String = "PROPOSTA"
    Public Const CNT_ARQUIVO_RS_LOTE_PROP As String = "LOTE_PROP"
    Public Const CNT_ARQUIVO_RS_ITEM_PROP As String = "ITEM_PROP"
    Public Const CNT_ARQUIVO_RS_DOCUMENTO_LIC As String = "DOCUMENTO_LIC"

    ' Fim das Licitações
    ' Início Contratos
    Public Const CNT_ARQUIVO_RS_CONTRATO As String = "CONTRATO"
    ''' <summary>
    ''' Names of the contract file set. Several of them mirror the tender set with a _CON suffix in
    ''' place of _LIC, for example DOTACAO_LIC and DOTACAO_CON, EVENTO_LIC and EVENTO_CON, and
    ''' DOCUMENTO_LIC and DOCUMENTO_CON.
    ''' </summary>
    Public Const CNT_ARQUIVO_RS_DOTACAO_CON As String = "DOTACAO_CON"
    Public Const CNT_ARQUIVO_RS_EVENTO_CON As String = "EVENTO_CON"
    Public Const CNT_ARQUIVO_RS_RESPONSAVEL_CON As String = "RESPONSAVEL_CON"
    Public Const CNT_ARQUIVO_RS_LOTE_CON As String = "LOTE_CON"
    Public Const CNT_ARQUIVO_RS_ITEM_CON As String = "ITEM_CON"
    Public Const CNT_ARQUIVO_RS_ALTERACAO As String = "ALTERACAO"
    Public Const CNT_ARQUIVO_RS_DOCUMENTO_CON As String = "DOCUMENTO_CON"

    ' Fim Contratos

    ' Constantes para SP
    Public Const CNT_ARQUIVO_SP_LIC_REG_NAO1 As String = "LICITACAO-REGISTRO-PRECOS-NAO-TODAS-MODALIDADES-MENOS-INTERNACIONAL"
    ''' <summary>
    ''' The SP names use hyphens rather than underscores. The three tender names differ only in the
    ''' part after "REGISTRO-PRECOS-".
    ''' </summary>
    Public Const CNT_ARQUIVO_SP_LIC_REG_SIM As String = "LICITACAO-REGISTRO-PRECOS-SIM-TODAS-MODALIDADES"
    Public Const CNT_ARQUIVO_SP_LIC_REG_NAO3 As String = "LICITACAO-REGISTRO-PRECOS-NAO-CONTRATACAO-DIRETA"

    ' Constantes para SP
    Public Const CNT_ARQUIVO_SP_EXECUCAO As String = "EXECUCAO"

    ' Constantes para SP
    Public Const CNT_ARQUIVO_SP_DOCUMENTOFISCAL As String = "DOCUMENTO-FISCAL"
    Public Const CNT_ARQUIVO_SP_PAGAMENTO As String = "PAGAMENTO"

    ' Constantes para SP
    Public Const CNT_ARQUIVO_SP_TERMOADITIVO As String = "TERMOADITIVO"
    ''' <summary>
    ''' "EXIGENCIAS-OBRAS" is hyphenated and uses the plural, unlike the name of its constant.
    ''' </summary>
    Public Const CNT_ARQUIVO_SP_AJUSTE As String = "AJUSTE"
    Public Const CNT_ARQUIVO_SP_EXIGENCIAOBRAS As String = "EXIGENCIAS-OBRAS"

    'Constantes SP
    Public Const CNT_ARQUIVO_SP_EMPENHO As String = "EMPENHO"

    ' Constantes menor / maior das tags validar no Manager SP
    ' Termo Aditivo é possível anexar mais de um termo aditvo, quando há o campo 'publica=sim'.
    Public Const CNT_TAG_ITEM_SP_TERMOADITIVOPUBLICACAOSIM As String = "TermoAditivoPublicacaoSim"

    'Tag no LOG
    Public Const CNT_TAG_LOG_LIMITE_VALOR_TCE As String = "LIMITE_VALOR_TCE"


    ' Formulários do Módulo LC - Processo
    Public Const CNT_ALTURA_MAXIMA As Integer = 9300
    ''' <summary>
    ''' These sizes are plain integers with no unit in the code. The processes module gets a smaller
    ''' frame: 7565 by 10700 against 9300 by 12500, that is, 1735 less height and 1800 less width.
    ''' </summary>
    Public Const CNT_LARGURA_MAXIMA As Integer = 12500
    Public Const CNT_ALTURA_MAXIMA_MODULO_PROCESSOS As Integer = 7565
    Public Const CNT_LARGURA_MAXIMA_MODULO_PROCESSOS As Integer = 10700
    ''' <summary>
    ''' Without the side menu, the processes-module width goes from 10700 to 14895, a gain of 4195.
    ''' This is 2395 more than CNT_LARGURA_MAXIMA, so the general maximum does not cap this case.
    ''' </summary>
    Public Const CNT_LARGURA_MAXIMA_MODULO_PROCESSOS_SEM_MENU_LATERAL As Integer = 14895

    ''' <summary>
    ''' 5000 is a Short, within its maximum of 32767. Raising the value past 32767 would require a
    ''' wider type.
    ''' </summary>
    Public Const CNT_LINHAS_BLOCO_WSESFINGE_MAX As Short = 5000

    Public Const CNT_SIM As String = "Sim"
    Public Const CNT_NAO As String = "Não"
    ''' <summary>
    ''' The country name is stored in upper case ("BRASIL"). A comparison that respects case will
    ''' not match "Brasil".
    ''' </summary>
    Public Const CNT_NOME_PAIS_BRASIL As String = "BRASIL"

    Public Const CNT_PG_DTANO As String = "dtano"
    ''' <summary>
    ''' The CNT_PG_ names abbreviate their parameter keys, and the string value is the key that
    ''' counts. For example, CNT_PG_IN_BLOG_DIG_PROCESSO holds "inBloqDigProcesso".
    ''' </summary>
    Public Const CNT_PG_IN_OBRIGA_DIG_PROC As String = "inObrigaDigProcesso"
    Public Const CNT_PG_IN_BLOG_DIG_PROCESSO As String = "inBloqDigProcesso"
    Public Const CNT_PG_DS_MASC_LOCAL As String = "dsMascaraLocalizacao"
    Public Const CNT_PG_DS_MASC_CLASS As String = "dsMascaraClassificacao"
    Public Const CNT_PG_DS_MASC_CLASS_BENS As String = "dsMascaraClassificacaoBens"
    Public Const CNT_PG_DS_MASC_CLASS_OBRAS As String = "dsMascaraClassificacaoObras"
    ''' <summary>
    ''' This key and CNT_PG_REQUISICA_IN_VAL_MAX differ only in their last word, "Processo" versus
    ''' "Requisicao".
    ''' </summary>
    Public Const CNT_PG_PROCESSO_IN_VAL_MAX As String = "inUsaCotacaoMaximaItensProcesso"
    Public Const CNT_PG_REQUISICA_IN_VAL_MAX As String = "inUsaCotacaoMaximaItensRequisicao"
    Public Const CNT_PG_IN_FECHAR_AO_GRAVAR As String = "inFecharaoGravar"
    Public Const CNT_PG_IN_IMPRIME_AO_GRAVAR As String = "inImprimeaoGravar"
    Public Const CNT_PG_IN_EXIGE_CRC As String = "inExigeCRC"
    Public Const CNT_PG_IN_OUTROS_CLASSIFICADOS As String = "inOutrosClassificados"
    ''' <summary>
    ''' The value is "inNivelClassificacao", which differs from the constant's name. Searches for
    ''' the key should use the value.
    ''' </summary>
    Public Const CNT_PG_IN_NOVEL_CLASSIFICACAO As String = "inNivelClassificacao"
    Public Const CNT_PG_ID_PORTARIA_35 As String = "idPortaria35"
    Public Const CNT_PG_ID_PORTARIA_42 As String = "idPortaria42"
    Public Const CNT_PG_EXERCICIO As String = "Exercicio"
    Public Const CNT_PG_IN_UTILIZA_PROD_FINALIDADE As String = "inUtilizaProdutoFinalidade"
    Public Const CNT_PG_IN_PERMITE_CLASS_DIF As String = "inPermiteClassificacaoDiferente"
    Public Const CNT_PG_IN_PERMITE_CONTROLAR_VL_REQ As String = "inPermiteControlarValorRequisicao"
    Public Const CNT_PG_IN_GRAVA_IC_SEM_PUB As String = "inGravaInstContratualSemPublicacao"
    Public Const CNT_PG_IN_GRAVA_IC_FORA_VIGENCIA As String = "inGravaInstContratualForaVigencia"
    Public Const CNT_PG_IN_UTILIZA_CD_OP_TL As String = "inUtilizacdOperacaoTL"
    Public Const CNT_PG_IN_ORDEM_SISTEMA As String = "inOrdemSistema"
    ''' <summary>
    ''' The value reads "inBloqueiaACOS_SemEmpenhoCP", which uses different wording from the
    ''' constant's name.
    ''' </summary>
    Public Const CNT_PG_IN_BLOQUEIA_IC_SEM_EMP_CP As String = "inBloqueiaACOS_SemEmpenhoCP"
    Public Const CNT_PG_ID_UTILIZA_DET_FONTE_REC As String = "idUtilizaDetalhamentoFonteRecurso"
    Public Const CNT_PG_ID_UTILIZA_AUDESP As String = "idUtilizaAudesp"
    Public Const CNT_PG_IN_MASCARA_APLICACAO As String = "inMascaraAplicacao"
    Public Const CNT_PG_IN_MASCARA_FONTE As String = "inMascaraFonte"
    ''' <summary>
    ''' "InControlaUsuarioOrgao" starts with a capital I, while most keys in this group start with
    ''' "in".
    ''' </summary>
    Public Const CNT_PG_IN_CONTROLA_USUARIO_ORGAO As String = "InControlaUsuarioOrgao"
    Public Const CNT_PG_REGRA_VALIDA_QTD_REQ_RP As String = "inRegraValidacaoQtdReqRP"
    Public Const CNT_PG_CD_REGRA_VALOR_ACOS_NORMAL As String = "cdRegraValorACOSNormal"
    Public Const CNT_PG_CD_REGRA_VALOR_ACOS_RP As String = "cdRegraValorACOSRP"
    Public Const CNT_PG_IN_PERMITE_ALTERAR_REGRA_VALOR_ACOS As String = "inPermiteAlterarRegraValorACOS"
    Public Const CNT_PG_IN_OMITE_VL_REF_KIT_PROPOSTA_PREGAO As String = "inOmiteVlRefKitPropostaPregao"
    ''' <summary>
    ''' These two keys are spelled in full in PascalCase with no "in" prefix. The second one
    ''' shortens its name's REQUISICAO_CONTRATACAO to "ReqCon".
    ''' </summary>
    Public Const CNT_PG_MARCA_ITEM_OBRIGATORIO_KIT_PROPOSTA_PROCESSO As String = "MarcaItemObrigatorioKitPropostaProcesso"
    Public Const CNT_PG_MARCA_ITEM_OBRIGATORIO_KIT_PROPOSTA_REQUISICAO_CONTRATACAO As String = "MarcaItemObrigatorioKitPropostaReqCon"
    ''' <summary>
    ''' These two keys differ only in their final word, "Afastamento" versus "Licitatorio".
    ''' </summary>
    Public Const CNT_PG_BLOQUEIA_SALDO_NEGATIVO_AFASTAMENTO As String = "BloqueiaSaldoNegativoAfastamento"
    Public Const CNT_PG_BLOQUEIA_SALDO_NEGATIVO_LICITATORIO As String = "BloqueiaSaldoNegativoLicitatorio"
    Public Const CNT_PG_EXIBE_PRIORIDADE_LANCES As String = "inExibirPrioridadeEmLancesDoPregao"
    Public Const CNT_PG_EXIBE_PORTE_LANCES As String = "inExibirPorteEmpresaEmLancesDoPregao"
    Public Const CNT_PG_EXIBIR_MARCA_ITEM_FORNECEDOR_ETAPA_LANCES_PREGAO As String = "inExibirMarcaItemEmLancesDoPregao"
    Public Const CNT_PG_IN_TIPO_CONSULTA_FORNECEDOR As String = "inTipoConsultaFornecedor"
    Public Const CNT_PG_NATDESPESA_MODALIDADE As String = "NaturezaDespesaModalidade"
    Public Const CNT_PG_IN_EXIGE_INSCRICAO_INTEGRANTE_COMISSAO As String = "inExigeInscricaoIntegranteComissao"
    Public Const CNT_PG_IN_UTILIZA_PROCESSO_ADM_1DOC As String = "inUtilizaProcessoAdm1Doc"
    Public Const CNT_PG_DS_CAMINHO_RASTREIO_TRANSACOES As String = "dsCaminhoRastreioTransacoes"
    Public Const CNT_PG_VERIFICA_SATELITE_SP As String = "VerificaSateliteSP"

    ' RP-11816
    Public Const CNT_HELPCONTEXTID_PEDIDO_EMPENHO_RP As Integer = 108110000

    'Help
    Public Const CNT_HELPCONTEXTID_REQ_PEDIDO_EMPENHO As Integer = 107040000
    ''' <summary>
    ''' The help context IDs are Integer values, each distinct from the others and all below
    ''' Integer's maximum of 2,147,483,647.
    ''' </summary>
    Public Const CNT_HELPCONTEXTID_PEDIDO_EMPENHO As Integer = 107010000
    Public Const CNT_HELPCONTEXTID_PEDIDO_EMPENHO_COMP As Integer = 107020000

    Public Const CNT_EXECUTA_CLASSE As String = "ExecutaClasse"
    ''' <summary>
    ''' Identifier-style menu names for a contractual-instrument reserve and its reversal. They
    ''' differ only in the word "Estorno".
    ''' </summary>
    Public Const CNT_MENU_RESERVA_INSTRUMENTO_CONTRATUAL As String = "mnuReservaIC"
    Public Const CNT_MENU_ESTORNO_RESERVA_INSTRUMENTO_CONTRATUAL As String = "mnuEstornoReservaIC"

    ' Números de Série para validação de Módulo LC x Módulo LCCP
    ' (Contém cadastro fixo de Fornecedor)
    Public Const CNT_NRSERIE_ES_PM_ALTO_RIO_NOVO As String = "03081034458"
    ''' <summary>
    ''' These serial numbers are kept as strings because each one starts with a zero. Read as a
    ''' number, "03081034458" would lose the zero and become 3081034458, which is larger than
    ''' Integer's maximum of 2,147,483,647.
    ''' </summary>
    Public Const CNT_NRSERIE_SP_PM_OSVALDO_CRUZ As String = "03081027803"
    Public Const CNT_NRSERIE_SC_PM_SAO_JOSE As String = "03081029369"

    'Validar Licença para accessar o módulo
    Public Const CNT_MODULO_VALIDA_LICENCA_PREGAO_ELETRONICO As Short = 1
    ''' <summary>
    ''' The license codes run from 1 to 5 with no repeats and no zero. A new module code must avoid
    ''' all five of these values.
    ''' </summary>
    Public Const CNT_MODULO_VALIDA_LICENCA_TCE_RS As Short = 2
    Public Const CNT_MODULO_VALIDA_LICENCA_AUDESP As Short = 3
    Public Const CNT_MODULO_VALIDA_LICENCA_TCE_MG As Short = 4
    Public Const CNT_MODULO_VALIDA_LICENCA_LEI_14133 As Short = 5

    ''' <summary>
    ''' The system name is stored with mixed case, as "LCcetil".
    ''' </summary>
    Public Const CNT_NM_SISTEMA_LC As String = "LCcetil"

    ' Variáveis que serão usadas em validações de Alerta x Bloqueio de cada Órgão.
    ' Os nomes das variáveis contém um padrão de sufixo, para o qual os Sistema mapearão as 
    ' necessidades x cada variável nova.
    ' Também as variáveis deverão ser tipadas como DECIMAL, e deverá ser definido um Valor máximo, 
    ' ma forma de var Contador As Decimal = 1000000000.00
    'Variáveis tem sufixo:
    '   - Nível do Sistema.
    '   - Nível do Módulo (No LC será mais importante).
    '   - Nível Tipo de Validação, que pode ser:
    '       - Teg - para os Tipos de Valores que identificam a Etapa do Termo Aditivo.
    '       - REM - Remessa para o Valor de Controle de Envio para o Tribunal de Contas.
    ' Se o MESMO Sistema puder ter regras diferentes x Módulo, então esses Módulos deverão ter toda
    ' Regra de Negócio segregadas por DLL. Porém será importante o Módulo CP ter uma Unit chamada
    ' ModuloCP.DLL.Constantes.pas para. mapear as Constantes dessas Regras diferentes para FRONT e 
    ' BACK.

    ' Valores de limite para desenvolvimentos de Release Automático, como Remessa (Compras=1,5Milhão x Obras=3Milhões)
    Public Const CNT_SP_VALOR_REMESSA_CONTRATO_COMPRAS_TI As Decimal = 1500000
    ''' <summary>
    ''' Both limits are Decimal, so they are exact, and the works limit is twice the purchases
    ''' limit: 3,000,000 = 2 × 1,500,000.
    ''' </summary>
    Public Const CNT_SP_VALOR_REMESSA_CONTRATO_OBRAS As Decimal = 3000000

    ''' <summary>
    ''' The D suffix makes the literal a Decimal, so it keeps all four decimal places exactly; a
    ''' Double would round a value with this many digits. The maximum has nine integer digits, and
    ''' adding 0.0001 to it gives 1,000,000,000.0000, which is over the limit.
    ''' </summary>
    Public Const CNT_QUANTIDADE_VALOR_MAXIMO_LC As Decimal = 999999999.9999D

End Module
