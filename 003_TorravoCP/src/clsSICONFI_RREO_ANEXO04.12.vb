' Reads account balances for a reporting annex and turns them into value columns on a data
' container. funBuscaValoresAnexo4_2020 builds one SQL statement that joins current-year movement
' rows with several prior-year sources, then returns the rows as RegistroConsultaAnexo4 records.
' funCriaContainerParaQuadro creates a container with three fixed line fields plus one numeric
' field per column name. subCalculaValoresColuna then sums SALDO into those fields, selecting rows
' with each column's nature rule. The column names given to the container must match the Nome
' values used when filling it, because fields are looked up by name.
Imports SULibrary
Imports GARMETIX.Core.Services.Framework.Utils
Imports GARMETIX.Core.Services.Financeiro.RREO.Framework.Interfaces.Anexo04
Imports GARMETIX.Core.Services.Financeiro.RREO.Camadas.Servico.Anexo04
Imports GARMETIX.Core.Services.Financeiro.RREO.Camadas.ModeloDominio.Anexo04.Dto.RREOAnexo04

Partial Public Class clsSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Fills every column listed in parListaRelColComContaQuadro on parQuadro. It totals SALDO over
    ''' the rows of parValorQuadro that the column's ValidaNatureza accepts, subtracts the matching
    ''' total from parValorSubtrairQuadro, and multiplies the result by the column's Sinal. Empty
    ''' lists, or no matching rows, give a sum of 0. A column therefore gets 0 unless the subtracted
    ''' total exactly offsets the main one.
    ''' </summary>
    Private Sub subCalculaValoresColuna(ByVal parQuadro As SULibrary.clsContainer, ByVal parValorQuadro As List(Of RegistroConsultaAnexo4), ByVal parValorSubtrairQuadro As List(Of RegistroConsultaAnexo4), ByVal parListaRelColComContaQuadro() As ConstantesSICONFI_RREO_ANEXO04.DetColQuadroNatureza)

        Dim objRelColunas As ConstantesSICONFI_RREO_ANEXO04.DetColQuadroNatureza

        For Each objRelColunas In parListaRelColComContaQuadro
            ' The field is found by its Nome, so the container must already hold a field with that
            ' exact name, such as one added from the column list in funCriaContainerParaQuadro.
            Dim campo = parQuadro.FieldByName(objRelColunas.Nome)
            ' Example: main rows with SALDO 100 and 50 match, one subtract row with SALDO 30
            ' matches, and Sinal is -1. The field becomes (150 - 30) * -1 = -120. Each column
            ' applies its own filter independently, so one row can count toward several columns.
            campo.Value = (parValorQuadro.Where(Function(a) objRelColunas.ValidaNatureza(a)).Sum(Function(a) a.SALDO) - parValorSubtrairQuadro.Where(Function(a) objRelColunas.ValidaNatureza(a)).Sum(Function(a) a.SALDO)) * objRelColunas.Sinal
        Next objRelColunas

    End Sub

    ''' <summary>
    ''' Builds an empty container whose first three fields describe a report line (number,
    ''' description, line type). It then adds one Double field for each name in
    ''' parListaColunasDeValores, in list order. Those Double fields are the ones
    ''' subCalculaValoresColuna later writes through FieldByName.
    ''' </summary>
    Private Function funCriaContainerParaQuadro(ByVal parListaColunasDeValores As List(Of String)) As SULibrary.clsContainer

        Dim objRet As New SULibrary.clsContainer

        ' The line number and line type are Long fields and the description is a String. These
        ' fixed fields always come before the value columns.
        objRet.AddField("nrLinha", SULibrary.enuContainerDataType.cteLong)
        objRet.AddField("dsLinha", SULibrary.enuContainerDataType.cteString)
        objRet.AddField("tipoLinha", SULibrary.enuContainerDataType.cteLong)

        ' Each value column is typed Double, which matches the numeric totals that
        ' subCalculaValoresColuna assigns.
        For Each strColuna As String In parListaColunasDeValores
            objRet.AddField(strColuna, SULibrary.enuContainerDataType.cteDouble)
        Next strColuna

        Return objRet

    End Function


    ''' <summary>
    ''' Returns the data as one flat list in which EXERCICIO_ANTERIOR separates the two halves.
    ''' Value 0 marks cumulative movement balances for the current year, and value 1 marks summed
    ''' prior-year and opening figures. parDtMesFinal caps the month in both halves. parCdUG narrows
    ''' the movement branches to one managing unit only when it is below 9999. The outer SELECT
    ''' reclassifies some accounts to fonte '1.410.0000' after both halves are combined.
    ''' </summary>
    Private Function funBuscaValoresAnexo4_2020(ByVal parCdUG As Short, ByVal parDtMesFinal As Short) As List(Of RegistroConsultaAnexo4)

        Dim v_str_sql As String

        Dim strTrechoSQLSomaSaldoConta As String
        Dim strTrechoWhereTrimestre As String
        Dim strTrechoFiltroPlanoDeContaFinalQuery As String

        'trecho da soma de saldo por movimento
        strTrechoSQLSomaSaldoConta = "     SUM(COALESCE (CASE WHEN MVMSC.cdTipoMovimento IN (460,464) THEN "
        ' Movement types 460 and 464 add to the balance, and 461 and 465 subtract from it. For
        ' each movement, vlVencimento is used when it is non-zero and vlMovimento otherwise.
        ' Example: a 460 with vlVencimento 0 and vlMovimento 200 adds 200, and a 461 with
        ' vlVencimento 50 subtracts 50, giving SALDO 150.
        strTrechoSQLSomaSaldoConta = strTrechoSQLSomaSaldoConta & "                            CASE WHEN COALESCE(MVMSC.vlVencimento, 0) = 0 Then MVMSC.vlMovimento "
        strTrechoSQLSomaSaldoConta = strTrechoSQLSomaSaldoConta & "                                 Else MVMSC.vlVencimento End"
        strTrechoSQLSomaSaldoConta = strTrechoSQLSomaSaldoConta & "                       Else 0 "
        strTrechoSQLSomaSaldoConta = strTrechoSQLSomaSaldoConta & "                  End, 0) - "
        strTrechoSQLSomaSaldoConta = strTrechoSQLSomaSaldoConta & "        COALESCE (Case When MVMSC.cdTipoMovimento In (461,465) Then "
        strTrechoSQLSomaSaldoConta = strTrechoSQLSomaSaldoConta & "                            Case When COALESCE(MVMSC.vlVencimento, 0) = 0 Then MVMSC.vlMovimento "
        strTrechoSQLSomaSaldoConta = strTrechoSQLSomaSaldoConta & "                                 Else MVMSC.vlVencimento End"
        strTrechoSQLSomaSaldoConta = strTrechoSQLSomaSaldoConta & "                       Else 0 "
        strTrechoSQLSomaSaldoConta = strTrechoSQLSomaSaldoConta & "                  End, 0) ) As SALDO "

        'trecho do where do trimestre
        strTrechoWhereTrimestre = "  WHERE MVMSC.cdTipoMovimento In (460, 464, 461, 465) "
        ' This WHERE fragment is shared by all three current-year branches. Only the month of
        ' dtMovimento is compared, so movements from January up to parDtMesFinal are accumulated.
        strTrechoWhereTrimestre = strTrechoWhereTrimestre & "  AND MVMSC.idBcteFinanceiro = " & modFuncoesString.funSQLAjustaString_SQLSemConversao("N")
        strTrechoWhereTrimestre = strTrechoWhereTrimestre & String.Format("  AND Month(MVMSC.dtMovimento) <= {0} ", parDtMesFinal)
        ' A unit code of 9999 or more adds no unit filter, so every managing unit is consolidated.
        ' Any smaller code limits the rows to that single unit.
        If parCdUG < 9999 Then
            strTrechoWhereTrimestre = strTrechoWhereTrimestre & String.Format("  AND MVMSC.cdUnidadeGestora = {0} ", parCdUG)
        End If

        'trecho do filtro de plano de conta
        strTrechoFiltroPlanoDeContaFinalQuery = " AND ((FD.CODIGO like '_.410.%' OR FD.CODIGO like '_.420.%' OR FD.CODIGO like '_.430.%') OR (N.CODIGO like '9.9.99%')) "

        'select final com todo a seção de exercícios anteriores
        v_str_sql = " SELECT CODIGO_PLANO_CONTA_MSC, "
        ' Rows from accounts starting '1.2.2.3.' or '1.2.2.9.1.03' are reported under fonte
        ' '1.410.0000' whatever source they came from. This covers prior-year rows too, because
        ' the CASE wraps the combined result.
        v_str_sql = v_str_sql & "       CASE WHEN CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.%'  OR "
        v_str_sql = v_str_sql & "                 CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.9.1.03%' THEN '1.410.0000'"
        v_str_sql = v_str_sql & "            ELSE FONTE_RECURSO END FONTE_RECURSO,"
        v_str_sql = v_str_sql & "       NATUREZA,"
        v_str_sql = v_str_sql & "       COMPLEMENTO_FONTE,"
        v_str_sql = v_str_sql & "       FUNCAO,"
        v_str_sql = v_str_sql & "       SUB_FUNCAO,"
        v_str_sql = v_str_sql & "       EXERCICIO_ANTERIOR,"
        v_str_sql = v_str_sql & "       SALDO"
        v_str_sql = v_str_sql & " FROM ("

        ' The current-year block is tagged EXERCICIO_ANTERIOR 0. Its rows keep the per-branch
        ' grouping and are not summed again.
        v_str_sql = v_str_sql & "  SELECT CODIGO_PLANO_CONTA_MSC, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO, CAST(0 AS INTEGER) EXERCICIO_ANTERIOR, SALDO "
        v_str_sql = v_str_sql & " FROM ( "

        ' The first branch reads the receipt nature through ID_NATUREZA_RECEITA and fixes the
        ' complement to 0. Inner joins drop movements that lack either a fonte or a receipt
        ' nature.
        v_str_sql = v_str_sql & " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, N.CODIGO As NATUREZA, "
        v_str_sql = v_str_sql & "        0 As COMPLEMENTO_FONTE, MVMSC.cdFuncao As FUNCAO, MVMSC.cdSubfuncao As SUB_FUNCAO, "
        v_str_sql = v_str_sql & strTrechoSQLSomaSaldoConta
        v_str_sql = v_str_sql & "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC "
        v_str_sql = v_str_sql & String.Format(" JOIN {0}PPA.dbo.FONTEDESTINACAO FD On FD.id = MVMSC.ID_FONTEDESTINACAO ", modConstantesGerais.glbPrefixoPPA)
        v_str_sql = v_str_sql & String.Format(" JOIN {0}PPA.dbo.NATUREZA N On N.id = MVMSC.ID_NATUREZA_RECEITA ", modConstantesGerais.glbPrefixoPPA)
        v_str_sql = v_str_sql & strTrechoWhereTrimestre
        v_str_sql = v_str_sql & strTrechoFiltroPlanoDeContaFinalQuery
        v_str_sql = v_str_sql & " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, N.CODIGO, MVMSC.cdFuncao, MVMSC.cdSubfuncao "
        v_str_sql = v_str_sql & " UNION ALL "

        ' The second branch reads the expense nature through ID_NATUREZA_DESPESA. It left-joins
        ' the complement, so movements without one are kept with a null COMPLEMENTO_FONTE.
        ' Grouping also by ID_COMPLEMENTO_FONTE keeps distinct complement ids apart even when
        ' their codes match.
        v_str_sql = v_str_sql & " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, N.CODIGO As NATUREZA, "
        v_str_sql = v_str_sql & "        CF.CD_COMPLEMENTO As COMPLEMENTO_FONTE, MVMSC.cdFuncao As FUNCAO, MVMSC.cdSubfuncao As SUB_FUNCAO, "
        v_str_sql = v_str_sql & strTrechoSQLSomaSaldoConta
        v_str_sql = v_str_sql & "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC "
        v_str_sql = v_str_sql & String.Format(" JOIN {0}PPA.dbo.FONTEDESTINACAO FD On FD.id = MVMSC.ID_FONTEDESTINACAO ", modConstantesGerais.glbPrefixoPPA)
        v_str_sql = v_str_sql & String.Format(" JOIN {0}PPA.dbo.NATUREZA N On N.id = MVMSC.ID_NATUREZA_DESPESA ", modConstantesGerais.glbPrefixoPPA)
        v_str_sql = v_str_sql & String.Format(" LEFT JOIN {0}PPA.dbo.COMPLEMENTO_FONTE CF On CF.id = MVMSC.ID_COMPLEMENTO_FONTE ", modConstantesGerais.glbPrefixoPPA)
        v_str_sql = v_str_sql & strTrechoWhereTrimestre
        v_str_sql = v_str_sql & strTrechoFiltroPlanoDeContaFinalQuery
        v_str_sql = v_str_sql & " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, N.CODIGO, CF.CD_COMPLEMENTO, MVMSC.ID_COMPLEMENTO_FONTE, MVMSC.cdFuncao, MVMSC.cdSubfuncao "
        v_str_sql = v_str_sql & " UNION ALL "

        ' The third branch does not use the fonte/nature filter. It selects by the listed account
        ' prefixes and sets NATUREZA to '0'. Because the fonte join is LEFT, FONTE_RECURSO can be
        ' null for movements without a destination.
        v_str_sql = v_str_sql & " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, '0' AS NATUREZA, "
        v_str_sql = v_str_sql & "        0 AS COMPLEMENTO_FONTE, MVMSC.cdFuncao AS FUNCAO, MVMSC.cdSubfuncao AS SUB_FUNCAO, "
        v_str_sql = v_str_sql & strTrechoSQLSomaSaldoConta
        v_str_sql = v_str_sql & "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC "
        v_str_sql = v_str_sql & String.Format(" LEFT JOIN {0}PPA.dbo.FONTEDESTINACAO FD ON FD.id = MVMSC.ID_FONTEDESTINACAO ", modConstantesGerais.glbPrefixoPPA)
        v_str_sql = v_str_sql & strTrechoWhereTrimestre
        v_str_sql = v_str_sql & "   AND (MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.06%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.50%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.09%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.10%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.11%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.12%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.13%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.14%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.03%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.9.1.03%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.2.07%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.3.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.4.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.5.07%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.1.1.1.03.03%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.05%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.02%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.99%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.99%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.01%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.01.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.01.99%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.01.02%')"
        v_str_sql = v_str_sql & " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, MVMSC.cdFuncao, MVMSC.cdSubfuncao "
        v_str_sql = v_str_sql & " ) a "

        ' ---------------------------------------------------------------------------------------------------
        ' EXERCÍCIOS ANTERIORES
        ' ---------------------------------------------------------------------------------------------------
        v_str_sql = v_str_sql & " UNION ALL "
        ' The prior-year block is tagged EXERCICIO_ANTERIOR 1. Every row from its inner union is
        ' summed per account, fonte, nature, complement, function and subfunction.
        v_str_sql = v_str_sql & " SELECT CODIGO_PLANO_CONTA_MSC, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO, CAST(1 AS INTEGER) EXERCICIO_ANTERIOR, SUM(SALDO) SALDO "
        v_str_sql = v_str_sql & " FROM ( "

        ' BO - DESPESAS
        v_str_sql = v_str_sql & " SELECT C.CODIGO_CONTA AS CODIGO_PLANO_CONTA_MSC, IIF(BO.cdEntidade = 300, '1.410.0000', '1.420.0000') AS FONTE_RECURSO, "
        v_str_sql = v_str_sql & "        NDR.CODIGO_NATUREZA AS NATUREZA, NULL AS COMPLEMENTO_FONTE, BO.cdFuncao AS FUNCAO, NULL AS SUB_FUNCAO, "
        v_str_sql = v_str_sql & "        CASE WHEN C.CODIGO_CONTA = '6.2.2.1.3.00.' THEN BO.vlEmpenhado "
        v_str_sql = v_str_sql & vbTab & "            WHEN C.CODIGO_CONTA = '6.2.2.1.3.03.' THEN BO.vlRealizado "
        v_str_sql = v_str_sql & "        END AS SALDO "
        v_str_sql = v_str_sql & "  FROM RelLRFBalancoOrcamentario BO "
        v_str_sql = v_str_sql & " INNER JOIN DATAVIEW_Natureza_Despesa_Relacionada NDR ON NDR.ID_NATUREZA_DESPESA_TORRAVO = BO.idNaturezaDespesa  "
        ' The ON 1 = 1 join with a two-row set emits each budget row twice. The copy for account
        ' '6.2.2.1.3.00.' carries vlEmpenhado and the copy for '6.2.2.1.3.03.' carries
        ' vlRealizado.
        v_str_sql = v_str_sql & " INNER JOIN (SELECT '6.2.2.1.3.00.' AS CODIGO_CONTA UNION ALL SELECT '6.2.2.1.3.03.' AS CODIGO_CONTA) C ON 1 = 1 "
        v_str_sql = v_str_sql & " WHERE NDR.BASE_ORIGEM = 'N' AND NDR.ID_NATUREZA_ORIGEM = 2 "
        ' The budget year must fall inside both the nature's validity years and the relationship's
        ' validity years, which avoids matching a budget row to an expired mapping.
        v_str_sql = v_str_sql & "   AND BO.dtAno BETWEEN YEAR(NDR.DATA_INICIO_NATUREZA) AND YEAR(NDR.DATA_FINAL_NATUREZA) "
        v_str_sql = v_str_sql & "   AND BO.dtAno BETWEEN YEAR(NDR.DATA_INICIO_RELACIONAMENTO) AND YEAR(NDR.DATA_FINAL_RELACIONAMENTO) "
        v_str_sql = v_str_sql & "   AND BO.cdEntidade in (300, 301) "
        v_str_sql = v_str_sql & String.Format("  AND BO.dtMes <= {0} ", parDtMesFinal)

        ' BO - DESPESAS - fonte 1.430.0000
        v_str_sql = v_str_sql & " UNION ALL "
        ' Entity-300 rows whose nature starts with '3.' or '4.', minus the listed exclusions, are
        ' emitted again under fonte '1.430.0000'. The same amounts are then present under both
        ' '1.410.0000' and '1.430.0000'.
        v_str_sql = v_str_sql & " SELECT C.CODIGO_CONTA AS CODIGO_PLANO_CONTA_MSC, '1.430.0000' AS FONTE_RECURSO, "
        v_str_sql = v_str_sql & "        NDR.CODIGO_NATUREZA AS NATUREZA, NULL AS COMPLEMENTO_FONTE, BO.cdFuncao AS FUNCAO, NULL AS SUB_FUNCAO, "
        v_str_sql = v_str_sql & String.Format("       CASE WHEN C.CODIGO_CONTA = '6.2.2.1.3.00.' AND BO.dtMes <= {0} THEN BO.vlEmpenhado ", parDtMesFinal)
        v_str_sql = v_str_sql & String.Format(vbTab & "        WHEN C.CODIGO_CONTA = '6.2.2.1.3.03.' AND BO.dtMes <= {0} THEN BO.vlRealizado ", parDtMesFinal)
        v_str_sql = v_str_sql & "        END AS SALDO "
        v_str_sql = v_str_sql & "  FROM RelLRFBalancoOrcamentario BO "
        v_str_sql = v_str_sql & " INNER JOIN DATAVIEW_Natureza_Despesa_Relacionada NDR ON NDR.ID_NATUREZA_DESPESA_TORRAVO = BO.idNaturezaDespesa  "
        v_str_sql = v_str_sql & " INNER JOIN (SELECT '6.2.2.1.3.00.' AS CODIGO_CONTA UNION ALL SELECT '6.2.2.1.3.03.' AS CODIGO_CONTA ) C ON 1 = 1 "
        v_str_sql = v_str_sql & " WHERE NDR.BASE_ORIGEM = 'N' AND NDR.ID_NATUREZA_ORIGEM = 2 "
        v_str_sql = v_str_sql & "   AND BO.dtAno BETWEEN YEAR(NDR.DATA_INICIO_NATUREZA) AND YEAR(NDR.DATA_FINAL_NATUREZA) "
        v_str_sql = v_str_sql & "   AND BO.dtAno BETWEEN YEAR(NDR.DATA_INICIO_RELACIONAMENTO) AND YEAR(NDR.DATA_FINAL_RELACIONAMENTO) "
        v_str_sql = v_str_sql & "   AND BO.cdEntidade = 300 "
        v_str_sql = v_str_sql & "   AND (NDR.CODIGO_NATUREZA LIKE '3.%' OR NDR.CODIGO_NATUREZA LIKE '4.%') "
        v_str_sql = v_str_sql & "   AND NDR.CODIGO_NATUREZA NOT LIKE '3.1.90.01%' AND NDR.CODIGO_NATUREZA NOT LIKE '3.1.90.03%' AND NDR.CODIGO_NATUREZA NOT LIKE '3.1.90.05%' AND NDR.CODIGO_NATUREZA NOT LIKE '3.1.90.98%' AND NDR.CODIGO_NATUREZA NOT LIKE '3.1.91.98%' "
        v_str_sql = v_str_sql & String.Format("  AND BO.dtMes <= {0} ", parDtMesFinal)

        ' BO - RECEITAS
        v_str_sql = v_str_sql & " UNION ALL "
        ' Receipts map to the single account '6.2.1.2.', with realised value net of reductions.
        ' Example: vlRealizado 1000 and vlReducao 100 give SALDO 900.
        v_str_sql = v_str_sql & " SELECT '6.2.1.2.' AS CODIGO_PLANO_CONTA_MSC, IIF(BO.cdEntidade = 300, '1.410.0000', '1.420.0000') AS FONTE_RECURSO, "
        v_str_sql = v_str_sql & "        NRR.CODIGO_NATUREZA AS NATUREZA, 0 AS COMPLEMENTO_FONTE, BO.cdFuncao AS FUNCAO, NULL AS SUB_FUNCAO, "
        v_str_sql = v_str_sql & "        BO.vlRealizado - BO.vlReducao AS SALDO "
        v_str_sql = v_str_sql & "  FROM RelLRFBalancoOrcamentario BO "
        v_str_sql = v_str_sql & " INNER JOIN DATAVIEW_Natureza_Receita_Relacionada NRR ON NRR.ID_NATUREZA_RECEITA_TORRAVO = BO.idNaturezaReceita  "
        v_str_sql = v_str_sql & " WHERE NRR.BASE_ORIGEM = 'N' AND NRR.ID_NATUREZA_ORIGEM = 2 "
        v_str_sql = v_str_sql & "   AND BO.dtAno BETWEEN YEAR(NRR.DATA_INICIO_NATUREZA) AND YEAR(NRR.DATA_FINAL_NATUREZA) "
        v_str_sql = v_str_sql & "   AND BO.dtAno BETWEEN YEAR(NRR.DATA_INICIO_RELACIONAMENTO) AND YEAR(NRR.DATA_FINAL_RELACIONAMENTO) "
        v_str_sql = v_str_sql & "   AND BO.cdEntidade in (300, 301) "
        v_str_sql = v_str_sql & String.Format("  AND BO.dtMes <= {0} ", parDtMesFinal)

        ' restos a pagar não processados RPPS
        v_str_sql = v_str_sql & " UNION ALL "
        ' Unprocessed carried-over commitments are taken only from units flagged idRPPS = 'S' and
        ' are always put under fonte '1.410.0000'. This branch applies neither the month limit nor
        ' the parCdUG filter.
        v_str_sql = v_str_sql & " SELECT '6.2.2.1.3.05.' AS CODIGO_PLANO_CONTA_MSC, '1.410.0000' AS FONTE_RECURSO, "
        v_str_sql = v_str_sql & "        ND.cdNaturezaDespesa AS NATUREZA, 0 AS COMPLEMENTO_FONTE, SER.cdFuncao AS FUNCAO, NULL AS SUB_FUNCAO, "
        v_str_sql = v_str_sql & "        SER.vlInscritoNaoProcessado AS SALDO "
        v_str_sql = v_str_sql & "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER "
        v_str_sql = v_str_sql & " INNER JOIN  UnidadeGestora UG ON UG.cdUnidadeGestora = SER.cdUnidadeGestora  "
        v_str_sql = v_str_sql & " INNER JOIN  DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO ND ON ND.idNaturezaDespesa = SER.idNaturezaDespesa "
        v_str_sql = v_str_sql & " WHERE UG.idRPPS = 'S' "

        ' restos a pagar não processados RPPS - fonte 1.430.0000
        v_str_sql = v_str_sql & " UNION ALL "
        ' This duplicates the previous branch under fonte '1.430.0000'. It uses the same
        ' nature-prefix restriction as the '1.430.0000' budget branch.
        v_str_sql = v_str_sql & " SELECT '6.2.2.1.3.05.' AS CODIGO_PLANO_CONTA_MSC, '1.430.0000' AS FONTE_RECURSO, "
        v_str_sql = v_str_sql & "        ND.cdNaturezaDespesa AS NATUREZA, 0 AS COMPLEMENTO_FONTE, SER.cdFuncao AS FUNCAO, NULL AS SUB_FUNCAO, "
        v_str_sql = v_str_sql & "        SER.vlInscritoNaoProcessado AS SALDO "
        v_str_sql = v_str_sql & "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS SER "
        v_str_sql = v_str_sql & " INNER JOIN  UnidadeGestora UG ON UG.cdUnidadeGestora = SER.cdUnidadeGestora  "
        v_str_sql = v_str_sql & " INNER JOIN  DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO ND ON ND.idNaturezaDespesa = SER.idNaturezaDespesa "
        v_str_sql = v_str_sql & " WHERE UG.idRPPS = 'S' "
        v_str_sql = v_str_sql & "   AND (ND.cdNaturezaDespesa LIKE '3.%' OR ND.cdNaturezaDespesa LIKE '4.%') "
        v_str_sql = v_str_sql & "   AND ND.cdNaturezaDespesa NOT LIKE '3.1.90.01%' AND ND.cdNaturezaDespesa NOT LIKE '3.1.90.03%' AND ND.cdNaturezaDespesa NOT LIKE '3.1.90.05%' AND ND.cdNaturezaDespesa NOT LIKE '3.1.90.98%' AND ND.cdNaturezaDespesa NOT LIKE '3.1.91.98%' "

        v_str_sql = v_str_sql & " UNION ALL "
        ' This branch gives opening figures for the listed account prefixes. Unlike the
        ' current-year branches, it is always limited to movements dated in January, whatever
        ' parDtMesFinal is. Its SALDO CASE counts only type 460 as an addition and 461 as a
        ' subtraction, so any other admitted type contributes 0.
        v_str_sql = v_str_sql & " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, '0' AS NATUREZA, "
        v_str_sql = v_str_sql & "        0 AS COMPLEMENTO_FONTE, MVMSC.cdFuncao AS FUNCAO, MVMSC.cdSubfuncao AS SUB_FUNCAO, "
        v_str_sql = v_str_sql & "        SUM(COALESCE (CASE WHEN MVMSC.cdTipoMovimento IN (460) THEN "
        v_str_sql = v_str_sql & "                            CASE WHEN COALESCE(MVMSC.vlVencimento, 0) = 0 Then MVMSC.vlMovimento "
        v_str_sql = v_str_sql & "                                 Else MVMSC.vlVencimento End"
        v_str_sql = v_str_sql & "                       Else 0 "
        v_str_sql = v_str_sql & "                  End, 0) - "
        v_str_sql = v_str_sql & "        COALESCE (Case When MVMSC.cdTipoMovimento In (461) Then "
        v_str_sql = v_str_sql & "                            Case When COALESCE(MVMSC.vlVencimento, 0) = 0 Then MVMSC.vlMovimento "
        v_str_sql = v_str_sql & "                                 Else MVMSC.vlVencimento End"
        v_str_sql = v_str_sql & "                       Else 0 "
        v_str_sql = v_str_sql & "                  End, 0) ) As SALDO "
        v_str_sql = v_str_sql & "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC "
        v_str_sql = v_str_sql & String.Format(" LEFT JOIN {0}PPA.dbo.FONTEDESTINACAO FD ON FD.id = MVMSC.ID_FONTEDESTINACAO ", modConstantesGerais.glbPrefixoPPA)
        v_str_sql = v_str_sql & " WHERE MVMSC.cdTipoMovimento In (460, 464) "
        v_str_sql = v_str_sql & "  AND Month(MVMSC.dtMovimento) <= 1 "
        ' This uses the same unit rule as the current-year WHERE, where 9999 or more means all
        ' units.
        If parCdUG < 9999 Then v_str_sql = v_str_sql & String.Format("  AND MVMSC.cdUnidadeGestora = {0} ", parCdUG)
        v_str_sql = v_str_sql & "   AND (MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.06%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.50%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.09%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.10%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.11%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.12%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.13%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.14%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.03%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.9.1.03%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.2.07%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.3.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.4.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.5.07%'"
        v_str_sql = v_str_sql & "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.1.1.1.03.03%')"
        v_str_sql = v_str_sql & " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, MVMSC.cdFuncao, MVMSC.cdSubfuncao "

        ' The derived table b gathers every prior-year source so that the next GROUP BY can sum
        ' the rows into one per key combination.
        v_str_sql = v_str_sql & " ) b "
        v_str_sql = v_str_sql & " GROUP BY CODIGO_PLANO_CONTA_MSC, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO "
        v_str_sql = v_str_sql & " ) c "

        ' The assembled SQL runs on the movement ODBC database, and each result row is mapped to a
        ' RegistroConsultaAnexo4 record. ToList materialises the records into the list that
        ' subCalculaValoresColuna takes as input.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of RegistroConsultaAnexo4)(v_str_sql, 512, modConstantesGerais.glbDatabaseMvtoODBC).ToList()

    End Function


End Class
