' Builds, without running it, the SQL text that lists the items of one bidding process that a
' supplier can still put on a contract, with unit price, total value, quantity and remaining
' balance per despesa, fonte de recurso, aplicação, lote and item. The process number is first
' resolved to its internal id. That id decides whether prices come from the credenciamento
' proposal view, filtered by supplier and optionally by contract start date, or from the
' supplier's winning proposal. Amounts and quantities already contracted are taken away through
' correlated subqueries on CONTRATO_ITEM, and suspended quantities are added back.
Imports System.Text
Imports [AS].Comum
Imports [AS].Comum.clsFuncoes
Imports [AS].Comum.modEnuProcessoLC
Imports [AS].Comum.clsSQL
Imports VBLibrary.clsDAODb
Imports VBLibrary.clsIDAODb
Imports VBLibrary.clsTipoDado
Imports SULibrary.modSULIB
Imports [AS].Comum.modExecuta
Imports LC.Resources.strContrato
Imports LC.Resources.strForm
Imports LC.Resources.strRelatorio

Partial Public Class clsContrato
	Implements clsIConsulta

    ''' <summary>
    ''' Returns the query as a string. Every parameter value is spliced in as a literal. Zero or
    ''' empty values for despesa, fonte, lote and item mean that filter is skipped. If the user's
    ''' allowed UG list cannot be built, the function leaves early and returns Nothing, so a caller
    ''' must expect either a full query or Nothing.
    ''' </summary>
    Private Function _montaSqlItensConsultaNovoContratoItem(ByVal parTIPO As String, ByVal parCdFornecedor As Integer, ByVal pardtAnoProcesso _
                                                           As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short, ByVal _
                                                           pardtAnoContrato As Short, ByVal parnrContrato As Integer, ByVal parcdDespesa As _
                                                           Integer, ByVal parcdFonteRecurso As Integer, ByVal parLote As String, ByVal _
                                                           parNrItem As Integer, ByVal parDtInicioContrato As String, ByVal parcdUnidadeGestora _
                                                           As Short, ByVal parTipoCredenciamento As enuTipoCredenciamento) As String

        Dim sql As String = String.Empty

        ' Receives the comma-separated UG list from funRetornaUGsPermitidasXUsuario further down
        ' and is used only inside the IN clause on DESPESA.cdUnidadeGestora.
        Dim whereUg As String = ""

        ' The internal process id serves two purposes: it decides EhCredenciamento, and it filters
        ' the credenciamento proposal view in the derived-table join built near the end.
        Dim pkidIdentificacao As Integer = GetIDProcessoFromNumero(pardtAnoProcesso, parcdTipoProcesso, parNrProcesso)

        Dim EhCredenciamento As Boolean = clsCredenciamentoUtils.ProcessoEhTipoCredenciamento(pkidIdentificacao)
        ' The three flags have separate jobs. ehChamada, meaning either the process is
        ' credenciamento or the caller passed enuCredenciamento, only picks the reference-price
        ' branch. EhCredenciamento alone picks the proposal join and the extra supplier filters.
        ' parTipoCredenciamento alone switches off the "already contracted" subtractions.
        Dim ehChamada As Boolean = EhCredenciamento Or parTipoCredenciamento = enuTipoCredenciamento.enuCredenciamento

        ' Marcado and PKID are constant zeros for every row this query returns.
        sql = "SELECT 0 as Marcado, 0 PKID"

        sql &= " , PROCESSO.cdUnidadeGestora AS CD_UG "

        sql &= " , DESPESA.cdUnidadeGestora AS CD_UG_DESPESA "
        'Imaginando que todo credenciado contrata por instrumento contratual (exceto convenio e compra direta)
        sql &= " , 1 AS tp_Instrumento_Contratual "
        sql &= " , PROPOSTA.cdFornecedor AS cd_Fornecedor "

        sql &= " , PROCESSO.dtAnoProcesso AS dt_Ano_Processo "
        sql &= " , PROCESSO.nrProcesso AS nr_Processo "
        sql &= " , PROCESSO.cdTipoProcesso AS cd_Tipo_Processo "
        sql &= " , PROCESSO.cdTipoModalidade AS cd_Tipo_Modalidade "
        sql &= " , 0 DT_ANO_EMPENHO_RP "
        sql &= " , 0 NR_EMPENHO_RP "
        sql &= " , DESPESA.cdDespesa AS cd_Despesa "
        sql &= " , FR.cdFonteRecurso AS cd_Fonte_Recurso "
        ' The abbreviated fonte column keeps the first 3 characters of cdFonteRecurso for
        ' exercises up to 2012 and the first 4 characters from then on. The choice depends on the
        ' global exercise year, not on the process year.
        If modLCLIB.glbExercicio <= 2012 Then
            sql &= " , LEFT(FR.cdFonteRecurso, 3) as cd_Fonte_RecursoXX "
        Else
            sql &= " , LEFT(FR.cdFonteRecurso, 4) as cd_Fonte_RecursoXX "
        End If
        sql &= " , CA.cdAplicacao AS cd_Aplicacao "
        sql &= " , ID.NUMERO_LOTE AS NR_LOTE "
        sql &= " , ID.NUMERO_ITEM AS NR_ITEM "

        sql &= " , ID.CODIGO_MATERIAL AS cd_Material "
        sql &= " , UNIDADEMEDIDA.sgUnidadeMedida AS sg_Unidade "
        sql &= " , PRODUTO.dsMaterial as ds_Material "
        sql &= " , ID.DESCRICAO_LOTE as nm_lote "
        ' The reference-price branch runs only when a contract start date is supplied. Without a
        ' date, even a credenciamento falls through to the value and balance computation below.
        If (ehChamada) And parDtInicioContrato <> String.Empty Then
            'na reta final da chamada, pegar valor de referencia
            sql &= " , COALESCE((SELECT TOP 1 VL_REFERENCIA"
            sql &= "               FROM MANUTENCAO_VALOR_REFERENCIA"
            sql &= "              WHERE DT_ANO_PROCESSO = Processo.dtAnoProcesso"
            sql &= "                AND NR_PROCESSO = PROCESSO.nrProcesso"
            sql &= "                AND NR_LOTE = ID.NUMERO_LOTE"
            sql &= "                AND NR_ITEM = ID.NUMERO_ITEM"
            sql &= "                AND DT_REFERENCIA <= " & DataToSQL(parDtInicioContrato)
            sql &= "              ORDER BY DT_REFERENCIA DESC), PROPOSTA.vlCotacaoProposta) AS VL_UNITARIO"

            ' Repeats the same reference lookup and multiplies it by the item quantity, so 50
            ' units at a reference of 10 give 500. With no reference, the result is quantity times
            ' quote.
            sql &= " , (ID.QUANTIDADE * COALESCE((SELECT TOP 1 VL_REFERENCIA"
            sql &= "                                     FROM MANUTENCAO_VALOR_REFERENCIA"
            sql &= "                                    WHERE DT_ANO_PROCESSO = Processo.dtAnoProcesso"
            sql &= "                                      AND NR_PROCESSO = PROCESSO.nrProcesso"
            sql &= "                                      AND NR_LOTE = ID.NUMERO_LOTE"
            sql &= "                                      AND NR_ITEM = ID.NUMERO_ITEM"
            sql &= "                                      AND DT_REFERENCIA <= " & DataToSQL(parDtInicioContrato)
            sql &= "                                    ORDER BY DT_REFERENCIA DESC), PROPOSTA.vlCotacaoProposta)) AS vl_Total_Item"
            sql &= " , 0 as vl_Saldo_AContratar" 'naoSabemos
            ' Returns the id of the same reference row that priced the item. Because this subquery
            ' has no COALESCE, the column is NULL when no reference qualifies, unlike the 0
            ' produced by the other branch.
            sql &= " , (SELECT TOP 1 ID"
            sql &= "               FROM MANUTENCAO_VALOR_REFERENCIA"
            sql &= "              WHERE DT_ANO_PROCESSO = Processo.dtAnoProcesso"
            sql &= "                AND NR_PROCESSO = PROCESSO.nrProcesso"
            sql &= "                AND NR_LOTE = ID.NUMERO_LOTE"
            sql &= "                AND NR_ITEM = ID.NUMERO_ITEM"
            sql &= "                AND DT_REFERENCIA <= " & DataToSQL(parDtInicioContrato)
            sql &= "              ORDER BY DT_REFERENCIA DESC) AS FK_MANUTENCAO_VALOR_REFERENCIA"
        Else
            ' Items whose execution type is TipoExecucao.Obra are measured by value rather than by
            ' quantity, so their unit price starts from the item's total value ID.VALOR. Other
            ' items use the proposal quote.
            sql &= ", CASE WHEN TE.CODIGO = " & TipoExecucao.Obra & " THEN ID.VALOR"

            ' The deduction is appended only when the caller did not pass enuCredenciamento;
            ' otherwise Obra items keep their full value.
            If (Not parTipoCredenciamento = enuTipoCredenciamento.enuCredenciamento) Then

                sql &= " - "
                sql &= "   (SELECT COALESCE(SUM(CONTRATO_ITEM.VL_UNITARIO),0) AS VL_UNITARIO "
                sql &= "    FROM CONTRATO_ITEM "
                sql &= "    WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSO.dtAnoProcesso "
                sql &= "      AND CONTRATO_ITEM.NR_PROCESSO = PROCESSO.nrProcesso "
                sql &= "      AND CONTRATO_ITEM.CD_FORNECEDOR = PROPOSTA.cdFornecedor "
                sql &= "      AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "
                sql &= "      AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso "
                sql &= "      AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao "
                sql &= "      AND CONTRATO_ITEM.NR_LOTE = ID.NUMERO_LOTE "
                sql &= "      AND CONTRATO_ITEM.NR_ITEM = ID.NUMERO_ITEM "
                ' When adding an item to an existing contract, only contract items from other
                ' contract numbers in the same contract year are summed. The condition is an AND
                ' of both tests, so contract items from other years are not deducted at all in
                ' this mode.
                If parTIPO = "AdicionaItem" And parnrContrato <> 0 Then
                    sql &= "  AND (CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL <> " & parnrContrato
                    sql &= "  AND CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoContrato & " )"
                End If
                ' For credenciamento processes, the deduction is also restricted to the supplier
                ' passed in as a literal.
                If EhCredenciamento Then
                    sql &= "  AND CONTRATO_ITEM.CD_FORNECEDOR = " & parCdFornecedor
                End If
                sql &= "   ) "
                'itens suspensos tambem foram ja executados???
                sql &= " + "
                sql &= "   (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS QT_ITEM_SUSPENSO "
                sql &= "      FROM CONTRATO_SUSPENSAO_ITEM   "
                sql &= "    INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
                sql &= "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSO.dtAnoProcesso "
                sql &= "       AND CONTRATO_ITEM.NR_PROCESSO = PROCESSO.nrProcesso "
                sql &= "       AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "
                sql &= "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso "
                sql &= "       AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao "
                sql &= "       AND CONTRATO_ITEM.NR_LOTE = ID.NUMERO_LOTE "
                sql &= "       AND CONTRATO_ITEM.NR_ITEM = ID.NUMERO_ITEM "
                If EhCredenciamento Then
                    sql &= "  AND CONTRATO_ITEM.CD_FORNECEDOR = " & parCdFornecedor
                End If
                sql &= "   ) "
            End If

            sql &= " ELSE "
            sql &= "     PROPOSTA.vlCotacaoProposta "
            sql &= " END AS VL_UNITARIO "

            sql &= ", CASE WHEN TE.CODIGO = " & TipoExecucao.Obra & " THEN "
            ' The Obra total scales the item value by the ratio of quote to the homologated unit
            ' value, computed in DECIMAL(18,8) and rounded to 4 places. For example, 1000 × (90 /
            ' 100) = 900. A NULL result becomes 0 before the same contracted and suspended
            ' adjustments are applied.
            sql &= "     COALESCE(ROUND((CAST(ID.VALOR AS DECIMAL(18, 8)) * (CAST(PROPOSTA.vlCotacaoProposta AS DECIMAL(18, 8)) / CAST(IO.VALOR_UNITARIO AS DECIMAL(18, 8)))), 4), 0)"

            If (Not parTipoCredenciamento = enuTipoCredenciamento.enuCredenciamento) Then
                sql &= " - "
                sql &= "   (SELECT COALESCE(SUM(CONTRATO_ITEM.VL_UNITARIO),0) AS VL_UNITARIO "
                sql &= "    FROM CONTRATO_ITEM "
                sql &= "    WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSO.dtAnoProcesso "
                sql &= "      AND CONTRATO_ITEM.NR_PROCESSO = PROCESSO.nrProcesso "
                sql &= "      AND CONTRATO_ITEM.CD_FORNECEDOR = PROPOSTA.cdFornecedor "
                sql &= "      AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "
                sql &= "      AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso "
                sql &= "      AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao "
                sql &= "      AND CONTRATO_ITEM.NR_LOTE = ID.NUMERO_LOTE "
                sql &= "      AND CONTRATO_ITEM.NR_ITEM = ID.NUMERO_ITEM "
                If parTIPO = "AdicionaItem" And parnrContrato <> 0 Then
                    sql &= "  AND (CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL <> " & parnrContrato
                    sql &= "  AND CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoContrato & " )"
                End If
                If EhCredenciamento Then
                    sql &= "  AND CONTRATO_ITEM.CD_FORNECEDOR = " & parCdFornecedor
                End If
                sql &= "   ) "
                'itens suspensos tambem foram ja executados???
                sql &= " + "
                sql &= "   (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS QT_ITEM_SUSPENSO "
                sql &= "      FROM CONTRATO_SUSPENSAO_ITEM   "
                sql &= "    INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
                sql &= "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSO.dtAnoProcesso "
                sql &= "       AND CONTRATO_ITEM.NR_PROCESSO = PROCESSO.nrProcesso "
                sql &= "       AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "
                sql &= "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso "
                sql &= "       AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao "
                sql &= "       AND CONTRATO_ITEM.NR_LOTE = ID.NUMERO_LOTE "
                sql &= "       AND CONTRATO_ITEM.NR_ITEM = ID.NUMERO_ITEM "
                If EhCredenciamento Then
                    sql &= "  AND CONTRATO_ITEM.CD_FORNECEDOR = " & parCdFornecedor
                End If
                sql &= "   ) "
            End If
            sql &= " ELSE "
            ' A non-Obra total is quantity times proposal quote, built by CastAsDecMultiplyRound
            ' with 2 as its last argument.
            sql &= String.Format("     {0} ", CastAsDecMultiplyRound("ID.QUANTIDADE", "PROPOSTA.vlCotacaoProposta", 2))
            sql &= " END AS vl_Total_Item "

            ' For Obra items the value balance repeats the total expression. For other items the
            ' column holds just the proposal quote rather than a quantity-based amount.
            sql &= ", CASE WHEN TE.CODIGO = " & TipoExecucao.Obra & " THEN "
            sql &= "     COALESCE(ROUND((CAST(ID.VALOR AS DECIMAL(18, 8)) * (CAST(PROPOSTA.vlCotacaoProposta AS DECIMAL(18, 8)) / CAST(IO.VALOR_UNITARIO AS DECIMAL(18, 8)))), 4), 0)"

            If (Not parTipoCredenciamento = enuTipoCredenciamento.enuCredenciamento) Then
                sql &= " - "
                sql &= "   (SELECT COALESCE(SUM(CONTRATO_ITEM.VL_UNITARIO),0) AS VL_UNITARIO "
                sql &= "    FROM CONTRATO_ITEM "
                sql &= "    WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSO.dtAnoProcesso "
                sql &= "      AND CONTRATO_ITEM.NR_PROCESSO = PROCESSO.nrProcesso "
                sql &= "      AND CONTRATO_ITEM.CD_FORNECEDOR = PROPOSTA.cdFornecedor "
                sql &= "      AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "
                sql &= "      AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso "
                sql &= "      AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao "
                sql &= "      AND CONTRATO_ITEM.NR_LOTE = ID.NUMERO_LOTE "
                sql &= "      AND CONTRATO_ITEM.NR_ITEM = ID.NUMERO_ITEM "
                If parTIPO = "AdicionaItem" And parnrContrato <> 0 Then
                    sql &= "  AND (CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL <> " & parnrContrato
                    sql &= "  AND CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoContrato & " )"
                End If
                If EhCredenciamento Then
                    sql &= "  AND CONTRATO_ITEM.CD_FORNECEDOR = " & parCdFornecedor
                End If
                sql &= "   ) "
                'itens suspensos tambem foram ja executados???
                sql &= " + "
                sql &= "   (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS QT_ITEM_SUSPENSO "
                sql &= "      FROM CONTRATO_SUSPENSAO_ITEM   "
                sql &= "    INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
                sql &= "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSO.dtAnoProcesso "
                sql &= "       AND CONTRATO_ITEM.NR_PROCESSO = PROCESSO.nrProcesso "
                sql &= "       AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "
                sql &= "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso "
                sql &= "       AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao "
                sql &= "       AND CONTRATO_ITEM.NR_LOTE = ID.NUMERO_LOTE "
                sql &= "       AND CONTRATO_ITEM.NR_ITEM = ID.NUMERO_ITEM "
                If EhCredenciamento Then
                    sql &= "  AND CONTRATO_ITEM.CD_FORNECEDOR = " & parCdFornecedor
                End If
                sql &= "   ) "
            End If
            sql &= " ELSE "
            sql &= "     PROPOSTA.vlCotacaoProposta "
            sql &= " END AS vl_Saldo_AContratar "
            ' Outside the reference-price branch, the reference id is always 0, so consumers see
            ' either 0 or a reference id (or NULL) depending on the branch taken.
            sql &= " , 0 AS FK_MANUTENCAO_VALOR_REFERENCIA "
        End If

        ' Obra items always report a quantity of 1, since their balance is carried by value.
        sql &= ", CASE WHEN TE.CODIGO = " & TipoExecucao.Obra & " THEN "
        sql &= "     1"
        sql &= " ELSE "
        sql &= "  (ID.QUANTIDADE) "

        ' Non-Obra quantity is the process quantity minus the quantity already contracted plus the
        ' quantity suspended. For example, 100 - 30 + 5 = 75. The subtraction is skipped when the
        ' caller passes enuCredenciamento.
        If (Not parTipoCredenciamento = enuTipoCredenciamento.enuCredenciamento) Then
            sql &= " - "
            sql &= "   (SELECT COALESCE(SUM(CONTRATO_ITEM.QT_ITEM),0) AS QT_ITEM "
            sql &= "      FROM CONTRATO_ITEM "
            sql &= "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSO.dtAnoProcesso "
            sql &= "       AND CONTRATO_ITEM.NR_PROCESSO = PROCESSO.nrProcesso "
            sql &= "       AND CONTRATO_ITEM.CD_FORNECEDOR = PROPOSTA.cdFornecedor "
            sql &= "       AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "
            sql &= "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso "
            sql &= "       AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao "
            sql &= "       AND CONTRATO_ITEM.NR_LOTE = ID.NUMERO_LOTE "
            sql &= "       AND CONTRATO_ITEM.NR_ITEM = ID.NUMERO_ITEM "
            If parTIPO = "AdicionaItem" And parnrContrato <> 0 Then
                sql &= "       AND (CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL <> " & parnrContrato
                sql &= "       AND CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoContrato & " )"
            End If
            If EhCredenciamento Then
                sql &= "  AND CONTRATO_ITEM.CD_FORNECEDOR = " & parCdFornecedor
            End If
            sql &= "   ) "
            'itens suspensos tambem foram ja executados???
            sql &= " + "
            sql &= "   (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS QT_ITEM_SUSPENSO "
            sql &= "      FROM CONTRATO_SUSPENSAO_ITEM   "
            sql &= "    INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
            sql &= "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSO.dtAnoProcesso "
            sql &= "       AND CONTRATO_ITEM.NR_PROCESSO = PROCESSO.nrProcesso "
            sql &= "       AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "
            sql &= "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso "
            sql &= "       AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao "
            sql &= "       AND CONTRATO_ITEM.NR_LOTE = ID.NUMERO_LOTE "
            sql &= "       AND CONTRATO_ITEM.NR_ITEM = ID.NUMERO_ITEM "
            If EhCredenciamento Then
                sql &= "  AND CONTRATO_ITEM.CD_FORNECEDOR = " & parCdFornecedor
            End If
            sql &= "   ) "
        End If
        sql &= " END AS QT_ITEM "

        ' Qt_Saldo_AContratar always subtracts, whatever parTipoCredenciamento is, and has no
        ' AdicionaItem exclusion, so every contract counts. With quantity 100, 20 on the current
        ' contract and 30 on another contract of the same year, QT_ITEM gives 70 while this column
        ' gives 50.
        sql &= ", CASE WHEN TE.CODIGO = " & TipoExecucao.Obra & " THEN "
        sql &= "     1"
        sql &= " ELSE "
        sql &= "  (ID.QUANTIDADE) "
        sql &= " - "
        sql &= "   (SELECT COALESCE(SUM(CONTRATO_ITEM.QT_ITEM),0) AS QT_ITEM "
        sql &= "      FROM CONTRATO_ITEM "
        sql &= "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSO.dtAnoProcesso "
        sql &= "       AND CONTRATO_ITEM.NR_PROCESSO = PROCESSO.nrProcesso "
        sql &= "       AND CONTRATO_ITEM.CD_FORNECEDOR = PROPOSTA.cdFornecedor "
        sql &= "       AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "
        sql &= "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso "
        sql &= "       AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao "
        sql &= "       AND CONTRATO_ITEM.NR_LOTE = ID.NUMERO_LOTE "
        sql &= "       AND CONTRATO_ITEM.NR_ITEM = ID.NUMERO_ITEM "
        If EhCredenciamento Then
            sql &= "  AND CONTRATO_ITEM.CD_FORNECEDOR = " & parCdFornecedor
        End If
        sql &= "   ) "
        'itens suspensos tambem foram ja executados???
        sql &= " + "
        sql &= "   (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS QT_ITEM_SUSPENSO "
        sql &= "      FROM CONTRATO_SUSPENSAO_ITEM   "
        sql &= "    INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
        sql &= "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROCESSO.dtAnoProcesso "
        sql &= "       AND CONTRATO_ITEM.NR_PROCESSO = PROCESSO.nrProcesso "
        sql &= "       AND CONTRATO_ITEM.CD_DESPESA = DESPESA.cdDespesa "
        sql &= "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = FR.cdFonteRecurso "
        sql &= "       AND CONTRATO_ITEM.CD_APLICACAO = CA.cdAplicacao "
        sql &= "       AND CONTRATO_ITEM.NR_LOTE = ID.NUMERO_LOTE "
        sql &= "       AND CONTRATO_ITEM.NR_ITEM = ID.NUMERO_ITEM "
        If EhCredenciamento Then
            sql &= "  AND CONTRATO_ITEM.CD_FORNECEDOR = " & parCdFornecedor
        End If
        sql &= "   ) "
        sql &= " END AS Qt_Saldo_AContratar "

        ' The table, discount, estimate and validity columns are constant for every row in this
        ' query.
        sql &= ", FR.CDORIGEMRECURSO AS cd_Origem_Recurso, "
        sql &= "  DESPESA.DTANO as DT_ANO_EXERCICIO, "
        sql &= "  0 AS CD_TABELA, '' AS DS_TABELA, 0 AS PERCENTUAL_DESCONTO, 0 AS VL_ESTIMADO, '' AS DT_INICIO_VIGENCIA, '' AS DT_FINAL_VIGENCIA "
        sql &= ", TE.CODIGO AS TIPO_EXECUCAO_ITEM "
        ' Item, homologated item and despesa data come from the two views joined on the process
        ' id. All joins are inner joins, so an item missing any of despesa, fonte, aplicação,
        ' execution type, product or unit of measure is dropped from the result.
        sql &= " FROM PROCESSOLICITATORIO PROCESSO"
        sql &= "  INNER JOIN VW_INSCON_ITEMDESP_OCORREHOMOL ID ON ID.ID_PROCESSOLICITATORIO = PROCESSO.PKID "
        sql &= "  INNER JOIN VW_INSCON_ITEM_OCORREHOMOLOGA IO ON IO.ID = ID.ID_INSCON_ITEM"
        sql &= "  INNER JOIN DESPESA "
        sql &= "     ON DESPESA.ID = ID.ID_DESPESA "
        ' When a year-rollover cross-reference exists for the process, the despesa is matched in
        ' the contract year; otherwise it is matched in the process year.
        If XRefExisteProcessoViradaAnual(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso) Then
            sql &= "    AND DESPESA.dtAno = " & pardtAnoContrato
        Else
            sql &= "    AND DESPESA.dtAno = " & pardtAnoProcesso
        End If
        sql &= "     AND DESPESA.cdUnidadeGestora"
        'Verificando o tipo de consulta a ser realizado, para que possamos montar o SQL de UG
        If funRetornaTipoUG(pardtAnoContrato, parcdUnidadeGestora) = TipoInstituicao.ComUnidasdeGestora Then
            ' If the allowed-UG list cannot be built, Exit Function leaves the implicit return
            ' value unset, so the method returns Nothing instead of a partial query.
            If Not funRetornaUGsPermitidasXUsuario(whereUg, glbCdUsuario, pardtAnoContrato, True) Then Exit Function
            sql &= " IN (" & whereUg & ")"
        Else
            sql &= " = " & parcdUnidadeGestora
        End If
        sql &= "  INNER JOIN FONTERECURSO FR ON FR.ID = ID.ID_FONTERECURSO"
        sql &= "  INNER JOIN CODIGOAPLICACAO CA ON CA.ID = ID.ID_CODIGOAPLICACAO"
        sql &= "  INNER JOIN TIPO_EXECUCAO TE ON TE.ID = ID.ID_TIPO_EXECUCAO "
        sql &= " INNER JOIN PRODUTO ON PRODUTO.cdmaterial = ID.CODIGO_MATERIAL"
        sql &= " INNER JOIN UNIDADEMEDIDA ON PRODUTO.cdUnidadeMedida = UNIDADEMEDIDA.cdUnidadeMedida"
        ' The credenciamento derived table is aliased Proposta and exposes cdFornecedor, Lote,
        ' nrItemProposta and vlCotacaoProposta. Those names let the select list above use PROPOSTA
        ' columns unchanged for both kinds of process.
        If EhCredenciamento Then
            Dim credenciadoItemOcorrencia As New StringBuilder()

            credenciadoItemOcorrencia.AppendLine(String.Format(
                "
                inner join (
                select cham_P.cdFornecedor, cham_P.Lote, cham_P.nrItem as nrItemProposta, cham_P.vlCotacaoItem as vlCotacaoProposta
                from VW_Credenciamento_Item_Prop cham_P               
                where cham_P.ID_ProcessoLicitatorio = {0}
                  and cham_P.cdFornecedor = {1}", pkidIdentificacao, parCdFornecedor))

            ' With a start date, the condition from
            ' clsCredenciamentoUtils.MontaCondicaoSQLItemOcorrenciaCredenciado further restricts
            ' which credenciamento items apply. Without one, every proposal item of the supplier
            ' in the process is joined.
            If (parDtInicioContrato <> String.Empty) Then
                credenciadoItemOcorrencia.AppendLine(" and " & clsCredenciamentoUtils.MontaCondicaoSQLItemOcorrenciaCredenciado("cham_P.ID_Credenciamento_Item", parDtInicioContrato))
            End If

            ' Matching on lote and item number ties each credenciamento proposal row to its
            ' homologated item.
            credenciadoItemOcorrencia.AppendLine(
                "
                ) as Proposta on 
                      Proposta.Lote = ID.Numero_Lote
                  and Proposta.nrItemProposta = ID.Numero_Item 
                ")

            sql &= credenciadoItemOcorrencia.ToString()
        Else
            ' For ordinary processes, only the supplier's proposal marked as winner for the same
            ' process, lote and item is joined.
            sql &= " INNER JOIN PROPOSTA ON PROPOSTA.dtAnoProcesso = PROCESSO.dtAnoProcesso"
            sql &= "                    AND PROPOSTA.nrProcesso = PROCESSO.nrProcesso"
            sql &= "                    AND PROPOSTA.Lote = ID.NUMERO_LOTE"
            sql &= "                    AND PROPOSTA.nrItemProposta = ID.NUMERO_ITEM"
            sql &= "                    AND PROPOSTA.cdFornecedor = " & parCdFornecedor
            sql &= "                    AND PROPOSTA.inVencedor = 'S'"
            sql &= " INNER JOIN CLASSIFICACAOPROPOSTA CLASS ON PROPOSTA.dtAnoProcesso = CLASS.dtAnoProcesso"
            sql &= "                    AND PROPOSTA.nrProcesso = CLASS.nrProcesso"
            sql &= "                    AND PROPOSTA.Lote = CLASS.Lote"
            sql &= "                    AND PROPOSTA.nrItemProposta = CLASS.nrItem"
            sql &= "                    AND PROPOSTA.cdFornecedor = CLASS.cdFornecedor "
            sql &= "                    AND CLASS.nrClassificacao = 1 "
            ' The supplier must be in first place in its most recent classification for that lote
            ' and item. That row is found by the latest dtClassificacao, with ties broken by the
            ' highest Ordem. An older first place followed by a worse classification excludes the
            ' item.
            sql &= "                    AND CLASS.Ordem = (SELECT TOP 1 ORDEM FROM CLASSIFICACAOPROPOSTA AS A "
            sql &= "                                        WHERE A.dtAnoProcesso = CLASS.dtAnoProcesso "
            sql &= "                                          AND A.NRPROCESSO = CLASS.NRPROCESSO "
            sql &= "                                          AND A.CDFORNECEDOR = CLASS.CDFORNECEDOR "
            sql &= "                                          AND A.LOTE = CLASS.LOTE "
            sql &= "                                          AND A.NRITEM = CLASS.NRITEM"
            sql &= "                                          ORDER BY dtClassificacao DESC, ORDEM DESC) "
        End If

        ' The process is filtered by year and number only; cdTipoProcesso is used just to resolve
        ' the internal id.
        sql &= " WHERE PROCESSO.dtAnoProcesso = " & pardtAnoProcesso
        sql &= "   AND PROCESSO.nrProcesso = " & parNrProcesso

        ' Rows with execution-type code 1 need a positive ID.QUANTIDADE, and every other code
        ' needs a positive ID.VALOR, so items with nothing to contract are left out.
        sql &= "   AND CASE WHEN TE.CODIGO = " & 1 & " THEN ID.QUANTIDADE ELSE ID.VALOR END > 0"

        ' Zero for despesa, fonte or item number means that filter is not applied.
        If parcdDespesa <> 0 Then
            sql &= "   AND DESPESA.cdDespesa = " & parcdDespesa
        End If

        If parcdFonteRecurso <> 0 Then
            '####################################################################################################
            '# CONSIDERAR FONTE DE RECURSOS SELECIONADO
            '####################################################################################################
            sql &= "   AND FR.cdFonteRecurso = " & parcdFonteRecurso
        End If

        ' The lote is the only text filter. Single quotes are doubled before it is embedded, so a
        ' lote of A'1 becomes 'A''1'.
        If parLote <> String.Empty Then
            sql &= "   AND ID.NUMERO_LOTE = '" & parLote.Replace("'", "''") & "'"
        End If

        If parNrItem <> 0 Then
            sql &= "   AND ID.NUMERO_ITEM = " & parNrItem
        End If

        ' Rows come back grouped by despesa, then fonte, lote and item, the same keys that scope
        ' every deduction subquery.
        sql &= " ORDER BY DESPESA.cdDespesa"
        sql &= "        , FR.cdFonteRecurso"
        sql &= "        , ID.NUMERO_LOTE"
        sql &= "        , ID.NUMERO_ITEM"

        ' The finished text is assigned to the function name, which is how it is returned.
        _montaSqlItensConsultaNovoContratoItem = sql
    End Function

End Class
