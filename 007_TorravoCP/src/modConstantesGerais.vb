' Holds the constants and process-wide variables that the rest of the program reads and writes
' without qualification. Every member of a Public Module is shared and can be reached by name from
' any form or routine. The constants fix numeric codes and their matching display or log strings.
' The variables carry parameters, open database handles, masks and values that one screen sets and
' another reads, so whatever was written last stays visible until it is overwritten. Fields with
' initializers are set up when the module is first used, while the rest start as zero, False or
' Nothing until assigned; Option Strict Off lets Object-typed fields and implicit narrowing
' conversions compile, so type errors there show only at run time.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' There is one copy of each field for the whole process, so a value one screen writes is what
''' every later reader sees, and resetting it between uses is left to the callers.
''' </summary>
Public Module modConstantesGerais
    'Constantes de modConstantesGerais
    Public Const ULTIMO_REL_EDUCACAO_INDEX As Short = 16
    ''' <summary>
    ''' Despite its constant-style name this is a writable variable, not a Const: it holds 0 until
    ''' some code assigns it, and any code may change it afterwards.
    ''' </summary>
    Public CAT_MUNICIPIO As Short
    Public Const ACERTO_HEIGHT_BARRA As Short = 150
    ''' <summary>
    ''' Because this is a Const set to False, any If that tests it is settled at compile time, so
    ''' the logging code it guards is built but never runs unless this value is changed and the
    ''' program rebuilt.
    ''' </summary>
    Public Const glbGeraLogProcessamento As Boolean = False 'fds.1623
    ''' <summary>
    ''' Category codes run from 1 to 7 and then 9 and 10; no constant names 8, so a loop from 1 to
    ''' 10 reaches one value with no name here.
    ''' </summary>
    Public Const CATEMPENHO_COMUM As Short = 1
    Public Const CATEMPENHO_ADTO_VIAGEM As Short = 2
    Public Const CATEMPENHO_SUBVENCAO As Short = 3
    Public Const CATEMPENHO_AUXILIO As Short = 4
    Public Const CATEMPENHO_CONTRIBUICAO As Short = 5
    Public Const CATEMPENHO_DELEG As Short = 6
    Public Const CATEMPENHO_CONVENIO As Short = 7
    Public Const CATEMPENHO_OUTROS As Short = 9
    Public Const CATEMPENHO_ADTO_SUPRIMENTO As Short = 10
    Public Const ORIGEM_PRECATORIO_TJ As Short = 1
    Public Const ORIGEM_PRECATORIO_TT As Short = 2
    Public Const ORIGEM_PRECATORIO_BENEFICIARIO As Short = 3
    ''' <summary>
    ''' Twenty comma-separated codes with no spaces; although out of order they cover every value
    ''' from 650 to 669 exactly once, so the text can be split on commas or placed inside an SQL IN
    ''' (...) list as it stands.
    ''' </summary>
    Public Const TIPOS_MOVIMENTO_TRANSFERENCIA_FINANCEIRA As String = "660,661,662,664,665,666,650,651,652,655,656,657,663,668,667,669,653,654,658,659"
    ''' <summary>
    ''' Both codes, 650 and 660, also appear in the full transfer list above, so this is a subset of
    ''' that list and not a separate range.
    ''' </summary>
    Public Const TIPOS_MOVIMENTO_TRANSFERENCIA_FINANCEIRA_SOMENTE_PREVISAO_INICIAL As String = "650,660"
    ''' <summary>
    ''' Declared Integer because 100000, and 200000 on the next line, are above the Short maximum of
    ''' 32767.
    ''' </summary>
    Public Const NRO_ITEM_SALDO_DOTACAO As Integer = 100000
    Public Const NRO_ITEM_MOVIMENTO_DISPENSA As Integer = 200000
    ''' <summary>
    ''' 999999 is also outside the Short range, so it fits Integer fields, but assigning it to a
    ''' Short variable raises an overflow at run time.
    ''' </summary>
    Public Const CODIGO_UG_NAO_INFORMADA As Integer = 999999
    Public Const INDICE_TELA_REFERENCIA As Short = 5
    Public Const INDICE_TELA_LCP As Short = 6
    Public Const INDICE_TELA_CLP As Short = 7
    ''' <summary>
    ''' These descriptions are matched by exact text; under the default binary comparison, a change
    ''' in case or in accents such as the cedilla makes them differ.
    ''' </summary>
    Public Const Desc_RPPS_SemSegregacaoMassa As String = "RPPS - Sem segregação de massa"
    Public Const Desc_RPPS_ComSegregacaoMassaPlanoP As String = "RPPS - Com segregação de massa Plano previdenciário"
    Public Const Desc_RPPS_ComSegregacaoMassaPlanoF As String = "RPPS - Com segregação de massa Plano Financeiro"
    Public Const Desc_RGPS_ServidoresEmpregadosCLT As String = "RGPS - Servidores/Empregados Regidos pela CLT"
    Public Const Desc_RGPS_ServicosTerceiros As String = "RGPS - Serviços de Terceiros"
    ''' <summary>
    ''' Each '#' stands for one digit, grouped 1.1.2.2.2.2, giving ten digits in fifteen characters;
    ''' the example 6.1.20.00.00.00 fills them in that order. The receita and despesa masks have
    ''' identical text.
    ''' </summary>
    Public Const glbMascaraReceitaSIOPS As String = "#.#.##.##.##.##" 'Estrutura: Exemplo 6.1.20.00.00.00
    Public Const glbMascaraDespesaSIOPS As String = "#.#.##.##.##.##" 'Estrutura: Exemplo 3.1.20.00.00.00
    ''' <summary>
    ''' Adds a seventh two-digit group, giving twelve digits in eighteen characters, so
    ''' 3.1.20.00.00.00.00 is the ten-digit despesa example with 00 appended.
    ''' </summary>
    Public Const glbMascaraDespesaSIOPSNivel8 As String = "#.#.##.##.##.##.##" 'Estrutura: Exemplo 3.1.20.00.00.00.00
    Public Const glbnmChamadaRegFatoContabil As String = "Reg. de Fato Contábil e Implantação de Saldo"
    ''' <summary>
    ''' Four decimal places apply to quantities here and to item values on the next line.
    ''' </summary>
    Public Const NUMERO_DECIMAIS_QUANTIDADE_LC As Short = 4 'RA0021470
    Public Const NUMERO_DECIMAIS_VALOR_ITEM_LC As Short = 4 'RA0021470

    'FDS 1762
    Public Const TAMANHO_QUADRO_TOOLTIP As Short = 700
    'TAMANHO COMANDO SQL
    Public Const TAMANHO_MAXIMO_COMANDO_SQL As Integer = 30000

    'CONSTANTES PARA APURAÇÃO DO RREO
    'PODER E ORGÃO
    Public Const DESC_PODER_ORGAO_PODER_EXECUTIVO As String = "Executivo"
    Public Const DESC_PODER_ORGAO_PODER_LEGISLATIVO As String = "Legislativo"
    Public Const DESC_PODER_ORGAO_PODER_EXECUTIVO_RPPS As String = "Executivo – RPPS Municipal"
    ''' <summary>
    ''' The codes are kept as strings so the dot and every digit stay exactly as written; read as a
    ''' number, 10.131 would lose its text form, and a code ending in zero would lose that zero.
    ''' </summary>
    Public Const COD_PODER_ORGAO_PODER_EXECUTIVO As String = "10.131"
    Public Const COD_PODER_ORGAO_PODER_LEGISLATIVO As String = "20.231"
    Public Const COD_PODER_ORGAO_PODER_EXECUTIVO_RPPS As String = "10.132"


    'Constantes para controlar os estados do OBE
    Public Const STATUS_OBE_GERADO As Short = 1
    Public Const STATUS_OBE_RETORNADO As Short = 2
    Public Const STATUS_OBE_PROCESSADO As Short = 3

    ''' <summary>
    ''' These reuse the values 1 and 2 already given to the generated and returned states above, so
    ''' a stored 1 or 2 alone cannot tell which group it belongs to; its meaning depends on the
    ''' field that holds it.
    ''' </summary>
    Public Const STATUS_OBE_PAGO As Short = 1
    Public Const STATUS_OBE_COM_ERRO As Short = 2


    Public Const VERSAO_INICIAL As Short = 1

    'Constantes que se referem ao tipo de Lei utilizada pelo Legislativo.
    'Logo, elas estão associadas ao arquivo "vw_alTipoLei.frx"
    Public Const FL_TIPO_DECRETO As Short = 1
    ''' <summary>
    ''' Legal act type codes run from 1 to 11 with no gaps.
    ''' </summary>
    Public Const FL_TIPO_PORTARIA As Short = 2
    Public Const FL_TIPO_RESOLUCAO As Short = 3
    Public Const FL_TIPO_EDITAL As Short = 4
    Public Const FL_TIPO_LEI As Short = 5
    Public Const FL_TIPO_CONVENIO As Short = 6
    Public Const FL_TIPO_MEDIDA_PROVISORIA As Short = 7
    Public Const FL_TIPO_CONTRATO As Short = 8
    Public Const FL_TIPO_ATO_DO_GESTOR As Short = 9
    Public Const FL_TIPO_OUTROS As Short = 10
    Public Const FL_TIPO_PROJETO_LEI As Short = 11

    'Constantes que se referem ao tipo de registro
    Public Const TP_REG_ENVIADO_LEGISLATIVO As Short = 0
    ''' <summary>
    ''' Register types use 0, 1 and 5; the values 2 to 4 have no name here.
    ''' </summary>
    Public Const TP_REG_POSICAO_ESPECIFICA As Short = 1
    Public Const TP_REG_APROVADO_LEGISLATIVO As Short = 5

    'Constantes para associação com o campo alProcesso.cdStatus
    Public Const STATUS_AL_TOTAL As Short = 9999
    ''' <summary>
    ''' The status codes mix two schemes. Sub-statuses sit at 1200, 1300, 2100, 2200, 3100 and 3200,
    ''' but elaboration is 0, review is 3 and the approved group is 1, not 2000. Deriving a group by
    ''' integer division therefore misleads: 1300 \ 1000 gives 1, which equals STATUS_AL_APROVADAS,
    ''' and 3100 \ 1000 gives 3, which equals the review code. All values, including the 9999 total,
    ''' fit in a Short.
    ''' </summary>
    Public Const STATUS_AL_EM_PROCESSO As Short = 1000
    Public Const STATUS_AL_EM_PROCESSO_DE_ELABORACAO As Short = 0
    Public Const STATUS_AL_EM_PROCESSO_DE_TRAMITACAO As Short = 1200
    Public Const STATUS_AL_EM_PROCESSO_DE_INCLUSAO_EMENDAS As Short = 1300
    Public Const STATUS_AL_EM_PROCESSO_DE_REVISAO As Short = 3
    Public Const STATUS_AL_APROVADAS As Short = 1
    Public Const STATUS_AL_APROVADAS_NA_INTEGRA As Short = 2100
    Public Const STATUS_AL_APROVADAS_COM_EMENDAS As Short = 2200
    Public Const STATUS_AL_ARQUIVADAS As Short = 3000
    Public Const STATUS_AL_ARQUIVADAS_PELO_LEGISLATIVO As Short = 3100
    Public Const STATUS_AL_ARQUIVADAS_PELO_EXECUTIVO As Short = 3200

    ''' <summary>
    ''' There is one label for each numeric status above, twelve in all, matched only by the same
    ''' name suffix; the module keeps no table joining code to label, so adding a status needs a
    ''' constant in both lists.
    ''' </summary>
    Public Const STATUS_AL_STR_TOTAL As String = "Total"
    Public Const STATUS_AL_STR_EM_PROCESSO As String = "Em Processo"
    Public Const STATUS_AL_STR_EM_PROCESSO_DE_ELABORACAO As String = "De Elaboração"
    Public Const STATUS_AL_STR_EM_PROCESSO_DE_TRAMITACAO As String = "De Tramitação"
    Public Const STATUS_AL_STR_EM_PROCESSO_DE_INCLUSAO_EMENDAS As String = "De Inclusão de Emendas"
    Public Const STATUS_AL_STR_EM_PROCESSO_DE_REVISAO As String = "De Revisão"
    Public Const STATUS_AL_STR_APROVADAS As String = "Aprovadas"
    Public Const STATUS_AL_STR_APROVADAS_NA_INTEGRA As String = "Na Íntegra"
    Public Const STATUS_AL_STR_APROVADAS_COM_EMENDAS As String = "Com Emendas"
    Public Const STATUS_AL_STR_ARQUIVADAS As String = "Arquivadas"
    Public Const STATUS_AL_STR_ARQUIVADAS_PELO_LEGISLATIVO As String = "Pelo Legislativo"
    Public Const STATUS_AL_STR_ARQUIVADAS_PELO_EXECUTIVO As String = "Pelo Executivo"


    ''' <summary>
    ''' These give longer wording for a single process's status: ten entries. Concluded and reopened
    ''' have no numeric code in this module, while total, in-process, approved and archived have no
    ''' entry here.
    ''' </summary>
    Public Const STATUS_AL_DS_EM_ELABORACAO As String = "Em Elaboração"
    Public Const STATUS_AL_DS_EM_TRAMITACAO As String = "Em Tramitação"
    Public Const STATUS_AL_DS_EM_INCLUSAO_EMENDAS As String = "Em Inclusão de Emendas"
    Public Const STATUS_AL_DS_EM_REVISAO As String = "Em Revisão"
    Public Const STATUS_AL_DS_APROVADAS_NA_INTEGRA As String = "Aprovada na Íntegra"
    Public Const STATUS_AL_DS_APROVADAS_COM_EMENDAS As String = "Aprovada com Emendas"
    Public Const STATUS_AL_DS_ARQUIVADA_PELO_LEGISLATIVO As String = "Arquivada Pelo Legislativo"
    Public Const STATUS_AL_DS_ARQUIVADA_PELO_EXECUTIVO As String = "Arquivada Pelo Executivo"
    Public Const STATUS_AL_DS_CONCLUIDO As String = "Processo Concluído"
    Public Const STATUS_AL_DS_REABRIR As String = "Processo Reaberto"

    'Constantes para associação com o campo alEmendaProcesso.cd_status_emenda
    Public Const STATUS_EMENDAS_EM_ABERTO As Short = 0
    Public Const STATUS_EMENDAS_CONCLUIDA As Short = 1

    'Constantes para associação com o campo alRegistro.nr_tipo_processo
    Public Const PRC_OK As Short = 1
    ''' <summary>
    ''' Here 1 means the process is in order and 0 means cancelled, so if this Short is converted to
    ''' Boolean, cancelled reads as False and in order as True.
    ''' </summary>
    Public Const PRC_CANCELADO As Short = 0

    'Controle de Inserção de Parâmetro na tabela de logs
    Public Const ACAO_ANULACAO_EXTERNA As String = "Anulação Externa"
    ''' <summary>
    ''' The text itself is what gets recorded for each action, so editing a string changes what new
    ''' log rows contain, while rows already written keep the earlier wording.
    ''' </summary>
    Public Const ACAO_FIXACAO_INICIAL As String = "Fixação Inicial"
    Public Const ACAO_ESTORNO_FIXACAO As String = "Estorno da Fixação Inicial"
    Public Const ACAO_REALOCACAO_CRONOGRAMA As String = "Realocação do Cronograma de Desembolso"
    Public Const ACAO_LIMITACAO_DESPESA As String = "Limitação da Despesa"
    Public Const ACAO_ESTORNO_LIMITACAO As String = "Estorno da Limitação da Despesa"
    Public Const ACAO_RECOMPOSICAO_DESPESA As String = "Recomposição da Despesa"
    Public Const ACAO_ESTORNO_RECOMPOSICAO As String = "Estorno da Recomposição da Despesa"
    Public Const ACAO_ELABORACAO_AUTOMATICA As String = "Elaboração Automática de Cronograma de Desembolso"
    Public Const ACAO_TRANSPOSICAO As String = "Transposição"

    'Fato Contabil - tabela de relação
    Public Const FC_EMISSAOEMPENHO As Short = 1
    ''' <summary>
    ''' Codes 1 to 18 run without gaps, and several reversals sit right after their original, such
    ''' as liquidation 3 with reversal 4 and payment 5 with reversal 6.
    ''' </summary>
    Public Const FC_ANULACAOEMPENHO As Short = 2
    Public Const FC_LIQUIDACAOEMPENHO As Short = 3
    Public Const FC_ESTORNOLIQUIDACAOEMPENHO As Short = 4
    Public Const FC_PAGAMENTOEMPENHO As Short = 5
    Public Const FC_ESTORNOPAGAMENTOEMPENHO As Short = 6
    Public Const FC_ARRECADACAO As Short = 7
    Public Const FC_ESTORNOARRECADACAO As Short = 8
    Public Const FC_DEDUCAO As Short = 9
    Public Const FC_ESTORNODEDUCAO As Short = 10
    Public Const FC_DISPENDIOS As Short = 11
    Public Const FC_INGRESSOS As Short = 12
    Public Const FC_IMPLSALDOATIVOFINANC As Short = 13 'Fds.1213
    Public Const FC_IMPLSALDOPASSIVOFINANC As Short = 14 'Fds.1213
    Public Const FC_DISPENDIOSEXTRAS As Short = 15
    Public Const FC_INGRESSOSEXTRAS As Short = 16
    Public Const FC_PRESTACAOCONTAS As Short = 17
    Public Const FC_ESTORNOPRESTACAOCONTAS As Short = 18
    ''' <summary>
    ''' Codes restart at 80 here, leaving 19 to 79 unnamed. The reversals of 11, 12, 15 and 16 are
    ''' 80, 81, 82 and 83 in that order, so FC_DISPENDIOS 11 pairs with 80 rather than with 12.
    ''' </summary>
    Public Const FC_ESTORNODISPENDIOS As Short = 80
    Public Const FC_ESTORNOINGRESSOS As Short = 81
    Public Const FC_ESTORNODISPENDIOSEXTRAS As Short = 82
    Public Const FC_ESTORNOINGRESSOSEXTRAS As Short = 83
    ''' <summary>
    ''' In the restos group from 84 to 89, each act is followed by its reversal on the next code:
    ''' payment 84/85, cancellation 86/87, liquidation 88/89.
    ''' </summary>
    Public Const FC_PAGAMENTORESTOS As Short = 84
    Public Const FC_ESTORNOPAGAMENTORESTOS As Short = 85
    Public Const FC_CANCELAMENTORESTOS As Short = 86
    Public Const FC_ESTORNOCANCELAMENTORESTOS As Short = 87
    Public Const FC_LIQUIDACAORESTOS As Short = 88
    Public Const FC_ESTORNOLIQUIDACAORESTOS As Short = 89

    'Descrição do Fato Contabil
    Public Const FC_STR_EMISSAOEMPENHO As String = "Emissão de Empenho"
    ''' <summary>
    ''' There are twenty-eight descriptions, one for each event code above, matched by the suffix
    ''' after FC_STR_; no array links them, so both lists must be edited together.
    ''' </summary>
    Public Const FC_STR_ANULACAOEMPENHO As String = "Anulação de Empenho"
    Public Const FC_STR_LIQUIDACAOEMPENHO As String = "Liquidação de Empenho"
    Public Const FC_STR_ESTORNOLIQUIDACAOEMPENHO As String = "Estorno de Liquidação de Empenho"
    Public Const FC_STR_PAGAMENTOEMPENHO As String = "Pagamento de Empenho"
    Public Const FC_STR_ESTORNOPAGAMENTOEMPENHO As String = "Estorno de Pagamento de Empenho"
    Public Const FC_STR_ARRECADACAO As String = "Arrecadação da Receita"
    Public Const FC_STR_ESTORNOARRECADACAO As String = "Estorno de Arrecadação da Receita"
    Public Const FC_STR_DEDUCAO As String = "Dedução da Receita"
    Public Const FC_STR_ESTORNODEDUCAO As String = "Estorno de Dedução da Receita"
    Public Const FC_STR_DISPENDIOS As String = "Dispêndios"
    Public Const FC_STR_INGRESSOS As String = "Ingressos"
    Public Const FC_STR_IMPLSALDOATIVOFINANC As String = "Implantação de Saldos - Ativo Financeiro" 'Fds.1213
    Public Const FC_STR_IMPLSALDOPASSIVOFINANC As String = "Implantação de Saldos - Passivo Financeiro" 'Fds.1213
    Public Const FC_STR_DISPENDIOSEXTRAS As String = "Dispêndios Extras"
    Public Const FC_STR_INGRESSOSEXTRAS As String = "Ingressos Extras"
    Public Const FC_STR_PRESTACAOCONTAS As String = "Prestação de Contas"
    Public Const FC_STR_ESTORNOPRESTACAOCONTAS As String = "Estorno de Prestação de Contas"
    Public Const FC_STR_ESTORNODISPENDIOS As String = "Estorno de Dispêndios"
    Public Const FC_STR_ESTORNOINGRESSOS As String = "Estorno de Ingressos"
    Public Const FC_STR_ESTORNODISPENDIOSEXTRAS As String = "Estorno de Dispêndios Extras"
    Public Const FC_STR_ESTORNOINGRESSOSEXTRAS As String = "Estorno de Ingressos Extras"
    Public Const FC_STR_PAGAMENTORESTOS As String = "Pagamento de Empenho de Restos"
    Public Const FC_STR_ESTORNOPAGAMENTORESTOS As String = "Estorno de Pagamento de Empenho de Restos"
    Public Const FC_STR_CANCELAMENTORESTOS As String = "Cancelamento de Empenho de Restos"
    Public Const FC_STR_ESTORNOCANCELAMENTORESTOS As String = "Estorno de Cancelamento de Empenho de Restos"
    Public Const FC_STR_LIQUIDACAORESTOS As String = "Liquidação de Empenho de Restos"
    Public Const FC_STR_ESTORNOLIQUIDACAORESTOS As String = "Estorno de Liquidação de Empenho de Restos"

    'Constante para controle da compilação por licença de uso
    Public Const LICENCA_USO_PRIVAVO As String = "03052000037"

    'Permite que cada transação possua identificação exclusiva.

    'CONSTANTES DE FORMCOMANDOSREMOTOS:
    Public Const LOG_REMOTO_VALIDACAO_CONFERENCIA As String = "CP_CMD_0001"
    ''' <summary>
    ''' Command log codes share the CP_CMD_ prefix with a four-digit, zero-padded counter, 0001 to
    ''' 0003.
    ''' </summary>
    Public Const LOG_REMOTO_ENCERRAMENTO_EXERCICIO As String = "CP_CMD_0002"
    Public Const LOG_REMOTO_VERIFICA_INCONSISTENCIA As String = "CP_CMD_0003"

    'CONSTANTES DE FORMINFORMACOESLOG:
    Public Const LOG_REMOTO_PARAMETROS_UTILIZADOS As String = "CP_INF_0001"
    ''' <summary>
    ''' Information log codes form a separate CP_INF_ series numbered 0001 to 0014 without gaps; the
    ''' zero padding keeps text order the same as numeric order up to 9999.
    ''' </summary>
    Public Const LOG_REMOTO_ESTATISTICAS_ATUALIZACAO As String = "CP_INF_0002"
    Public Const LOG_REMOTO_UNIDADES_GESTORAS_ATIVAS As String = "CP_INF_0003"
    Public Const LOG_REMOTO_BLOQUEIO_MOVIMENTO As String = "CP_INF_0004"
    Public Const LOG_REMOTO_RASTREIO_TRANSACOES As String = "CP_INF_0005"
    Public Const LOG_REMOTO_RECORDSETS_ABERTOS As String = "CP_INF_0006"
    Public Const LOG_REMOTO_GERACAO_MSC As String = "CP_INF_0007"
    Public Const LOG_REMOTO_PARAMETROS_MOVIMENTO As String = "CP_INF_0008"
    Public Const LOG_REMOTO_CONFIGURACAO_FILA_CONTABILIZACAO As String = "CP_INF_0009"
    Public Const LOG_REMOTO_STATUS_INTEGRACAO As String = "CP_INF_0010"
    Public Const LOG_REMOTO_CLASSIFICACAO_INSTITUCIONAL_TODAS_VIGENCIAS As String = "CP_INF_0011"
    Public Const LOG_REMOTO_UNIDADES_GESTORAS_TODAS_VIGENCIAS As String = "CP_INF_0012"
    Public Const LOG_REMOTO_REINF As String = "CP_INF_0013"
    Public Const LOG_REMOTO_EVENTOS_REINF As String = "CP_INF_0014"


    Public Const BOTAO_GRAVA_CONFIGURACOES_PESQUISA As String = "Grava configurações da pesquisa"
    Public Const BOTAO_CARREGA_CONFIGURACOES_PESQUISA As String = "Carrega configurações da pesquisa"
    Public Const BOTAO_EXCLUI_CONFIGURACOES_PESQUISA As String = "Exclui configurações da pesquisa"

    'CONSTANTES DE TODAS AS TELAS QUE POSSUAM ANEXO
    Public Const BOTAO_SELECIONA_ANEXO As String = "Seleciona Anexo"
    Public Const BOTAO_VISUALIZA_ANEXO As String = "Visualiza Anexo"
    Public Const BOTAO_EXCLUI_ANEXO As String = "Exclui Anexo"

    ''' <summary>
    ''' A sentinel Double. An equality test against it matches only when the value was assigned from
    ''' this constant, because any arithmetic on it produces a different Double.
    ''' </summary>
    Public Const VALOR_NUMERICO_INVALIDO As Double = -987654321.321
    Public Const CONST_OPCAO_CONTROLEACESSO_ADM_DESPESAS As Integer = 6000
    ''' <summary>
    ''' The two integration paths use different separators, bare slashes in the first and spaces
    ''' around each slash in the second, so they cannot stand in for each other in an exact
    ''' comparison.
    ''' </summary>
    Public Const CAMINHO_PARAMETROS_INTEGRACAO As String = "Integrações/Parâmetros/GARMETIX"
    Public Const CAMINHO_PARAMETROS_INTEGRACOES As String = "CP / Integrações / Parâmetros"
    ''' <summary>
    ''' System names are mixed-case, so under the default binary comparison, matching them against
    ''' stored text depends on case.
    ''' </summary>
    Public Const SISTEMA_CPCETIL As String = "CPcetil" 'sonaria #245685
    Public Const SISTEMA_IACETIL As String = "IAcetil" 'sonaria #248537
    Public Const SISTEMA_ORCETIL As String = "ORcetil" 'sonaria #248537
    Public Const SISTEMA_STCETIL As String = "STcetil" 'sonaria #248537
    Public Const SISTEMA_ADMDESPESAS As String = "ADMDespesas"
    ''' <summary>
    ''' These are yes/no display texts; Não carries a tilde and only matches text written with the
    ''' same accent.
    ''' </summary>
    Public Const OPCAO_SIM As String = "Sim"
    Public Const OPCAO_NAO As String = "Não"

    '******************************************************************
    'Declarações criadas na versão 2.0 do Contas Públicas
    '******************************************************************

    Public locSaidaImpressoraSalvo As Short
    ''' <summary>
    ''' A text box reference that stays Nothing until some code assigns a control to it.
    ''' </summary>
    Public txtTextoZip As VB6TextBox
    ''' <summary>
    ''' In Visual Basic .NET one As clause applies to every name in the list, so
    ''' glbAcessaUnicaUnidade, glbAcessaUnicoOrgao and glbAno are all Short and all start at 0; the
    ''' same holds for glbCdug with glbcdUGArgumento and for the database handle lists below.
    ''' </summary>
    Public glbAcessaUnicaUnidade, glbAcessaUnicoOrgao, glbAno As Short
    Public glbAnoEmpenho As Short
    ''' <summary>
    ''' Declared without bounds, this array is Nothing until a ReDim sizes it, so UBound or a loop
    ''' over it before then raises an exception; the same applies to glbCiclosOrcamentarios, the two
    ''' glbSequencia arrays and the cota arrays further down.
    ''' </summary>
    Public glbarrayGrupoDespesa() As typArrayGrupoDespesa
    Public glbBancoLOAAberto As Short
    Public glbBaseRPPS As Short
    Public glbBloqueiaAnexoMesAberto As Boolean
    Public glbBloqueiaCronograma As Boolean
    Public glbBloqueiaInversaoSaldoContrato As Boolean
    Public glbCatDebitoCEA As Boolean
    Public glbCDIBGEInstituicao As Integer
    Public glbCdFornecedor As Integer
    Public glbcdParametro6 As Integer
    Public glbcdRelatorio As Integer
    Public glbCdug, glbcdUGArgumento As Short
    Public glbcdUsuarioAnterior As Integer
    Public glbcdUsuarioAutentica As Short
    Public glbChamadoIGcetil As Short
    Public glbCiclosOrcamentarios() As typCiclosOrcamentarios

    Public glbContaContabilCronograma As typContaContabilCronograma 'sonaria #310050

    Public glbContextIDFuncao As Integer
    Public glbcotapordespesa As Short
    Public glbCotaPorProgTrabalho As Boolean
    Public glbCotaPorReceita As Short
    Public glbDadosLDO As TypDadosLDO
    Public glbDadosPPA As typDadosPPA
    Public glbDatabaseCP As DAODatabase
    ''' <summary>
    ''' One statement declares ten handles, all DAODatabase because the As clause covers the whole
    ''' list; like every handle here, each is Nothing until a database is opened into it, and any
    ''' routine can replace it for every other reader.
    ''' </summary>
    Public glbDatabaseMvto, glbDataBaseIA, glbDataBasePA, glbDataBaseOR, glbDataBaseST, glbDataBaseCPODBC, glbDataBaseIAODBC, glbDataBasePAODBC, glbDataBaseORODBC, glbDataBaseSTODBC As DAODatabase
    Public glbDataBaseIN, glbDataBaseINODBC, glbDataBaseTC, glbDataBaseTCODBC As DAODatabase
    Public glbDatabaseMvtoODBC As DAODatabase
    Public glbDataBaseImagensODBC As DAODatabase
    Public glbDataBaseLCODBC As DAODatabase '23262
    Public glbDtAnoEmissao As Short
    ''' <summary>
    ''' Typed as Object, so with Option Strict Off any member call on it is late-bound and resolved
    ''' only at run time.
    ''' </summary>
    Public glbDtCalendario As Object
    Public glbExercicio As Integer
    Public glbFilaImpressao As Short
    ''' <summary>
    ''' This enum-typed setting, like the many glbid fields below, starts at the enum's zero value
    ''' until assigned, whether or not the enum names a member for zero.
    ''' </summary>
    Public glbFormaContabilizacao As enuTipoBaseDados
    Public glbFormDocto As Short
    Public glbHistoricoAlteracaoLegal As typHistoricoAlteracaoLegal
    Public glbidAntecipacaoRecurso As enuidAntecipacaoRecurso
    Public glbidApropriacaoRetencao As enuidApropriacaoRetencao
    Public glbidCadastroCentroCusto As enuidCadastroCentroCusto
    Public glbidCadastroObjeto As enuidCadastroObjeto
    Public glbidCadastroUF As enuidCadastroUF
    Public glbIdClienteNovo As Short
    Public glbidControlaOCP As ControleOCP
    Public glbidCotasTrimestrais As enuidCotasTrimestrais
    Public glbidDataMovtoGrupoUG As Boolean
    Public glbidDataVenctoEmpenho As enuidDataVenctoEmpenho
    Public glbidDeducaoReceita As enuidDeducaoReceita
    Public glbidDespesaRealizada As enuidDespesaRealizada
    Public glbidEmiteGuiaRecolhimento As enuidEmiteGuiaRecolhimento
    Public glbidEmiteGuiaRetencao As enuidEmiteGuiaRetencao
    Public glbidEmiteOrdemPagto As enuidEmiteOrdemPagto
    Public glbidEncerramento As Boolean
    Public glbidIncorporacao As enuidIncorporacao
    Public glbidLimpezaLog As Short
    Public glbidSequenciaEmpenho As enuidSequenciaEmpenho
    Public glbidSequenciaGuiaRecolhimento As enuidSequenciaGuiaRecolhimento
    Public glbidSequenciaOrdemPagto As enuidSequenciaOrdemPagto
    Public glbidUtilizaAplicacao As enuidAplicacao
    Public glbidUtilizaCentroCusto As enuidUtilizaCentroCusto
    Public glbidUtilizaCronograma As enuidUtilizaCronograma
    Public glbidUtilizaDadosViagemAdiantamentoViagem As enuidUtilizaDadosViagemAdiantamentoViagem
    Public glbidUtilizaDadosViagemAdiantamentoViagemObrigatorio As enuidUtilizaDadosViagemAdiantamentoViagemObrigatorio
    Public glbidUtilizaDadosViagemDiarias As enuidUtilizaDadosViagemDiarias
    Public glbidUtilizaDadosViagemDiariasObrigatorio As enuidUtilizaDadosViagemDiariasObrigatorio
    Public glbidUtilizaDadosViagemPassagens As enuidUtilizaDadosViagemPassagens
    Public glbidUtilizaDadosViagemPassagensObrigatorio As enuidUtilizaDadosViagemPassagensObrigatorio
    Public glbidUtilizaDoctoPagto As enuidUtilizaDoctoPagto
    Public glbidUtilizaFonteRecurso As enuidUtilizaFonteRecurso
    Public glbidUtilizaItemOrcamentario As enuidUtilizaItemOrcamentario
    Public glbidUtilizaNotaLancamento As enuidUtilizaNotaLancamento
    Public glbidUtilizaNotaLiquidacao As enuidUtilizaNotaLiquidacao
    Public glbidUtilizaNotaReserva As enuidUtilizaNotaReserva
    Public glbidUtilizaObjetoDespesa As enuidUtilizaObjetoDespesa
    Public glbidUtilizaRetencao As enuidUtilizaRetencao
    Public glbidUtilizaSecundaria As enuidUtilizaSecundaria
    ''' <summary>
    ''' This field and the next share one enum type, so they take values from the same set while
    ''' being set on their own.
    ''' </summary>
    Public glbidUtilizaSubempenho As enuidUtilizaSubempenho
    Public glbidUtilizaSubempenhoOrdinario As enuidUtilizaSubempenho
    Public glbIgnoraValidacoesIniciaisContabilizacao As Boolean
    Public glbImprimeItemSimplificadoLC As Boolean
    Public glbLeftCalendario As Integer
    ''' <summary>
    ''' Stays Nothing until a dictionary is created and assigned, so reading it before that fails.
    ''' </summary>
    Public glbListaCamposIdentity As VB6Dictionary
    Public glbLogFileCriado As Boolean
    Public glbLogPrimeiraCritica As Boolean
    Public glbMes As Short
    Public glbMesFinal As Short
    Public glbMesInicial As Short
    Public glbModulo As enumModulo 'AO.0901.0000016
    Public glbModuloLDO As Boolean
    Public glbModuloLOA As Boolean
    Public glbModuloPPA As Boolean
    Public glbMovimentoControleDisp As Short
    Public glbNrSequencia As Integer
    Public glbNrSequenciaSubempenho As Short
    Public glbnrTitulo1 As Short
    Public glbnrTitulo2 As Short
    Public glbnrTitulo3 As Short
    Public glbOpcaoTabelasLRF As Short
    Public glbOpcaoTabelasLRFEntidade As Short
    Public glbOpcaoTabelasLRFSelecao As Short
    Public glbOpcaoTabelasLRFTipo As Short
    Public glbPermissaoUG As Short
    Public glbPlataformaIN As Short
    Public glbPortaria42 As Short
    Public glbPortaria471 As Short
    Public glbProcessoAdministrativo As Boolean
    Public glbReplicaPermissoesOutrosExerciciosGrupo As Short
    Public glbRetornoImpressaoModal As Boolean
    Public glbSequencia1() As String
    Public glbSequencia2() As String
    Public glbSequenciaNota As Integer
    Public glbSequenciaSistema As Integer
    Public glbSequenciaSubEmpenho As Short
    Public glbSistema As enumSistema
    Public glbSubEmpenho As Short
    Public glbTamanhoMascara As Short
    Public glbTamMascaraDepartamento As Short
    Public glbTamMascaraOrgao As Short
    Public glbTamMascaraUnidade As Short
    Public glbTemAtualizPendentes As Boolean
    Public glbTesteImpressao As Short
    Public glbTipoEmpenho As Short
    Public glbTipoInstituicao As Short
    Public glbTipoNota As CodigoImpressaoNotaImprimir
    Public glbTopCalendario As Integer
    Public glbUsaCronograma As Boolean
    Public glbUsaDepartamento As Boolean
    Public glbUsaMontagemAPagarDiferente As Boolean
    Public glbUsaOrdemBancaria As enuOrdemBancariaEletronica
    Public glbUsaPCASP As Boolean
    Public glbUsaProgramacaoFinanceira As Boolean
    Public glbUsaSICOM As enuSICOM
    Public glbUsaSigap As Boolean
    Public glbUsaVencimento As Boolean
    Public glbUtilizaDisponibPorFonte As Boolean
    Public glbUtilizaLogCompleto As Boolean
    Public glbUtilizaReplicacaoNaturezaReceita8Nivel As Boolean
    Public glbBloqueiaReceitaMultaJurosDuplicados As Boolean
    Public glbUtilizaMultiplasFontes As Boolean 'AO 0906 0001341 CRIADO PARÂMETRO PARA UTILIZAÇÃO DE MÚLTIPLAS FONTES POR NE
    Public glbUtilizaRevisaoOrcamentoUG As Boolean
    Public glbBloqueiaCreditosAdicionaisAcimaFundamentoLegal As Boolean
    Public glbBloqueiaDataMovimentoFuturo As Boolean
    Public glbValidacaoOK As Boolean
    ''' <summary>
    ''' Decimal keeps money amounts exact in base ten, avoiding the rounding a Double gives values
    ''' such as 0.1.
    ''' </summary>
    Public glbValorPago As Decimal
    Public glbContabilizaPrevisaoTransferenciaFinanceira As Boolean

    'AUDESP
    Public glbUsaAudesp As Boolean 'F.D.B-252066
    Public glbPrincipalhWnd As Integer    'Declara que vai ser usada para passar o handle do Form Pronto Socorro do CP        'fds.9521
    Public glbPrincipalDatahWnd As Integer    'Declara que vai ser usado para passar o handle da tabela Auxiliar no SIL   'fds.9521
    ''' <summary>
    ''' Despite the loc prefix these are module-level and outlive any one routine; this one starts
    ''' as an empty string, while the two Short fields after it start at 0.
    ''' </summary>
    Public locnmArquivoSalvo As String = ""
    Public locAcentuacaoSalvo As Short
    Public locVisualizacaoSalvo As Short
    ''' <summary>
    ''' An identifier held as Single: whole numbers stay exact only up to 16,777,216, and beyond
    ''' that neighbouring ids can round to the same value.
    ''' </summary>
    Public glbIdFundamentoLegal As Single
    Public glbUsaCEA As Boolean 'AO.0908.0000025
    Public glbTipoFormUnicoPagamento As Short

    ''' <summary>
    ''' Created with New when the module initializes, so one shared instance exists from the start
    ''' and every caller works on the same object's state.
    ''' </summary>
    Public objInversaoSaldo As New clsInversaoSaldo

    ' 147343 - Agrupar itens da Tabela de Cota por Meta
    Public GlbArrayTabelaCotaMeta() As typArrayTabelaCotaMeta

    'sonaria #256550 criada variável para cotas da receita. 
    Public glbArrayTabelaCotareceita() As typArrayTabelaCotaReceita

    'AO.0409.0000258
    Public glbTamanhoMascaraCea As Short
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbDataMovto As Object 'variável para trazer a data em que depois de contabilizada será efetivada
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbValor As Decimal 'variável para trazer o valor para contabilização
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbcdGrupoEvento As Short 'variável para trazer o código do grupo evento para contabilização
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbidClasseEvento As Short 'variável para trazer o Id da classe evento para contabilização
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbcdEvento As Short 'variável para trazer o código do evento para contabilização
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbOpcaoDivAtiva As Short
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbValorDivAtiva As Decimal
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbcdParametro7 As Integer
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbTipoLicitacao As Short
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbEmpenhoComplementar As Short
    'Público para ser utilizado no form PROCESSAREVENTOCONTABIL
    Public glbHistoricoSistemaReestimativa As Short

    'Variável para armazenar o tamanho das coluna a serem exportadas para a planilha do EXCEL (Parâmetro Gerais Contabilidade - Visualização de Relatórios) - sonaria Pedido_Melhoria_#34926
    Public glbTamanhoColunaExcel As Double
    ''' <summary>
    ''' A shared workspace and an ODBC database reference, both Nothing until opened and assigned.
    ''' </summary>
    Public locWorkspace As DAOWorkspace
    Public locDataBaseODBC As DAODatabase 'M.R.C.S.1.75781.

    '59664 - ParametroDTO global com as informações do parâmetro GARMETIX
    Public glbParametroDTO As ParametroDTO
    Public glbAberturaFormDoctoViagens_PrestacaoContas As Boolean
    'ALTERAÇÃO SONARIA Pedido_Melhoria_#35601 - ALTERAÇÃO DE MODALIDADE DE LICITAÇÃO NA NATUREZA DE DESPESA
    Public glbModalidadeLicitacaoNatDespesa As ModalidadeLicitacaoNaturezaDespesa
    '#26433
    Public glbOcorreuTrocaReleaseConversaoBancoDados As Boolean
    'Maior data válida para contabilização
    Public Const MAIOR_DATA_VALIDA As Date = #12/31/2050#

    ''' <summary>
    ''' Created once when the module is first used, with the bounds 0 and 12 passed to the library's
    ''' array builder, so unlike the unbounded arrays above it already exists before any code
    ''' assigns it.
    ''' </summary>
    Public glfvlCronogramaMensal() As typCronogramaDesembolso = VB6ArrayMethods.CreateArray6(Of typCronogramaDesembolso)(0, 12)

    ' -----------------------------------------------
    ' Constantes e variáveis públicas de modConstantes
    ' -----------------------------------------------

    Public glbBancoDados(7) As SULibrary.CetilInfra.IBancoDados 'SONARIA #326685 - classe genérica IBancoDados que pode assumir outras classes como: clsBancoDadosFB, clsBancoDadosODBC, clsBancoDadosEfetivo, etc..

    ''' <summary>
    ''' From here most String fields start as an empty string rather than Nothing, so members such
    ''' as Length or Trim can be called on them before any assignment.
    ''' </summary>
    Public glbCaminho As String = ""
    Public glbCaminhoDiretorio As String = ""
    Public glbCaminhoDiretorioNovo As String = ""
    ''' <summary>
    ''' Each VB6FixedString is created at initialization with the length given: 2 for these
    ''' parameter codes, 30 for the validation and description parameters, 80 for the titles, and
    ''' other widths further down such as 23, 15, 9, 8, 1 and 40.
    ''' </summary>
    Public glbcdParametro1 As New VB6FixedString(2)
    Public glbcdParametro2 As New VB6FixedString(2)
    Public glbcdParametro3 As New VB6FixedString(2)
    Public glbcdParametro4 As New VB6FixedString(2)
    Public glbcdParametro5 As New VB6FixedString(2)
    Public glbCdUgCriacao As String = ""
    Public glbcdValidaParametro1 As New VB6FixedString(30)
    Public glbcdValidaParametro2 As New VB6FixedString(30)
    Public glbcdValidaParametro3 As New VB6FixedString(30)
    Public glbcdValidaParametro4 As New VB6FixedString(30)
    Public glbcdValidaParametro5 As New VB6FixedString(30)
    Public glbCPRE018 As String = ""
    ''' <summary>
    ''' An upper bound of 99 gives 100 slots, indexes 0 to 99, each Nothing until a database is
    ''' opened into it; every database family in this block (CPC, CPI, CPO, CPT and LOA, with and
    ''' without ODBC) uses the same size.
    ''' </summary>
    Public glbDataBaseCPC(99) As DAODatabase
    Public glbDataBaseCPCODBC(99) As DAODatabase
    Public glbDataBaseCPI(99) As DAODatabase
    Public glbDataBaseCPIODBC(99) As DAODatabase
    Public glbDataBaseCPO(99) As DAODatabase
    Public glbDataBaseCPOODBC(99) As DAODatabase
    Public glbDataBaseCPT(99) As DAODatabase
    Public glbDataBaseCPTODBC(99) As DAODatabase
    Public glbDataBaseIACetilODBC(99) As DAODatabase
    Public glbDataBaseLOA(99) As DAODatabase
    Public glbDataBaseLOAODBC(99) As DAODatabase
    Public glbDeptoReduzido As String = ""
    Public glbDesCabDepartamento As New VB6FixedString(23)
    Public glbDsCaminho As String = ""
    Public glbdsEnderecoPrefeitura As String = ""
    Public glbdsParametro1 As New VB6FixedString(30)
    Public glbdsParametro2 As New VB6FixedString(30)
    Public glbdsParametro3 As New VB6FixedString(30)
    Public glbdsParametro4 As New VB6FixedString(30)
    Public glbdsParametro5 As New VB6FixedString(30)
    Public glbdsParametro6 As New VB6FixedString(30)
    Public glbdsPermissaoUG As String = ""
    Public glbdsTitulo1 As New VB6FixedString(80)
    Public glbdsTitulo2 As New VB6FixedString(80)
    Public glbdsTitulo3 As New VB6FixedString(80)
    Public glbdsUGCriacao As String = ""
    Public glbEmpenho As String = ""
    ''' <summary>
    ''' Short arrays of 100 slots, all starting at 0, one for each database family, so the same
    ''' index can address a handle above and its error value here.
    ''' </summary>
    Public glbErroBancoCPC(99) As Short
    Public glbErroBancoCPI(99) As Short
    Public glbErroBancoCPO(99) As Short
    Public glbErroBancoCPT(99) As Short
    Public glbErroBancoIACetil(99) As Short
    Public glbErroBancoLOA(99) As Short
    Public glbFuncao As String = ""
    Public glbIdModulo As String = ""
    Public glbidUtilizaLog As New VB6FixedString(1)
    Public glbLogFilePath As String = ""
    Public glbMascaraAplicacao As String = ""
    Public glbMascaraCentroCusto As String = ""
    Public glbMascaraContabil As String = ""
    Public glbMascaraDepartamento As String = ""
    Public glbMascaraDespesa As String = ""
    Public glbMascaraFonteRecurso As String = ""
    Public glbMascaraProjetoAtividade As String = ""
    Public glbMascaraReceita As String = ""
    Public glbMascaraUnidade As String = ""
    Public glbMascaraClassificacaoInstitucional As String = ""
    Public glbMascDespesaCat As New VB6FixedString(15)
    Public glbMascDespesaFun As New VB6FixedString(9)
    Public glbMascDespesaOU As String = ""
    Public glbMascDespesaPA As New VB6FixedString(8)
    Public glbMsg As String = ""
    Public glbnmCidadePrefeitura As String = ""
    Public glbnmEstado As String = ""
    Public glbNmMesFinal As String = ""
    Public glbNmMesInicial As String = ""
    Public glbnmPrefeitura As String = ""
    Public glbNomeDataBaseCP As String = ""
    Public glbNomeDataBaseIA As String = ""
    Public glbNomeDataBaseIN As String = ""

    Public glbNomeDataBaseMvto As String = ""
    Public glbNomeDataBaseOR As String = ""
    Public glbNomeDataBasePA As String = ""
    Public glbNomeDataBaseST As String = ""
    Public glbNomeDataBaseTC As String = ""
    Public glbNomeDepartamento As String = ""
    Public glbNomePermissaoNegadaOrgao As String = ""
    Public glbnrCGCPrefeitura As String = ""
    Public glbNrEmpenho As String = ""
    ''' <summary>
    ''' Bounds of 11 and 9 give 12 and 10 Short slots, indexed from 0 and all starting at 0.
    ''' </summary>
    Public glbOpcaoTabelasLRFEducacao(11) As Short
    Public glbOpcaoTabelasLRFSaude(9) As Short
    'TROCA DE PREFIXO DE COMANDOS SQL
    Public glbPrefixoAnterior As String = ""
    'TROCA DE PREFIXO DE COMANDOS SQL
    Public glbPrefixoSqlNovo As String = ""
    'CRÉDITO SUPLEMENTAR
    Public glbPrefixoPPA As String = ""
    Public glbPrefixoSql As String = ""

    Public glbServico As String = ""
    Public glbSistemaIntegracao As String = ""
    Public glbUFPrefeitura As String = ""
    Public glbUGRPPS As String = ""
    Public glbUsuarioAnterior As String = ""
    'SONARIA FDS: 1920 - criada variavel para receber o valor do parametro 7306 - Parâmetros Atualização -> Operador do tipo Text
    Public glbVerificaNomeTabela As String = ""
    ''' <summary>
    ''' Shared WHERE-clause text; because one routine can build it and another read it, its content
    ''' is whatever was assigned last.
    ''' </summary>
    Public glbWhere As String = ""

    Public glbNumeroRelease As String = "" 'FDS.20174.0000148 - 150965

    '#24526
    Public glbnrLicencaCliente As String = ""

    'Bloco de Variaveis do Cotas Retorno - Sonaria 275833
    Public glbChCotaDespesa As String = ""
    Public glbMascaraCotaDespesa As String = ""

    'Suprir a definição antiga desta variável no método Devolve_Retorno_Sql
    Public glblocIN As String = ""

    'Bug 257281 - Variável adicionado para pegar a data do Banco de Dados do SQLSERVER
    Public glbDataCorrente As String = ""

    ' USADO NO MODULO MODQUERYPORPERIODO
    Public glbNrFundamentoLegal As String = ""

    ' FDS-1015 ImportaEventos
    Public glbMensagemErroProcessaEvento As String = ""

    ''' <summary>
    ''' These are the receita counterparts of the despesa cota key and mask above, and both start
    ''' empty.
    ''' </summary>
    Public glbChCotaReceita As String = ""
    Public glbMascaraCotaReceita As String = ""
    'FDS-1281
    Public glbMascaraNivelCea As New VB6FixedString(40)

    'AO.0409.0000258
    Public glbComplHistDivAtiva As String = ""

    ' Kinds of recordset that fugCriaRecordset-style routines (modFuncoesGerais.9) take and hand on
    ' to supCreateRecordset, and the table-type recordset they keep open.
    Public Const VP_SNAPSHOT As Integer = TipoRecordset.Snapshot
    ''' <summary>
    ''' Const values taken from the TipoRecordset enum, so they are fixed when this module is
    ''' compiled and typed Integer so they can be passed on as plain numbers.
    ''' </summary>
    Public Const VP_DYNASET As Integer = TipoRecordset.Dynaset
    Public Const VP_FORWARD_ONLY As Integer = TipoRecordset.ForwardOnly
    ''' <summary>
    ''' A single shared recordset slot, Nothing until opened; assigning another recordset replaces
    ''' the reference that every other caller sees.
    ''' </summary>
    Public glbTable As DAORecordset
End Module
