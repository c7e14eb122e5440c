' Reads committed empenho data from the CP databases, joined to LC procurement processes and
' pedidos, and returns it as clsContainer result sets for emissions, liquidations and payments.
' Each query opens the CP bank for its exercise and builds one SQL string. The string combines
' this module's own clauses with shared fragments for the process/pedido source, the AJUSTE_EMP
' left join and the órgão/user filters. The result is loaded through glbDataBaseODBC, and the CP
' bank is closed afterwards when funIntegracaoCP reports integration for that exercise. The
' multi-exercise variants join one SELECT per exercise with UNION ALL and sort once. Errors are
' shown with supSMsgBox instead of being raised to the caller.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Module modCPLIBINT

#Region "Consultas CP (Concluidos Produção)"
    ''' <summary>
    ''' Emission query for one exercise: a single SELECT over pedidos that already carry a CP
    ''' empenho, with AJUSTE_EMP contract data. A failed bank open returns an empty container. If an
    ''' exception occurs before the function's name is assigned, the return value stays Nothing.
    ''' </summary>
    Public Function fugConsultaEmissaoEmpenhosCP(parExercicio As Short, parinUG As String, pardtAnoProcesso As Short, parNrProcesso As Integer,
                                                 parcdTipoProcesso As Short, parDtInicioEmissao As Date, parDtFimEmissao As Date,
                                                 Optional parNaoUsaDataCorte As Boolean = False, Optional parNrPedEmpenho As Integer = 0, Optional parAnoPedEmpenho As Integer = 0,
                                                 Optional parcdUG As Short = -1, Optional parPK_Contrato As Integer = 0, Optional parnrTermoAditivo As Integer = 0,
                                                 Optional parCdTipoModalidade As Short = 0) As clsContainer

        Dim strSQL As String = ""
        Dim rsDados As New clsContainer
        Dim strCorte As String = ""
        Try

            ' Runs before any bank is opened, as in the other public queries of this module.
            sugConfiguraPadraoConsulta()

            'Options para consulta de dados
            If Not funAbreBancoDadosCP("LCcetil", parExercicio) Then
                supSMsgBox("Erro na Abertura do banco " & "GARMETIX CP" & ".", vbExclamation)
                Return rsDados
            ElseIf glbNomeBancoCPE = vbNullString Then
                supSMsgBox("Erro na Abertura do banco CPE " & "GARMETIX CP" & ".", vbExclamation)
                Return rsDados
            ElseIf glbNomeBancoCPI = vbNullString Then
                supSMsgBox("Erro na Abertura do banco CPI " & "GARMETIX CP" & ".", vbExclamation)
                Return rsDados
            End If

            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= "    PEDIDO.NrProcesso"
            strSQL &= "   ,PEDIDO.cdTipoProcesso"
            strSQL &= "   ,PEDIDO.dtAnoProcesso"
            strSQL &= "   ,PEDIDO.nrEmpenho"
            strSQL &= "   ,PEDIDO.dtAnoEmpenho"
            strSQL &= "   ,PEDIDO.dtEmpenho"
            strSQL &= "   ,PEDIDO.cdFornecedor"
            strSQL &= "   ,PEDIDO.cdUnidadeGestora"
            strSQL &= "   ,PEDIDO.dtAnoEmpenhoCP"
            strSQL &= "   ,PEDIDO.nrEmpenhoCP"
            strSQL &= "   ,PEDIDO.EhRegistroPreco"
            strSQL &= "   ,PEDIDO.EhConcessao"
            strSQL &= "   ,PEDIDO.cdUnidadeGestoraDespesa"
            strSQL &= "   ,PEDIDO.idTipoEmpenho"
            strSQL &= "   ,PEDIDO.cdOrgaoReduzido"
            ' Pedido values win and AJUSTE_EMP fills the gaps. For example, a pedido with NULL
            ' AnoAjusteContrato but a linked instrument returns the instrument's
            ' DT_ANO_INSTRUMENTO_CONTRATUAL.
            strSQL &= "   ,COALESCE(PEDIDO.AnoAjusteContrato, AJUSTE_EMP.DT_ANO_INSTRUMENTO_CONTRATUAL) AS AnoAjusteContrato"
            strSQL &= "   ,COALESCE(PEDIDO.NumeroAjusteContrato, AJUSTE_EMP.NR_INSTRUMENTO_CONTRATUAL) AS NumeroAjusteContrato"
            ' With no termo aditivo on the joined ajuste, the date is the pedido's
            ' dtAjusteContrato, or else the contract signing date. When a termo aditivo exists,
            ' its DataAssinaturaTA is used even if the pedido has its own date.
            strSQL &= "   ,CASE WHEN AJUSTE_EMP.NR_TERMO_ADITIVO IS NULL"
            strSQL &= "         THEN COALESCE(PEDIDO.dtAjusteContrato, AJUSTE_EMP.DT_ASSINATURA_CONTRATO)"
            strSQL &= "        ELSE AJUSTE_EMP.DataAssinaturaTA"
            strSQL &= "        END As dtAjusteContrato"
            strSQL &= "   ,COALESCE(Pedido.PK_CONTRATO,AJUSTE_EMP.PK_CONTRATO) AS PK_CONTRATO"
            strSQL &= "   ,PEDIDO.NomeAjuste"

            'Carrega os dados do processo
            strSQL = strSQL & "     ,PROCESSO.cdTipoModalidade"
            strSQL = strSQL & "     ,PROCESSO.ValorLicitacao"
            strSQL = strSQL & "     ,PROCESSO.daObjeto"
            strSQL = strSQL & "     ,PROCESSO.tpCompra"
            strSQL = strSQL & "     ,PROCESSO.dtFaseProcesso"
            strSQL = strSQL & "     ,PROCESSO.nrModalidade "
            strSQL &= "     ,PROCESSO.PK_PROCESSO_LICITATORIO "

            strSQL &= "  ,AJUSTE_EMP.DT_ANO_INSTRUMENTO_CONTRATUAL as DTANOINSTRUMENTOCONTRATUAL"
            strSQL &= "  ,AJUSTE_EMP.NR_INSTRUMENTO_CONTRATUAL as NRINSTRUMENTOCONTRATUAL"
            strSQL &= "  ,AJUSTE_EMP.DT_ASSINATURA_CONTRATO as dtAssinaturaContratada"

            ' Only generation mode adds these columns, so callers in other modes must not read
            ' CD_TP_AJUSTE_PRESTACAOCONTAS from the result. COALESCE turns a NULL type into 0 in
            ' the output column only; the WHERE clauses below read the raw column.
            If glbConsultasCP = enuConsultasCP.enuConsultaGeracao Then
                strSQL = strSQL & "     ,COALESCE(PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS,0) AS CD_TP_AJUSTE_PRESTACAOCONTAS "
                strSQL = strSQL & "     ,PROCESSO.FL_INICIAIS_ENVIAR_AUDESP "

                '--------------------------------------------------
                'Obtem o status de conclusão no SIGEO
                strSQL &= "     ,PROCESSO.ID_CONCLUIDO"
                '--------------------------------------------------
            End If

            'Atributos de retorno
            strSQL &= "     ,PEDIDO.DATA_EMISSAO_EMPENHO AS dtEmissaoEmpenho"
            strSQL &= "     ,PROCESSO.dsTermoAditivo "
            strSQL &= "     ,PROCESSO.TP_ATUACAO "
            strSQL &= "     ,PROCESSO.INCREDENCIAMENTO "

            strSQL &= " FROM  "

            'Obtem SQL padrao
            strSQL = strSQL & fugGetSQLProcessosPedidosLC(parExercicio, parinUG, pardtAnoProcesso, parNrProcesso,
                                                          parcdTipoProcesso, parCdTipoModalidade, False)

            'Realiza LEFT JOIN com AJUSTE_EMP
            strSQL = strSQL & funRetornaSqlLeftJoinAjusteAudesp()

            '--------------------------------------------------

            'Informa os filtros
            strSQL = strSQL & " WHERE 1=1"

            'Usuário informou o número de empenho/ano.
            'Assim, o período a ser considerado para o empenho deve ser ignorado.
            If parNrPedEmpenho <> 0 Then
                strSQL = strSQL & " AND PEDIDO.nrEmpenho = " & parNrPedEmpenho
                strSQL = strSQL & " AND PEDIDO.dtAnoEmpenho = " & parAnoPedEmpenho
            End If

            'Filtra por unidade dos pedidos (empenho)
            If parcdUG > -1 Then
                strSQL = strSQL & " AND   PEDIDO.cdUnidadeGestoraDespesa = " & parcdUG
            ElseIf parinUG <> String.Empty Then
                strSQL = strSQL & " AND   PEDIDO.cdUnidadeGestoraDespesa IN " & parinUG
            End If

            'Para consultas de Emissoes, filtra por processo
            If parNrProcesso <> 0 Then
                strSQL = strSQL & " AND   PEDIDO.nrProcesso = " & parNrProcesso
            End If
            If pardtAnoProcesso <> 0 Then
                strSQL = strSQL & " AND   PEDIDO.dtanoProcesso = " & pardtAnoProcesso
            End If
            If parcdTipoProcesso <> 0 Then
                strSQL = strSQL & " AND   PEDIDO.cdTipoProcesso = " & parcdTipoProcesso
            End If

            'Se Pedido possui empenho
            strSQL = strSQL & " AND    PEDIDO.dtAnoEmpenhoCP <> 0 "
            strSQL = strSQL & " AND    PEDIDO.nrEmpenhoCP <>''"

            'Se informou um determinado contrato, busca todos os empenhos
            'ligados a ele, independente se o mesmo tiver data de emissao
            'diferente da solicitada'.
            If parPK_Contrato <> 0 Then
                ' The filter uses the same COALESCE as the PK_CONTRATO output column, so it
                ' matches what the caller sees in the result.
                strSQL = strSQL & " AND COALESCE(PEDIDO.PK_CONTRATO,AJUSTE_EMP.PK_CONTRATO) =" & parPK_Contrato

                'Assegura-se que se busca o instrumento contratual inicial e
                'todos os seus termos aditivos, caso seja parametrizada a
                'opcao de gerar um unico arquivo com todos os empenhos
                'realizados no periodo
                If parnrTermoAditivo = 0 Then
                    strSQL &= " AND (AJUSTE_EMP.NR_INSTRUMENTO_CONTRATUAL IS NULL "
                    strSQL &= "     OR AJUSTE_EMP.CD_TP_AJUSTE = 1)"
                Else
                    strSQL &= " AND (AJUSTE_EMP.NR_INSTRUMENTO_CONTRATUAL IS NULL"
                    strSQL &= "      OR (AJUSTE_EMP.CD_TP_AJUSTE = 2"
                    strSQL = strSQL & "          AND AJUSTE_EMP.NR_TERMO_ADITIVO = " & parnrTermoAditivo & "))"
                End If
            End If

            'Traz de fato somente os pedidos de empenho que atendem
            'aos requisitos esperados ano-base/periodo
            If parPK_Contrato = 0 And parnrTermoAditivo = 0 And parNrPedEmpenho = 0 Then
                'Para empenhos vinculados a instrumentos contratuais
                'informados, idenitifica-se pela DataAjusteContrato (DtAjusteContrato)
                'se os mesmos devem ou nao ser considerados na geracao.
                'Em caso dos demais tipos de empenho, considera-se a data de referencia
                'para o mesmo.

                strSQL &= " AND ((PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS = 1 "
                strSQL &= "       AND (AJUSTE_EMP.NR_INSTRUMENTO_CONTRATUAL IS NULL OR"
                strSQL = strSQL & "            COALESCE(AJUSTE_EMP.DataAssinaturaTA,AJUSTE_EMP.DT_ASSINATURA_CONTRATO) < " & supRetornaDataSQL(parDtInicioEmissao) & "))"
                strSQL &= "     OR (PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS = 2))"
            End If

            'Realiza o filtro por data de inicio e fim somente caso tenha sido definido
            If parDtInicioEmissao > #12/30/1899# And parDtFimEmissao > #12/30/1899# Then

                'Untar o filtro por data de corte AUDESP e filtro por periodo
                If Not parNaoUsaDataCorte Then
                    ' An empty cut date adds nothing. Otherwise type 1 or NULL processes need the
                    ' first non-null of TA date, contract date, pedido ajuste date and empenho
                    ' date to be on or after the cut. Type 2 processes compare only the emission
                    ' date.
                    strCorte = fugCarregaDataCorte_AUDESP()

                    If VB6Methods.Len6(strCorte) > 0 Then
                        strSQL = strSQL & " AND ((PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS = 1 OR PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS IS NULL)"
                        strSQL = strSQL & "  AND (COALESCE(COALESCE(COALESCE(AJUSTE_EMP.DataAssinaturaTA, AJUSTE_EMP.DT_ASSINATURA_CONTRATO), PEDIDO.DTAJUSTECONTRATO),PEDIDO.DTEMPENHO) >= " & supRetornaDataSQL(strCorte) & ")"
                        strSQL = strSQL & "  OR (PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS = 2 AND PEDIDO.DATA_EMISSAO_EMPENHO >= " & supRetornaDataSQL(strCorte) & "))"
                    End If

                End If

                ' A row qualifies if its emission date is inside the period, or, for type 1 or
                ' NULL processes, if its signing date is. That is the contract date without a TA,
                ' or the TA date with one. So an empenho emitted outside the period still appears
                ' when its contract was signed inside it.
                If parNrPedEmpenho = 0 And parPK_Contrato = 0 Then
                    strSQL = strSQL & " AND ((PEDIDO.DATA_EMISSAO_EMPENHO >= " & supRetornaDataSQL(parDtInicioEmissao) & " AND PEDIDO.DATA_EMISSAO_EMPENHO <= " & supRetornaDataSQL(parDtFimEmissao) & ")"

                    strSQL = strSQL & " OR ( (PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS = 1 OR PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS IS NULL) "
                    strSQL = strSQL & "      AND ((AJUSTE_EMP.NR_TERMO_ADITIVO IS NULL "
                    'Considera-se a DataAssinaturaTA.
                    'Gera todos os empenhos com data de assinatura do contrato no período parametrizado.
                    'Permite que seja gerado empenho com data de assinatura do contrato e emissão no período fora.
                    strSQL &= "               AND COALESCE(PEDIDO.dtAjusteContrato,AJUSTE_EMP.DT_ASSINATURA_CONTRATO)"
                    strSQL = strSQL & "                   BETWEEN " & supRetornaDataSQL(parDtInicioEmissao) & " AND " & supRetornaDataSQL(parDtFimEmissao) & ")"

                    strSQL = strSQL & "            OR (AJUSTE_EMP.NR_TERMO_ADITIVO IS NOT NULL "
                    strSQL = strSQL & "                AND AJUSTE_EMP.DataAssinaturaTA BETWEEN " & supRetornaDataSQL(parDtInicioEmissao) & " AND " & supRetornaDataSQL(parDtFimEmissao) & "))))"
                End If

            End If

            'Adiciona filtros por Orgao / Usuario
            strSQL = strSQL & funRetornaSqlFiltrosOrgaoUsuario("PEDIDO", TipoFiltroUsuarioOrgao.Pedido_Empenho)

            'Reorganização das linhas 
            strSQL = strSQL & " ORDER BY PEDIDO.dtAnoProcesso "
            strSQL = strSQL & "     ,PEDIDO.nrProcesso "
            strSQL = strSQL & "     ,PEDIDO.cdTipoProcesso "
            strSQL = strSQL & "     ,PEDIDO.dtanoempenho "
            strSQL = strSQL & "     ,PEDIDO.cdFornecedor "
            strSQL = strSQL & "     ,PEDIDO.nrEmpenho "

            'Options para consulta de dados
            rsDados.LoadFromSQL(strSQL, glbDataBaseODBC, 0, False)

            fugConsultaEmissaoEmpenhosCP = rsDados

            'Fecha o banco do CP como último passo de cada função
            If Integra.funIntegracaoCP(parExercicio) Then
                If Not funFechaBanco(True, True) Then
                    supSMsgBox("Erro no fechamento do banco " & "GARMETIX CP" & ".", vbExclamation)
                End If
            End If

        Catch ex As Exception
            ' The exception is swallowed; the caller gets rsDados if it was already assigned,
            ' otherwise Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Single-exercise form: wraps the year in a one-item list and delegates to the list overload,
    ''' so both share one code path.
    ''' </summary>
    Public Function fugConsultaLiquidacoesEmpenhosCP(parExercicio As Short, parinUG As String, pardtAnoProcesso As Short,
                                                     parNrProcesso As Integer, parcdTipoProcesso As Short, parDtInicioLiq As Date,
                                                     parDtFimLiq As Date, Optional parNaoUsaDataCorte As Boolean = False,
                                                     Optional parNrPedEmpenhoCP As Integer = 0, Optional parAnoPedEmpenhoCP As Integer = 0,
                                                     Optional parcdUG As Integer = 0, Optional parChamadoPorModProcessos As Boolean = False,
                                                     Optional parCdTipoModalidade As Short = 0) As clsContainer

        Return fugConsultaLiquidacoesEmpenhosCP(New List(Of Short) From {parExercicio}, parinUG, pardtAnoProcesso, parNrProcesso,
                                                parcdTipoProcesso, parDtInicioLiq, parDtFimLiq, parNaoUsaDataCorte,
                                                parNrPedEmpenhoCP, parAnoPedEmpenhoCP, parcdUG, parChamadoPorModProcessos,
                                                parCdTipoModalidade)

    End Function

    'Object: fugConsultaLiquidacoesEmpenhosCP()
    'Purpose: Carrega dados para geracao da audesp
    '         sobre liquidacao de empenhos
    Public Function fugConsultaLiquidacoesEmpenhosCP(parExercicio As List(Of Short), parinUG As String, pardtAnoProcesso As Short,
                                                     parNrProcesso As Integer, parcdTipoProcesso As Short, parDtInicioLiq As Date,
                                                     parDtFimLiq As Date, Optional parNaoUsaDataCorte As Boolean = False,
                                                     Optional parNrPedEmpenhoCP As Integer = 0, Optional parAnoPedEmpenhoCP As Integer = 0,
                                                     Optional parcdUG As Integer = 0, Optional parChamadoPorModProcessos As Boolean = False,
                                                     Optional parCdTipoModalidade As Short = 0) As clsContainer

        ' Builds one liquidation SELECT per exercise via
        ' funRetornaSQLConsultaLiquidacoesEmpenhosCP, glues them with UNION ALL, sorts and loads
        ' the result. Each per-year call opens that exercise's CP bank, and all banks are closed
        ' after loading. An empty list leaves only the ORDER BY text.
        Dim strSQL As String = ""
        Dim rsDados As New clsContainer
        Dim strUnion As String

        Try

            sugConfiguraPadraoConsulta()

            ' Concatenating Nothing adds no text, so the first SELECT has no leading UNION ALL.
            ' Every later one gets it, e.g. two exercises give SELECT1 UNION ALL SELECT2.
            strUnion = Nothing
            For Each AnoIntegracao As Short In parExercicio

                ' Each helper call opens that year's bank before building its text. The
                ' glbNomeBancoCPE prefix embedded in each SELECT is therefore the one current for
                ' that year.
                strSQL = strSQL & strUnion & funRetornaSQLConsultaLiquidacoesEmpenhosCP(AnoIntegracao, parinUG, pardtAnoProcesso, parNrProcesso,
                                                     parcdTipoProcesso, parDtInicioLiq, parDtFimLiq, parNaoUsaDataCorte,
                                                     parNrPedEmpenhoCP, parAnoPedEmpenhoCP, parcdUG, parChamadoPorModProcessos,
                                                     parCdTipoModalidade)
                strUnion = " UNION ALL "
            Next

            'Reorganização das linhas 
            strSQL = strSQL & " ORDER BY dtAnoProcesso "
            strSQL = strSQL & "     ,nrProcesso "
            strSQL = strSQL & "     ,dtanoempenho "
            strSQL = strSQL & "     ,cdFornecedor "
            strSQL = strSQL & "     ,nrEmpenho "

            'Options para consulta de dados
            rsDados.LoadFromSQL(strSQL, glbDataBaseODBC, 0, False)

            fugConsultaLiquidacoesEmpenhosCP = rsDados

            'Fecha o banco do CP como último passo de cada função
            For Each AnoIntegracao As Short In parExercicio
                If Integra.funIntegracaoCP(AnoIntegracao) Then
                    If Not funFechaBanco(True, True) Then
                        supSMsgBox("Erro no fechamento do banco " & "GARMETIX CP" & ".", vbExclamation)
                    End If
                End If
            Next

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns the liquidation SELECT text for one exercise, without ORDER BY. On a failed bank
    ''' open or an exception it returns an empty string after showing a message.
    ''' </summary>
    Private Function funRetornaSQLConsultaLiquidacoesEmpenhosCP(parExercicio As Integer, parinUG As String, pardtAnoProcesso As Short,
                                                     parNrProcesso As Integer, parcdTipoProcesso As Short, parDtInicioLiq As Date,
                                                     parDtFimLiq As Date, parNaoUsaDataCorte As Boolean,
                                                     parNrPedEmpenhoCP As Integer, parAnoPedEmpenhoCP As Integer,
                                                     parcdUG As Integer, parChamadoPorModProcessos As Boolean, parCdTipoModalidade As Short) As String

        Dim strSQL As String = ""
        Dim strCorte As String = ""

        ' The text below references only the CPE bank name, so the check after opening looks only
        ' at glbNomeBancoCPE. An empty name falls to the Else branch, shows a message and returns
        ' the empty string.
        Try

            'Options para consulta de dados
            If Not funAbreBancoDadosCP("LCcetil", CShort(parExercicio)) Then
                supSMsgBox("Erro na Abertura do banco " & "GARMETIX CP" & ".", vbExclamation)
                Return strSQL
            ElseIf Not glbNomeBancoCPE = vbNullString Then
            Else
                supSMsgBox("Erro na Abertura do banco " & "GARMETIX CP" & ".", vbExclamation)
                Return strSQL
            End If

            'Carrega o SQl com todos os atributos de processos + pedidos no banco do LC
            strSQL = "SELECT PEDIDO.* "

            'Carrega os dados do processo
            strSQL = strSQL & "  ,PROCESSO.cdTipoModalidade"
            strSQL = strSQL & "  ,PROCESSO.ValorLicitacao"
            strSQL = strSQL & "  ,PROCESSO.daObjeto"
            strSQL = strSQL & "  ,PROCESSO.dtFaseProcesso"
            strSQL = strSQL & "  ,PROCESSO.nrModalidade "
            strSQL &= "  ,PROCESSO.PK_PROCESSO_LICITATORIO "

            strSQL &= "  ,AJUSTE_EMP.DT_ANO_INSTRUMENTO_CONTRATUAL AS DTANOINSTRUMENTOCONTRATUAL"
            strSQL &= "  ,AJUSTE_EMP.NR_INSTRUMENTO_CONTRATUAL  AS NRINSTRUMENTOCONTRATUAL"
            strSQL &= "  ,AJUSTE_EMP.DT_ASSINATURA_CONTRATO AS dtAssinaturaContratada"
            strSQL &= "  ,AJUSTE_EMP.PK_CONTRATO "

            '--------------------------------------------------
            strSQL &= "  ,PROCESSO.ID_CONCLUIDO "

            strSQL &= "  ,PROCESSO.TP_ATUACAO "
            strSQL &= "  ,PROCESSO.INCREDENCIAMENTO "
            strSQL &= "  ,PROCESSO.dsTermoAditivo "

            ' Counts ITEMDESPESA rows for the same process key. A value of 0 means the process has
            ' no expense items.
            strSQL &= "     ,(SELECT COUNT(DTANOPROCESSO) X"
            strSQL &= "       FROM ITEMDESPESA ID"
            strSQL &= "       WHERE ID.DTANOPROCESSO = PROCESSO.DTANOPROCESSO"
            strSQL &= "         AND ID.CDTIPOPROCESSO = PROCESSO.CDTIPOPROCESSO"
            strSQL &= "         AND ID.NRPROCESSO = PROCESSO.NRPROCESSO"
            strSQL &= "      ) POSSUI_DESPESA"


            ' Generation mode adds these columns, and NULL types appear as 0 in the output.
            If glbConsultasCP = enuConsultasCP.enuConsultaGeracao Then
                strSQL = strSQL & "  ,COALESCE(PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS,0) AS CD_TP_AJUSTE_PRESTACAOCONTAS "
                strSQL = strSQL & "  ,PROCESSO.FL_INICIAIS_ENVIAR_AUDESP "
            End If

            strSQL = strSQL & "  ,EMPENHO.dtEmissaoEmpenho"
            strSQL = strSQL & "  ,VALORESEMPENHO.vlEmpenhado"

            strSQL = strSQL & "  ,LIQ.cdUnidadeGestora as cdUnidadeGestoraMovto "
            strSQL = strSQL & "  ,LIQ.nrSequencia "
            strSQL = strSQL & "  ,LIQ.dtMovimento "
            strSQL = strSQL & "  ,LIQ.vlLiquidado "
            strSQL = strSQL & "  ,LIQ.vlEstorno"
            ' A scalar subquery for the contract's unit. It is NULL when the pedido has no
            ' AJUSTE_EMP match.
            strSQL = strSQL & ", (select cdUnidadeGestora from CONTRATO where PKID = AJUSTE_EMP.PK_CONTRATO)"
            strSQL = strSQL & " as cdUGContrato "

            'Da FROM com todos os processos que correspondem aos filtros
            'e os respectivos pedidos referentes ao processo
            strSQL = strSQL & " FROM  "
            ' Unlike the emission query, the caller's parChamadoPorModProcessos flag is forwarded
            ' to the shared FROM fragment.
            strSQL = strSQL & fugGetSQLProcessosPedidosLC(CShort(parExercicio), parinUG, pardtAnoProcesso, parNrProcesso,
                                                  parcdTipoProcesso, parCdTipoModalidade, parChamadoPorModProcessos)

            'Para encontrar os empenhos correspondentes aos pedidos
            strSQL = strSQL & " JOIN " & glbNomeBancoCPE & ".dbo.EMPENHO "
            strSQL = strSQL & "ON EMPENHO.cdUnidadeGestoraOriginal = PEDIDO.cdUnidadeGestoraDespesa AND "
            strSQL = strSQL & "   EMPENHO.dtAnoEmissao     = PEDIDO.dtAnoEmpenhoCP AND "
            strSQL = strSQL & "   EMPENHO.nrEmpenho        = PEDIDO.nrEmpenhoCP "

            '---------------
            'Para obter o valor empenhado
            strSQL = strSQL & " INNER JOIN " & glbNomeBancoCPE & ".dbo.VALORESEMPENHO"
            ' Only sequence 0 rows of VALORESEMPENHO are joined, so subempenho sequences do not
            ' add value rows per liquidation.
            strSQL = strSQL & "    ON VALORESEMPENHO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora"
            strSQL = strSQL & "   AND VALORESEMPENHO.dtAnoEmissao = EMPENHO.dtAnoEmissao"
            strSQL = strSQL & "   AND VALORESEMPENHO.nrEmpenho = EMPENHO.nrEmpenho"
            strSQL = strSQL & "   AND VALORESEMPENHO.nrSequenciaSubempenho = 0"

            '-------------------------------------------------------------------
            'Passando a utilizar join por conta do desempenho quando existe período
            '-------------------------------------------------------------------
            'Buscar data da emissão do empenho
            '-------------------------------------------------------------------            
            strSQL = strSQL & " JOIN ( "
            strSQL = strSQL & "  SELECT cdUnidadeGestora "
            strSQL = strSQL & "     ,dtAnoEmissao "
            strSQL = strSQL & "     ,nrempenho "
            strSQL = strSQL & "     ,dtmovimento "
            strSQL = strSQL & "     ,nrSequencia "
            strSQL = strSQL & "     ,nrSequenciaSistema "
            strSQL = strSQL & "     ,vlLiquidado "
            ' VlEstorno sums the movements flagged idEstorno = 1 whose nrSequenciaSistema points
            ' at this movement's nrSequencia in the same unit. For example, estornos of 30 and 20
            ' against sequence 10 give 50, and none gives 0 through COALESCE.
            strSQL = strSQL & "     ,(SELECT COALESCE(SUM(vlMovimento), 0) "

            '-------------------------------------------------------------------
            'Obtem o valor estornado relacionado ao movimento de estorno.
            '-------------------------------------------------------------------
            strSQL = strSQL & "       FROM " & glbNomeBancoCPE & ".dbo.DATAVIEW_MOVIMENTO EST "
            strSQL = strSQL & "       WHERE EST.cdUnidadeGestora = MOV.cdUnidadeGestora "
            strSQL = strSQL & "           AND EST.nrSequenciaSistema = MOV.nrSequencia "
            strSQL = strSQL & "           AND EST.idEstorno = 1 "
            strSQL = strSQL & "      ) AS VlEstorno "

            strSQL = strSQL & "  FROM " & glbNomeBancoCPE & ".dbo.DATAVIEW_MOVIMENTO MOV "

            'Sinal estático por conta do campo de data em DATAVIEW_MOVIMENTO
            strSQL = strSQL & "  WHERE COALESCE(vlLiquidado, 0) <> 0 "
            strSQL = strSQL & "  ) AS LIQ "

            strSQL = strSQL & "ON LIQ.cdUnidadeGestora = EMPENHO.cdUnidadeGestora AND "
            strSQL = strSQL & "   LIQ.dtAnoEmissao = EMPENHO.dtAnoEmissao AND "
            strSQL = strSQL & "   LIQ.nrEmpenho = EMPENHO.nrEmpenho "

            'Realiza LEFT JOIN com AJUSTE_EMP
            strSQL = strSQL & funRetornaSqlLeftJoinAjusteAudesp()

            'Informa os filtros
            strSQL = strSQL & " WHERE 1=1"

            'Usuário informou o número de empenho/ano, então desconsidera as datas.
            If parNrPedEmpenhoCP <> 0 Then
                strSQL = strSQL & " AND PEDIDO.nrEmpenhoCP = " & parNrPedEmpenhoCP
                strSQL = strSQL & " AND PEDIDO.cdUnidadeGestoraDespesa = " & parcdUG
                strSQL = strSQL & " AND PEDIDO.dtAnoEmpenhoCP = " & parAnoPedEmpenhoCP
            ElseIf parinUG <> String.Empty Then
                strSQL = strSQL & " AND   PEDIDO.cdUnidadeGestoraDespesa IN " & parinUG
            End If

            ' Zero in any process key means that key is not filtered.
            If parNrProcesso <> 0 Then
                strSQL = strSQL & " AND   PEDIDO.nrProcesso = " & parNrProcesso
            End If
            If pardtAnoProcesso <> 0 Then
                strSQL = strSQL & " AND   PEDIDO.dtanoProcesso = " & pardtAnoProcesso
            End If
            If parcdTipoProcesso <> 0 Then
                strSQL = strSQL & " AND   PEDIDO.cdTipoProcesso = " & parcdTipoProcesso
            End If
            '-------------------------------------------------------------
            'Elimina a rotina da data por conta da query com período.
            '-------------------------------------------------------------

            If parDtInicioLiq > #12/30/1899# And parDtFimLiq > #12/30/1899# And parNrPedEmpenhoCP = 0 Then
                'Untar filtro por Data de Movimento (liq.)
                strSQL = strSQL & " AND LIQ.DtMovimento >= " & supRetornaDataSQL(parDtInicioLiq) & " AND LIQ.dtMovimento <= " & supRetornaDataSQL(parDtFimLiq)

                ' Reached only when both dates are past the OLE zero date and no specific empenho
                ' was given; the movement date range has then already been added. The date cut
                ' applies unless the caller disables it.
                If Not parNaoUsaDataCorte Then

                    strCorte = fugCarregaDataCorte_AUDESP()

                    ' With a cut date, the same type 1/NULL and type 2 rules as the emission query
                    ' apply. Without one, only empenhos emitted in this exercise's year are kept,
                    ' so each UNION ALL part lists its own year's empenhos.
                    If VB6Methods.Len6(strCorte) > 0 Then
                        strSQL = strSQL & " AND ((PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS = 1 OR PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS IS NULL)"
                        strSQL = strSQL & "  AND (COALESCE(COALESCE(COALESCE(AJUSTE_EMP.DataAssinaturaTA, AJUSTE_EMP.DT_ASSINATURA_CONTRATO),PEDIDO.DTAJUSTECONTRATO), PEDIDO.DTEMPENHO) >= " & supRetornaDataSQL(strCorte) & ")"
                        strSQL = strSQL & "  OR (PROCESSO.CD_TP_AJUSTE_PRESTACAOCONTAS = 2 AND PEDIDO.DATA_EMISSAO_EMPENHO >= " & supRetornaDataSQL(strCorte) & "))"

                    Else
                        'Desconsidera-se o ano do empenho para poder buscar as liquidações
                        'que ocorreram no período, independente do ano ao qual o empenho
                        'está vinculado inicialmente.
                        'Deve-se considerar somente o ano de emissao do empenho (dsAmbito)
                        strSQL = strSQL & " AND YEAR(EMPENHO.dtEmissaoEmpenho) = " & parExercicio
                    End If
                End If

            End If

            'Adiciona filtros por Orgao / Usuario
            strSQL = strSQL & funRetornaSqlFiltrosOrgaoUsuario("PEDIDO", TipoFiltroUsuarioOrgao.Pedido_Empenho)

            ' The text has no ORDER BY, so the caller can join several years with UNION ALL before
            ' sorting once.
            Return strSQL

        Catch ex As Exception
            ' An exception yields an empty string, which the caller still concatenates into the
            ' union.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Single-exercise form: wraps the year in a one-item list and delegates to the list overload.
    ''' </summary>
    Public Function fugConsultaPagamentosEmpenhosCP(parExercicio As Short, parinUG As String, pardtAnoProcesso As Short, parNrProcesso As Integer,
                                                    parcdTipoProcesso As Short, parDtInicioPag As Date, parDtFimPag As Date,
                                                    Optional parNaoUsaDataCorte As Boolean = False, Optional parCdTipoModalidade As Short = 0) As clsContainer

        Return fugConsultaPagamentosEmpenhosCP(New List(Of Short) From {parExercicio}, parinUG, pardtAnoProcesso, parNrProcesso,
                                               parcdTipoProcesso, parDtInicioPag, parDtFimPag, parNaoUsaDataCorte, parCdTipoModalidade)

    End Function

    'Object: fugConsultaPagamentosEmpenhosCP
    'Purpose: Carrega dados para geracao da audesp
    '         sobre pagamento de empenhos
    Public Function fugConsultaPagamentosEmpenhosCP(parExercicio As List(Of Short), parinUG As String, pardtAnoProcesso As Short, parNrProcesso As Integer,
                                                    parcdTipoProcesso As Short, parDtInicioPag As Date, parDtFimPag As Date,
                                                    Optional parNaoUsaDataCorte As Boolean = False, Optional parCdTipoModalidade As Short = 0) As clsContainer

        ' Payment counterpart of the liquidation list overload. It builds one SELECT per exercise
        ' through funRetornaSQLConsultaPagamentosEmpenhosCP, joins them with UNION ALL, sorts,
        ' loads and then closes the banks.
        Dim strSQL As String = ""
        Dim rsDados As New clsContainer
        Dim strUnion As String

        Try

            sugConfiguraPadraoConsulta()

            strUnion = Nothing
            For Each AnoIntegracao As Short In parExercicio

                ' The first pass prepends nothing because strUnion starts as Nothing; each later
                ' exercise is prefixed with UNION ALL.
                strSQL = strSQL & strUnion & funRetornaSQLConsultaPagamentosEmpenhosCP(AnoIntegracao, parinUG, pardtAnoProcesso, parNrProcesso,
                                                         parcdTipoProcesso, parDtInicioPag, parDtFimPag,
                                                         parNaoUsaDataCorte, parCdTipoModalidade)
                strUnion = " UNION ALL "
            Next

            'Reorganização das linhas 
            strSQL = strSQL & " ORDER BY dtAnoProcesso "
            ' These sort names are unqualified because they apply to the combined union result, so
            ' every per-year payment SELECT must expose them.
            strSQL = strSQL & "     ,nrProcesso "
            strSQL = strSQL & "     ,dtanoempenho "
            strSQL = strSQL & "     ,cdFornecedor "
            strSQL = strSQL & "     ,nrEmpenho "

            'Options para consulta de dados
            rsDados.LoadFromSQL(strSQL, glbDataBaseODBC, 0, False)

            ' Assigned right after loading, so a failure while closing banks still returns the
            ' loaded data.
            fugConsultaPagamentosEmpenhosCP = rsDados

            'Fecha o banco do CP como último passo de cada função
            For Each AnoIntegracao As Short In parExercicio
                ' Banks are closed only after the union query has run, and only for exercises
                ' integrated with CP.
                If Integra.funIntegracaoCP(AnoIntegracao) Then
                    If Not funFechaBanco(True, True) Then
                        supSMsgBox("Erro no fechamento do banco " & "GARMETIX CP" & ".", vbExclamation)
                    End If
                End If
            Next

        Catch ex As Exception
            ' The exception is swallowed; the caller gets rsDados if it was already assigned,
            ' otherwise Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
#End Region

End Module
