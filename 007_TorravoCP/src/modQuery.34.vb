' Builds the database-side objects the application queries (SQL functions, views and stored
' procedures) by running a long fixed chain of builder functions. The chain stops at the first
' step that reports failure. The helpers shown here each drop their view with supExecutaSQL,
' ignore that result, and then return the result of the CREATE VIEW. The views are written to
' different connections: glbDataBaseTCODBC for the RJ document view and glbDatabaseMvtoODBC for
' the funding-source view. Some steps apply to only one state, checked through glbUFPrefeitura
' either here in the caller or inside the step itself.
Imports System.Runtime.Serialization.Formatters.Binary

Imports Infragistics.Win.UltraWinEditors


Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Imports System.Security.Cryptography
Imports SULibrary
Imports VB = Microsoft.VisualBasic

Partial Public Module modQuery

    ''' <summary>
    ''' Returns True only if every step succeeds; on the first False it returns at once, so every
    ''' object after the failing step is not built in that call. parVersao is declared with no type
    ''' and is used only by the two nature builders that take it.
    ''' </summary>
    Public Function funCriaDATAVIEW(parVersao) As Boolean

        ' The CriptoGlobal instance is set up before any step runs because the chain calls it
        ' again near the end. The table value is only cast to enuCriptoTabela, and its meaning is
        ' not decided here. It is initialised even when an early step fails and the method
        ' returns.
        Dim lCriptoGlobal As CriptoGlobal = New CriptoGlobal
        lCriptoGlobal.Inicializar(CType(6, enuCriptoTabela))

        ' Every line below follows the same pattern: call a builder and treat its Boolean as
        ' success. The order of the lines is the order in which the objects are created.
        If Not fun_FC_Concatena_Itens() Then Return False

        If Not fun_FC_PPAContaContabil() Then Return False

        If Not fun_FC_PPAUnidadeGestora() Then Return False

        If Not fun_FC_PPAGrupoUnidadeGestora() Then Return False

        If Not fun_FC_idStatusPPA() Then Return False

        If Not fun_FC_dtAnoPPA() Then Return False

        If Not fun_FC_DiasCorridos() Then Return False

        If Not fun_FC_ParametroPPA() Then Return False

        If Not fun_FC_idPlanoContaVigencia() Then Return False

        If Not fun_FC_GrupoAssuntoConta() Then Return False

        If Not fun_FC_GrupoAssuntoConta2() Then Return False

        If Not fun_FC_SplitString() Then Return False

        If Not fun_FC_RangeData() Then Return False

        If Not fun_FC_UGVinculada() Then Return False

        If Not fun_FC_MesExtenso() Then Return False

        If Not fun_FC_MesAnoExtenso() Then Return False

        If Not fun_FC_DiaMesAnoExtenso() Then Return False

        If Not fun_FC_cdProgramaFormatado() Then Return False

        If Not fun_FC_cdSubprogramaFormatado() Then Return False

        If Not fun_FC_cdProgramaTrabalhoFormatado() Then Return False

        '@@@@@@@@@@@@@@@@@@ FUNCOES GENERICAS DE NATUREZA - 2015 E INICIO
        If Not fun_FC_RetornacdNaturezaReceita() Then Return False

        ' The nature steps run as a block between the generic helper functions and the mask
        ' editor. Each one can end the whole build on its own.
        If Not fun_FC_RetornacdNaturezaDespesa() Then Return False

        If Not fun_FC_RetornacdNivelContabil() Then Return False

        If Not fun_FC_RetornaNivelIdNatReceita() Then Return False

        If Not fun_FC_RetornaNivelIdNatDespesa() Then Return False

        If Not fun_FC_RetornadsIdNatReceita() Then Return False

        If Not fun_FC_RetornadsIdNatDespesa() Then Return False

        '@@@@@@@@@@@@@@@@@@ FUNCOES GENERICAS DE NATUREZA - 2015 E FIM

        If Not fun_FC_EditaMascara() Then Return False

        If Not fun_FC_GrupoUnidadeGestoraMap() Then Return False

        If Not fun_FC_dtMovimento() Then Return False

        If Not fun_FC_dtAnoMovimento() Then Return False

        If Not Fun_FC_EditaMascaraClassificacaoInstitucional() Then Return False

        If Not fun_FC_RetornacdUGRetencao() Then Return False

        If Not fun_DATAVIEW_Conta_Contabil() Then Return False

        If Not fun_DATAVIEW_Conta_Contabil_TodaSituacao() Then Return False

        If Not fun_DATAVIEW_Conta_Contabil_Nivel() Then Return False

        If Not fun_DATAVIEW_CONTA_CORRENTE_COMPLETO() Then Return False

        If Not fun_DATAVIEW_Conta_Corrente() Then Return False

        If Not fun_DATAVIEW_Despesa() Then Return False

        ' Called twice, first with False and then with True at the next step, so both variants
        ' chosen by the flag are built. If either call fails, the build stops.
        If Not fun_DATAVIEW_Despesa_DespesaSecundaria(False) Then Return False

        If Not fun_DATAVIEW_Despesa_DespesaSecundaria(True) Then Return False

        ' parVersao goes unchanged to this builder and to the revenue nature builder further down.
        ' No other step receives it.
        If Not fun_DATAVIEW_Natureza_Despesa(parVersao) Then Return False

        If Not fun_DATAVIEW_ESTRUTURA_NATUREZA() Then Return False

        If Not fun_DATAVIEW_Natureza_Despesa_Relacionada() Then Return False

        If Not fun_DATAVIEW_Natureza_Receita_Relacionada() Then Return False

        If Not fun_DATAVIEW_Fonte_Destinacao_Relacionada() Then Return False

        If Not fun_DATAVIEW_Plano_Conta_Relacionada() Then Return False

        If Not fun_DATAVIEW_Receita() Then Return False

        If Not fun_DATAVIEW_Natureza_Receita(parVersao) Then Return False

        If Not fun_DATAVIEW_GA_Natureza_Receita() Then Return False

        If Not fun_DATAVIEW_GA_Natureza_Despesa() Then Return False

        If Not Fun_DATAVIEW_PPARETENCAO() Then Return False

        If Not fun_DATAVIEW_PPARATEIORETENCAO() Then Return False

        If Not fun_DATAVIEW_CategoriaEmpenho() Then Return False

        If Not fun_DATAVIEW_SC_Conta_Corrente() Then Return False

        If Not fun_DATAVIEW_Unidade_Gestora_Padrao() Then Return False

        If Not fun_DATAVIEW_Tipo_Recurso() Then Return False

        If Not fun_DATAVIEW_Tipo_Licitacao() Then Return False

        If Not fun_DATAVIEW_Tipo_Meta() Then Return False

        If Not fun_DATAVIEW_Caract_Peculiar() Then Return False

        If Not fun_DATAVIEW_Tipo_Despesa_Fundeb() Then Return False

        If Not fun_DATAVIEW_Tipo_Gasto_TCE() Then Return False

        If Not fun_DATAVIEW_Motivo_Dispensa() Then Return False

        If Not fun_DATAVIEW_CDTipo_Meta_Empenho() Then Return False

        If Not fun_DATAVIEW_NRTipo_Meta_Empenho() Then Return False

        If Not fun_DATAVIEW_CTB_Tipo_Meta_Empenho() Then Return False

        If Not fun_DATAVIEW_Meta_Empenho() Then Return False

        If Not fun_DATAVIEW_QTD_Despesa_Fundeb_Empenho() Then Return False

        If Not fun_DATAVIEW_Tipo_Despesa_Fundeb_Empenho() Then Return False

        If Not fun_DATAVIEW_Despesa_Empenho() Then Return False

        If Not fun_DATAVIEW_Movimento_Emissao_Empenho() Then Return False

        If Not fun_DATAVIEW_Centro_Custo_Empenho() Then Return False

        If Not fun_DATAVIEW_Mensagem_Empenho() Then Return False

        If Not fun_DATAVIEW_Tipo_Conta_Retencao() Then Return False

        If Not fun_DATAVIEW_Retencoes_Empenho() Then Return False

        ' Complete, budgetary and restos commitment views are built as separate consecutive steps.
        ' A failure in one prevents the ones after it.
        If Not fun_DATAVIEW_Empenho_Completo() Then Return False

        If Not fun_DATAVIEW_Empenho_Orcamentario_Completo() Then Return False

        If Not fun_DATAVIEW_Empenho_Restos_Completo() Then Return False

        If Not fun_DATAVIEW_Itens_Empenho() Then Return False

        If Not fun_DATAVIEW_Vencimentos_Empenho() Then Return False

        If Not fun_DATAVIEW_Parcelas_Empenho() Then Return False

        If Not fun_DATAVIEW_Liquidacao_Empenho_Exceto_Subempenho() Then Return False

        If Not fun_DATAVIEW_Tipo_Dotacao() Then Return False

        If Not fun_DATAVIEW_Tipo_Dotacao_TCE() Then Return False

        If Not fun_DATAVIEW_Tipo_Vinculo() Then Return False

        If Not fun_DATAVIEW_Tipo_Esfera() Then Return False

        If Not fun_DATAVIEW_Destino() Then Return False

        If Not fun_DATAVIEW_Codigo_Aplicacao() Then Return False

        If Not fun_DATAVIEW_Despesa_Completo() Then Return False

        ' The same two-call pattern as the secondary expense step: False first, then True. The
        ' Saldo_Despesa builder later follows the same pattern.
        If Not fun_DATAVIEW_Movimento(False) Then Return False

        If Not fun_DATAVIEW_Movimento(True) Then Return False

        If Not fun_DATAVIEW_Movimento_Restos() Then Return False

        If Not fun_DATAVIEW_SALDO_EMPENHO_RESTOS() Then Return False

        If Not fun_DATAVIEW_SALDO_DOCUMENTO_EXTRA() Then Return False

        If Not fun_DATAVIEW_Empenho() Then Return False

        If Not fun_DATAVIEW_Empenho_Extra() Then Return False

        If Not fun_DATAVIEW_Grupo_Assunto() Then Return False

        If Not fun_DATAVIEW_Movimento_Contrato() Then Return False

        If Not fun_DATAVIEW_Movimento_CC_TCE() Then Return False

        If Not fun_DATAVIEW_Movimento_CC_MSC() Then Return False

        ' This step takes explicit arguments: the entity name, an observation string that starts
        ' empty, the movement connection and a False flag. The other steps take none of these.
        Dim strNomeEntidade As String = "ContratoInicial"
        Dim strObservacao As String = ""
        If Not funTransfereTabelaPPA_CriaViewContratoInicial(strNomeEntidade, strObservacao, glbDatabaseMvtoODBC, False) Then Return False

        If Not fun_DATAVIEW_Retencao_Orcamentario() Then Return False

        If Not fun_DATAVIEW_Retencao_Orcamentario_Estorno() Then Return False

        If Not fun_DATAVIEW_Empenhado_Orcamentario() Then Return False

        If Not fun_DATAVIEW_Empenhado_Orcamentario_Estorno() Then Return False

        ' This is written as a block If, but it behaves exactly like the one-line checks around
        ' it.
        If Not fun_DATAVIEW_Liquidado_Orcamentario() Then
            Return False
        End If

        If Not fun_DATAVIEW_Liquidado_Orcamentario_Estorno() Then Return False

        If Not fun_DATAVIEW_Pagamento_Orcamentario() Then Return False

        If Not fun_DATAVIEW_Pagamento_Orcamentario_Estorno() Then Return False

        If Not fun_DATAVIEW_Liquidacao_Saldo_a_Pagar() Then Return False

        If Not fun_DATAVIEW_Retencao_Restos() Then Return False

        If Not fun_DATAVIEW_Retencao_Restos_Estorno() Then Return False

        If Not fun_DATAVIEW_Empenhado_Restos() Then Return False

        If Not fun_DATAVIEW_Empenhado_Restos_Estorno() Then Return False

        If Not fun_DATAVIEW_Liquidado_Restos() Then Return False

        If Not fun_DATAVIEW_Liquidado_Restos_Estorno() Then Return False

        If Not fun_DATAVIEW_Baixa_Restos() Then Return False

        If Not fun_DATAVIEW_Baixa_Restos_Estorno() Then Return False

        If Not fun_DATAVIEW_Pagamento_Restos() Then Return False

        If Not fun_DATAVIEW_Pagamento_Restos_Estorno() Then Return False

        If Not fun_DATAVIEW_Cancelamento_Restos() Then Return False

        If Not fun_DATAVIEW_Cancelamento_Restos_Estorno() Then Return False

        If Not fun_DATAVIEW_Retencao_Restos_Exercicios_Anteriores() Then Return False

        If Not fun_DATAVIEW_Retencao_Restos_Estorno_Exercicios_Anteriores() Then Return False

        If Not fun_DATAVIEW_Liquidado_Restos_Exercicios_Anteriores() Then Return False

        If Not fun_DATAVIEW_Liquidado_Restos_Estorno_Exercicios_Anteriores() Then Return False

        If Not fun_DATAVIEW_Baixa_Restos_Exercicios_Anteriores() Then Return False

        If Not fun_DATAVIEW_Baixa_Restos_Estorno_Exercicios_Anteriores() Then Return False

        If Not fun_DATAVIEW_Pagamento_Restos_Exercicios_Anteriores() Then Return False

        If Not fun_DATAVIEW_Pagamento_Restos_Estorno_Exercicios_Anteriores() Then Return False

        If Not fun_DATAVIEW_Cancelamento_Restos_Exercicios_Anteriores() Then Return False

        If Not fun_DATAVIEW_Cancelamento_Restos_Estorno_Exercicios_Anteriores() Then Return False

        ' PPA reference views (position, record type, legal change status) and the month view are
        ' created before the balance views that follow.
        If Not fun_DATAVIEW_PosicaoDadosPPA() Then Return False

        If Not fun_DATAVIEW_TipoRegistroPPA() Then Return False

        If Not fun_DATAVIEW_StatusAlteracaoLegalPPA() Then Return False

        If Not fun_DATAVIEW_Mes() Then Return False

        If Not fun_DATAVIEW_Saldo_Conta_Contabil() Then Return False

        If Not fun_DATAVIEW_SaldoContaContabilNivel() Then Return False

        If Not fun_DATAVIEW_SaldoContaContabilNivelAN14() Then Return False

        If Not fun_DATAVIEW_Saldo_Conta_Contabil_Toda_Situacao() Then Return False

        If Not fun_DATAVIEW_Saldo_Despesa(False) Then Return False

        If Not fun_DATAVIEW_Saldo_Despesa(True) Then Return False

        If Not fun_DATAVIEW_Saldo_Despesa_DespesaSecundaria_Nivel() Then Return False

        If Not fun_DATAVIEW_Saldo_Despesa_Consorcio() Then Return False

        If Not fun_DATAVIEW_Saldo_Integracao_AR() Then Return False

        If Not fun_DATAVIEW_Saldo_Receita() Then Return False

        If Not fun_DATAVIEW_Saldo_Programacao_Financeira() Then Return False

        If Not fun_DATAVIEW_Saldo_Cronograma_Desembolso() Then Return False

        If Not fun_DATAVIEW_Saldo_VPD() Then Return False

        If Not fun_DATAVIEW_Saldo_Obrigacao() Then Return False

        If Not fun_DATAVIEW_Recebimento_Extra() Then Return False

        If Not fun_DATAVIEW_Pagamento_Extra() Then Return False

        If Not fun_DATAVIEW_Recebimento_Extra_AN13() Then Return False

        ' Each AN13 function step runs right after the view step with the matching name, for
        ' receipts and then for payments.
        If Not fun_FC_RECEBIMENTO_EXTRA_AN13() Then Return False

        If Not fun_DATAVIEW_Pagamento_Extra_An13() Then Return False

        If Not fun_FC_PAGAMENTO_EXTRA_AN13() Then Return False

        'NOVA VIEW UTILIZADA NO ANEXO 13 DA VERSÃO 1.8.0
        If Not fun_CriaView_Anexo13() Then Return False

        If Not fun_DATAVIEW_SC_Fonte_Recurso() Then Return False

        If Not fun_DATAVIEW_SC_Categoria_Economica() Then Return False

        If Not fun_DATAVIEW_SC_ReceitasUnidOrcam() Then Return False

        If Not fun_DATAVIEW_ITENSCHEQUEOB() Then Return False

        If Not fun_DATAVIEW_Credor_UG_Padrao() Then Return False

        If Not fun_DATAVIEW_Projeto_Atividade_Destino() Then Return False

        If Not fun_DATAVIEW_Orgao() Then Return False

        If Not fun_DATAVIEW_Unidade() Then Return False

        If Not fun_DATAVIEW_Departamento() Then Return False

        If Not fun_DATAVIEW_Contrato() Then Return False

        If Not fun_DATAVIEW_Convenio() Then Return False

        If Not fun_DATAVIEW_Hierarquia_Plano_Conta() Then Return False

        If Not fun_DATAVIEW_Grupo_UG_Map() Then Return False

        If Not funCriaView_ArquivoAnexado() Then Return False

        If Not fun_FC_InStatusAL() Then Return False

        If Not fun_FC_Conta_Corrente_SC() Then Return False

        If Not fun_FC_Conta_Corrente_SC_2013() Then Return False

        If Not fun_FC_Conta_Corrente_SC_2014() Then Return False

        ' This step runs only when glbUFPrefeitura is "ES". For other states it is skipped and the
        ' chain continues with no failure.
        If glbUFPrefeitura = "ES" Then
            If Not fun_FC_Conta_Corrente_ES() Then Return False
        End If

        If Not fun_FC_RetornaListaNrSequenciaLiquidacao() Then Return False


        ' The monthly revenue balance function step comes before both monthly balance view steps.
        If Not fun_FC_BalanceteReceitaMensal() Then Return False

        If Not fun_DATAVIEW_Balancete_Despesa_Mensal() Then Return False

        If Not fun_DATAVIEW_Balancete_Receita_Mensal() Then Return False

        '************************* PPA **********************************************

        If Not fun_FC_PPAAprovado() Then Return False

        ' The PPA block builds version, validation and lookup functions, then the PPA content
        ' functions. Any False ends the build.
        If Not fun_FC_MaiorVersaoAprovadaPPA() Then Return False

        If Not fun_FC_AlteracaoLegalAprovada() Then Return False

        If Not fun_FC_ValidaPosicaoPPA() Then Return False

        If Not fun_FC_ValidaCondicaoPPA() Then Return False

        If Not fun_FC_BuscaVersaoPPA() Then Return False

        If Not fun_FC_PPADefinicaoProjAtividade() Then Return False

        If Not fun_FC_PPADefinicaoProjAtividadeItens() Then Return False

        If Not fun_FC_PPAProjetoAtividade() Then Return False

        If Not fun_FC_PPAPrograma() Then Return False

        If Not fun_FC_PPAEstimativaReceita() Then Return False

        If Not fun_FC_PPAValor() Then Return False

        If Not fun_FC_PPAIndicadores() Then Return False

        If Not fun_FC_PPAOrgaoUnidade() Then Return False

        If Not Fun_FC_PPAOrgaoUnidadeReferencia() Then Return False

        '********************* FIM PPA **********************************************

        If Not fun_FC_RetornacdUGExercicioAnterior() Then Return False

        '********************* INICIO LDO - PPA Parte recortada **********************************************

        If Not fun_FC_ValidaPosicaoLDO() Then Return False

        ' The LDO block repeats the PPA block's sequence of validation, version lookup and content
        ' functions under LDO names.
        If Not fun_FC_ValidaCondicaoLDO() Then Return False

        If Not fun_FC_BuscaVersaoLDO() Then Return False

        If Not fun_FC_LDODefinicaoProjAtividade() Then Return False

        If Not fun_FC_LDODefinicaoProjAtividadeItens() Then Return False

        If Not fun_FC_LDOProjetoAtividade() Then Return False

        If Not fun_FC_LDOPrograma() Then Return False

        If Not fun_FC_LDOEstimativaReceita() Then Return False

        If Not fun_FC_LDOValor() Then Return False

        If Not fun_FC_LDOIndicadores() Then Return False

        If Not fun_FC_LDOOrgaoUnidade() Then Return False

        '********************* Fim LDO - PPA Parte recortada **********************************************

        If Not fun_FC_BuscaCPFIdentificadorPessoa() Then Return False

        If Not fun_FC_RetiraAcento() Then Return False

        If Not funRetornacdAplicacao() Then Return False

        If Not funCodigoAplicacaoTodos() Then Return False

        If Not funRetornaIdcdAplicacao() Then Return False

        If Not funRetornaIdNaturezaDespesa() Then Return False

        If Not fun_DATAVIEW_Divida_Fundada() Then Return False

        ' This step runs through the CriptoGlobal object created at the top instead of a module
        ' function. Its False is treated like any other step failure.
        If Not lCriptoGlobal.RecriaStoredProcedureDeTodosCadastros() Then Return False
        If Not fun_FC_AcaoFormatado() Then Return False
        If Not fun_FC_CNPJCPFFormatado() Then Return False
        If Not Fun_FC_DateTimeToString() Then Return False

        If Not fun_FC_OrdemCronologicaPagamento() Then Return False

        If Not fun_DATAVIEW_PPACC_TCE() Then Return False

        If Not fun_DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA() Then Return False

        If Not fun_DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA() Then Return False

        If Not fun_fonterecurso_toda_situacao() Then Return False
        If Not fun_GP_DATAVIEW_DESPESAS_FUNDEB() Then Return False

        If Not fun_DATAVIEW_USUARIO() Then Return False

        If Not fun_DATAVIEW_LANCAMENTOPADRONIZADO() Then Return False

        ' The three FENRETEC view steps run consecutively, and each one is checked on its own.
        If Not fun_VW_FENRETEC_REGESFINGE_ULT_OCORRE() Then Return False
        If Not fun_VW_FENRETEC_REGESFINGE_OCORRE() Then Return False
        If Not fun_VW_FENRETEC_REGESFINGE_OCORRE_CANCELA() Then Return False

        ' Unlike the ES step, this one is called for every state. The RJ check happens inside the
        ' function, which returns True without doing anything outside RJ.
        If Not Fun_DATAVIEW_DOCTOSEMPENHO_RJ() Then Return False
        If Not Fun_DATAVIEW_Ingressos_TB() Then Return False

        If Not Fun_DATAVIEW_Dispendios_TB() Then Return False

        ' Reached only when all the steps above returned True.
        Return True

    End Function

    ''' <summary>
    ''' Referente ao Circular nº2 01 RJ, o campo Valor total deve ser preenchido com o documento cuja natureza do documento (NR
    ''' _NATUREZADOC) seja  de bilhete, folha de pagamento, diário, diversos, nota fiscal, recibo avulso igual select_NR_NATDOC from
    ''' RJ_NATUREZADOCUMENTO where NR_DESCRICAO ='Bilhete/Recibo Avulso' or NR_DESCRICAO ='Diários'or(NR_DESCRICAO  like 'Folha de
    ''' Pagamento%')or NR_DESCRICAO  like '%Diversos%'or NR_DESCRICAO = 'Nota fiscal' or NR_DESCRICAO ='Recibo Avulso'
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Fun_DATAVIEW_DOCTOSEMPENHO_RJ() As Boolean

        ' strSELECT holds the shared column list with a leading comma so it can be appended
        ' straight after each branch's Tipo literal. strGROUP_BY holds the WHERE filter as well as
        ' the GROUP BY, so each branch gets both from one string.
        Dim strSELECT As String = ""
        Dim strGROUP_BY As String = ""
        ' Returning True here keeps the caller's chain going in states other than RJ, and no view
        ' is created.
        If Not glbUFPrefeitura = "RJ" Then Return True

        strSELECT = strSELECT & "    , cdUnidadeGestora"
        strSELECT = strSELECT & "    , dtAnoEmpenho"
        strSELECT = strSELECT & "    , nrEmpenho"
        strSELECT = strSELECT & "    , nrSequenciaSubEmpenho"
        strSELECT = strSELECT & "    , idEmpenho"
        strSELECT = strSELECT & "    , dtMesMovimento"
        ' The WHERE text is added to strGROUP_BY before the GROUP BY text. Reversing these appends
        ' would produce invalid SQL.
        strGROUP_BY = strGROUP_BY & " WHERE VALIDO = -1"
        ' The sum is appended after all the grouping columns. Each row therefore has the five key
        ' columns plus the month, and then the total.
        strSELECT = strSELECT & "    , SUM(vlTotal) vlTotal"
        strGROUP_BY = strGROUP_BY & " GROUP BY cdUnidadeGestora"
        strGROUP_BY = strGROUP_BY & "        , dtAnoEmpenho"
        strGROUP_BY = strGROUP_BY & "        , nrEmpenho"
        strGROUP_BY = strGROUP_BY & "        , nrSequenciaSubEmpenho"
        strGROUP_BY = strGROUP_BY & "        , idEmpenho"
        strGROUP_BY = strGROUP_BY & "        , dtMesMovimento"

        ' Drop before create so that a rebuild replaces an existing view. The drop result is
        ' discarded, so when the view does not exist yet the creation still goes ahead.
        supExecutaSQL("DROP VIEW DATAVIEW_DOCTOSEMPENHO_RJ", 128, glbDataBaseTCODBC)
        ' The function's result is whatever the CREATE reports. Each branch tags its rows with a
        ' distinct Tipo literal, so UNION's duplicate removal never merges rows from different
        ' document tables. Within a branch, GROUP BY already makes the rows distinct. For
        ' RJ_DOCUMENTOBILHETE the branch reads: SELECT 'Bilhete' as Tipo, the key columns,
        ' SUM(vlTotal) vlTotal FROM RJ_DOCUMENTOBILHETE WHERE VALIDO = -1 GROUP BY the same key
        ' columns. The Recibo branch lists its columns itself because it sums vlRecibo, and it
        ' aliases that sum to vlTotal so its columns line up with the other branches.
        Fun_DATAVIEW_DOCTOSEMPENHO_RJ = supExecutaSQL("CREATE VIEW DATAVIEW_DOCTOSEMPENHO_RJ AS " & _
           "SELECT 'FolhaPagto' as Tipo" & strSELECT & _
           "  FROM RJ_DOCUMENTOFOLHAPAGTO" & _
        strGROUP_BY & _
        " UNION " & _
           "SELECT 'Bilhete' as Tipo" & strSELECT & _
           "  FROM RJ_DOCUMENTOBILHETE" & _
        strGROUP_BY & _
        " UNION " & _
           "SELECT 'Diarias' as Tipo" & strSELECT & _
           "  FROM RJ_DOCUMENTODIARIAS" & _
        strGROUP_BY & _
        " UNION " & _
           "SELECT 'Diversos' as Tipo" & strSELECT & _
           "  FROM RJ_DOCUMENTODIVERSOS" & _
        strGROUP_BY & _
        " UNION " & _
           "SELECT 'NotaFiscal' as Tipo" & strSELECT & _
           "  FROM RJ_DOCUMENTONOTAFISCAL" & _
        strGROUP_BY & _
        " UNION " & _
           "SELECT 'Recibo' as Tipo" & _
           "    , cdUnidadeGestora" & _
           "    , dtAnoEmpenho" & _
           "    , nrEmpenho" & _
           "    , nrSequenciaSubEmpenho" & _
           "    , idEmpenho" & _
           "    , dtMesMovimento" & _
           "    , SUM(vlRecibo) vlTotal" & _
           "  FROM RJ_DOCUMENTORECIBO" & _
        strGROUP_BY, 512, glbDataBaseTCODBC)

    End Function

    ''' <summary>
    ''' Builds a view that gives, for each funding source, the row valid for the current exercise.
    ''' It reads from the PPA database named by glbPrefixoPPA followed by "PPA".
    ''' </summary>
    Private Function fun_fonterecurso_toda_situacao() As Boolean
        Dim sql As New VBLibrary.AutoStringBuilder

        ' Same drop-then-create pattern as the RJ view, but against the movement connection. The
        ' drop result is ignored.
        supExecutaSQL("DROP VIEW FONTERECURSO_TODA_SITUACAO", 128, glbDatabaseMvtoODBC)

        ' The correlated subquery takes the latest dtVigencia whose year is not after
        ' glbExercicio, for the same cdFonteRecurso. With vigência years Y-3, Y-1 and Y+2 and an
        ' exercise of Y, only the Y-1 row is returned. A source whose every vigência is after the
        ' exercise year gets a NULL maximum, fails the equality and does not appear at all. Two
        ' rows that share the maximum date both appear.
        fun_fonterecurso_toda_situacao = supExecutaSQL(" CREATE VIEW FONTERECURSO_TODA_SITUACAO AS " + _
                        "  SELECT FR.* " + _
                            String.Format("    FROM {0}PPA.dbo.PPAFonteRecurso FR", glbPrefixoPPA) + _
                         "   WHERE FR.dtVigencia = (SELECT MAX(FR2.dtVigencia) " + _
                              String.Format("                            FROM {0}PPA.dbo.PPAFonteRecurso FR2 ", glbPrefixoPPA) + _
                              String.Format("                           WHERE YEAR(FR2.dtVigencia) <= {0}", glbExercicio) + _
                         "                             AND FR2.cdFonteRecurso = FR.cdFonteRecurso) ", 512, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Delegates to clsOrdemCronologicaDAO.CriaFuncaoMovimentacao and returns False when that call
    ''' fails, so the caller's chain stops.
    ''' </summary>
    Private Function fun_FC_OrdemCronologicaPagamento() As Boolean

        Dim lDAO As New clsOrdemCronologicaDAO

        If Not lDAO.CriaFuncaoMovimentacao() Then Return False

        Return True

    End Function

End Module
