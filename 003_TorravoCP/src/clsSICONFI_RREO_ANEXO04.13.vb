' Builds and runs the aggregate queries that load per-account balances for RREO Anexo 4, and
' formats the period label for that report. funBuscaValoresAnexo4_2021 and
' funBuscaValoresAnexo4_2022 have the same shape. Each uses three UNION ALL branches over
' DATAVIEW_MOVIMENTO_CC_MSC that sum a signed balance per account, resource source, nature,
' complement, function and subfunction. Two outer selects then re-sum those rows and override the
' source code for some accounts. The two functions differ only in the account prefixes of the
' third branch and in the forced source code, and both return a list of RegistroConsultaAnexo4.
' funRetornaPeriodoPorExtenso reads the shared glfDtMesInicial, glfDtMesFinal and glbDtMovimento
' values, so these must be set before it is called.
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Imports SULibrary.CEL.modSUExcel
Imports SULibrary.modSUAplicacao
Imports SULibrary.DAT.modSUDAO
Imports SULibrary.modSUSQL
Imports SULibrary.modSUString
Imports SULibrary.ConstantesGlobais

Partial Public Class clsSICONFI_RREO_ANEXO04
#Region "Rotinas de Carga - Coluna 07"

    'Tarefa #16069 - 15/08/2022 - Buscar valores de Anexo4 do ano de 2021, parametrizado via ano de depósito
    Private Function funBuscaValoresAnexo4_2021(ByVal parCdUG As Int16, ByVal parDtMesFinal As Int16) As List(Of RegistroConsultaAnexo4)
        Dim strSQL As String = ""
        ' The outermost select only replaces FONTE_RECURSO: rows whose account starts with
        ' 1.2.2.3. or 1.2.2.9.1.03 get '1.410.0000' whatever source the branch found, including a
        ' NULL from the third branch's LEFT JOIN, while all other rows keep theirs. The middle
        ' select re-sums SALDO by the full key and sets EXERCICIO_ANTERIOR to 0 on every row. Both
        ' parentheses opened here are closed only at the end of the statement, as aliases a and c.
        strSQL = " SELECT CODIGO_PLANO_CONTA_MSC, " &
                 "       CASE WHEN CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.%'  OR " &
                 "                 CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.9.1.03%' THEN '1.410.0000'" &
                 "            ELSE FONTE_RECURSO END FONTE_RECURSO," &
                 "       NATUREZA," &
                 "       COMPLEMENTO_FONTE," &
                 "       FUNCAO," &
                 "       SUB_FUNCAO," &
                 "       EXERCICIO_ANTERIOR," &
                 "       SALDO" &
                 " FROM (" &
                 "  SELECT CODIGO_PLANO_CONTA_MSC, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO, CAST(0 AS INTEGER) EXERCICIO_ANTERIOR, SUM(SALDO) AS SALDO " &
                 " FROM ( "

        'Tarefa #9969 - 15/09/2020 - Recuperar apenas movimentos Bcte = "N"
        Dim strMovimento As String
        ' Signed balance expression reused by all three branches: movement types 460 and 464 add,
        ' 461 and 465 subtract, and each movement counts its vlVencimento unless that is NULL or
        ' zero, in which case vlMovimento is used. Example: a type 460 movement with vlVencimento
        ' 0 and vlMovimento 100, plus a type 461 movement with vlVencimento 30, give SALDO 100 -
        ' 30 = 70. The outer COALESCE turns a NULL amount into 0 so one missing value does not
        ' turn the whole sum NULL.
        strMovimento = "     SUM(COALESCE (CASE WHEN MVMSC.cdTipoMovimento IN (460,464) THEN "
        strMovimento &= "                            CASE WHEN COALESCE(MVMSC.vlVencimento, 0) = 0 Then MVMSC.vlMovimento "
        strMovimento &= "                                 Else MVMSC.vlVencimento End"
        strMovimento &= "                       Else 0 "
        strMovimento &= "                  End, 0) - "
        strMovimento &= "        COALESCE (Case When MVMSC.cdTipoMovimento In (461,465) Then "
        strMovimento &= "                            Case When COALESCE(MVMSC.vlVencimento, 0) = 0 Then MVMSC.vlMovimento "
        strMovimento &= "                                 Else MVMSC.vlVencimento End"
        strMovimento &= "                       Else 0 "
        strMovimento &= "                  End, 0) ) As SALDO "

        ' Shared WHERE clause: the same string is appended to every branch, so a condition added
        ' here applies to all three. The third branch extends it with AND (...) instead of
        ' starting its own WHERE.
        Dim strFiltroMovimento As String

        ' Limiting rows to the four types the balance expression reads keeps other movements from
        ' producing groups whose SALDO would be zero.
        strFiltroMovimento = "  WHERE MVMSC.cdTipoMovimento In (460, 464, 461, 465) "
        strFiltroMovimento = strFiltroMovimento & "  AND MVMSC.idBcteFinanceiro = " & funSQLAjustaString_SQLSemConversao("N") 'Tarefa #9969 - 15/09/2020 - Recuperar apenas movimentos Bcte = "N"

        ' Filters by month number only, so the result is cumulative from January: parDtMesFinal 4
        ' keeps movements dated in months 1 to 4. Being an Int16, the value goes into the SQL as a
        ' plain number with no quoting.
        strFiltroMovimento = strFiltroMovimento & String.Format("  AND Month(MVMSC.dtMovimento) <= {0} ", parDtMesFinal)

        ' A unit code of 9999 or more skips this filter and takes movements from every managing
        ' unit; a smaller code restricts the query to that one unit.
        If parCdUG < 9999 Then
            strFiltroMovimento = strFiltroMovimento & String.Format("  AND MVMSC.cdUnidadeGestora = {0} ", parCdUG)
        End If

        ' First branch: natures come from ID_NATUREZA_RECEITA and the complement is fixed at 0.
        ' The inner JOINs drop movements that have no matching source or revenue nature.
        ' glbPrefixoPPA is placed before PPA to form the database part of each three-part table
        ' name.
        strSQL = strSQL & " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, N.CODIGO As NATUREZA, " &
                    "        0 As COMPLEMENTO_FONTE, MVMSC.cdFuncao As FUNCAO, MVMSC.cdSubfuncao As SUB_FUNCAO, " &
                    strMovimento &
                    "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC " &
                    String.Format(" JOIN {0}PPA.dbo.FONTEDESTINACAO FD On FD.id = MVMSC.ID_FONTEDESTINACAO ", glbPrefixoPPA) &
                    String.Format(" JOIN {0}PPA.dbo.NATUREZA N On N.id = MVMSC.ID_NATUREZA_RECEITA ", glbPrefixoPPA) &
                    strFiltroMovimento

        ' Closes the first branch and adds the other two. The second branch takes natures from
        ' ID_NATUREZA_DESPESA and keeps movements without a complement through the LEFT JOIN,
        ' which gives them a NULL COMPLEMENTO_FONTE. It also groups by ID_COMPLEMENTO_FONTE, so
        ' two ids with the same CD_COMPLEMENTO stay apart until the middle select merges them. The
        ' third branch sets nature to '0', keeps movements without a source through a LEFT JOIN,
        ' and is limited to the listed account prefixes. The middle select then adds together rows
        ' from any branch that share the same key.
        strSQL = strSQL & " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, N.CODIGO, MVMSC.cdFuncao, MVMSC.cdSubfuncao " &
                    " UNION ALL " &
                    " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, N.CODIGO As NATUREZA, " &
                    "        CF.CD_COMPLEMENTO As COMPLEMENTO_FONTE, MVMSC.cdFuncao As FUNCAO, MVMSC.cdSubfuncao As SUB_FUNCAO, " &
                    strMovimento &
                    "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC " &
                    String.Format(" JOIN {0}PPA.dbo.FONTEDESTINACAO FD On FD.id = MVMSC.ID_FONTEDESTINACAO ", glbPrefixoPPA) &
                    String.Format(" JOIN {0}PPA.dbo.NATUREZA N On N.id = MVMSC.ID_NATUREZA_DESPESA ", glbPrefixoPPA) &
                    String.Format(" LEFT JOIN {0}PPA.dbo.COMPLEMENTO_FONTE CF On CF.id = MVMSC.ID_COMPLEMENTO_FONTE ", glbPrefixoPPA) &
                    strFiltroMovimento &
                    " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, N.CODIGO, CF.CD_COMPLEMENTO, MVMSC.ID_COMPLEMENTO_FONTE, MVMSC.cdFuncao, MVMSC.cdSubfuncao " &
                    " UNION ALL " &
                    " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, '0' AS NATUREZA, " &
                    "        0 AS COMPLEMENTO_FONTE, MVMSC.cdFuncao AS FUNCAO, MVMSC.cdSubfuncao AS SUB_FUNCAO, " &
                    strMovimento &
                    "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC " &
                    String.Format(" LEFT JOIN {0}PPA.dbo.FONTEDESTINACAO FD ON FD.id = MVMSC.ID_FONTEDESTINACAO ", glbPrefixoPPA) &
                    strFiltroMovimento &
                    "   AND (MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.06%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.50%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.09%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.10%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.11%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.12%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.13%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.14%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.03%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.9.1.03%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.2.07%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.3.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.4.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.5.07%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.1.1.1.03.03%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.05%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.02%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.99%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.99%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.01%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.08%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.1.1.16%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.3.6%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.1.1.2.06%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.01.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.01.99%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.01.02%')" &
                    " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, MVMSC.cdFuncao, MVMSC.cdSubfuncao " &
                    " ) a " &
                    " GROUP BY CODIGO_PLANO_CONTA_MSC, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO " &
                    " ) c "

        ' Runs the finished statement against glbDatabaseMvtoODBC through supEnumeraSQL and
        ' materialises the resulting RegistroConsultaAnexo4 rows into a list.
        Return supEnumeraSQL(Of RegistroConsultaAnexo4)(strSQL, 512, glbDatabaseMvtoODBC).ToList

    End Function

    'Tarefa #15862 - 23/08/2021 - Regra para exibir Inscritos em Restos a Pagar na coluna 7-Exercício Anterior
    Private Function funBuscaValoresAnexo4_2022(ByVal parCdUG As Int16, ByVal parDtMesFinal As Int16) _
                                                As List(Of RegistroConsultaAnexo4)

        'Tarefa #15862 - 23/08/2021 - Regra para exibir Inscritos em Restos a Pagar na coluna 7-Exercício Anterior
        Dim strSQL As String = ""
        ' Same three-layer layout as the 2021 query; here the override for accounts starting with
        ' 1.2.2.3. or 1.2.2.9.1.03 sets FONTE_RECURSO to '1.800'.
        strSQL = " SELECT CODIGO_PLANO_CONTA_MSC, " &
                 "       CASE WHEN CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.%'  OR " &
                 "                 CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.9.1.03%' THEN '1.800'" &
                 "            ELSE FONTE_RECURSO END FONTE_RECURSO," &
                 "       NATUREZA," &
                 "       COMPLEMENTO_FONTE," &
                 "       FUNCAO," &
                 "       SUB_FUNCAO," &
                 "       EXERCICIO_ANTERIOR," &
                 "       SALDO" &
                 " FROM (" &
                 "  SELECT CODIGO_PLANO_CONTA_MSC, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO, CAST(0 AS INTEGER) EXERCICIO_ANTERIOR, SUM(SALDO) AS SALDO " &
                 "    FROM ( "

        'Tarefa #9969 - 15/09/2020 - Recuperar apenas movimentos Bcte = "N"
        Dim strMovimento As String
        ' Identical signed-balance rule to the 2021 query, so a change to how movements are valued
        ' has to be made in both functions to keep the two years consistent.
        strMovimento = "     SUM(COALESCE (CASE WHEN MVMSC.cdTipoMovimento IN (460,464) THEN "
        strMovimento &= "                            CASE WHEN COALESCE(MVMSC.vlVencimento, 0) = 0 Then MVMSC.vlMovimento "
        strMovimento &= "                                 Else MVMSC.vlVencimento End"
        strMovimento &= "                       Else 0 "
        strMovimento &= "                  End, 0) - "
        strMovimento &= "        COALESCE (Case When MVMSC.cdTipoMovimento In (461,465) Then "
        strMovimento &= "                            Case When COALESCE(MVMSC.vlVencimento, 0) = 0 Then MVMSC.vlMovimento "
        strMovimento &= "                                 Else MVMSC.vlVencimento End"
        strMovimento &= "                       Else 0 "
        strMovimento &= "                  End, 0) ) As SALDO "

        ' Builds the same filters as the 2021 query: the four movement types, Bcte "N", months up
        ' to parDtMesFinal and, below 9999, a single managing unit.
        Dim strFiltroMovimento As String = ""

        strFiltroMovimento = "  WHERE MVMSC.cdTipoMovimento In (460, 464, 461, 465) "
        strFiltroMovimento = strFiltroMovimento & "  AND MVMSC.idBcteFinanceiro = " & funSQLAjustaString_SQLSemConversao("N") 'Tarefa #9969 - 15/09/2020 - Recuperar apenas movimentos Bcte = "N"

        strFiltroMovimento = strFiltroMovimento & String.Format("  AND Month(MVMSC.dtMovimento) <= {0} ", parDtMesFinal)

        If parCdUG < 9999 Then
            strFiltroMovimento = strFiltroMovimento & String.Format("  AND MVMSC.cdUnidadeGestora = {0} ", parCdUG)
        End If

        ' First branch, identical to the 2021 query apart from spacing, with revenue natures,
        ' complement 0 and inner joins on source and nature.
        strSQL = strSQL & "  SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, N.CODIGO As NATUREZA, " &
                    "         0 As COMPLEMENTO_FONTE, MVMSC.cdFuncao As FUNCAO, MVMSC.cdSubfuncao As SUB_FUNCAO, " &
                    strMovimento &
                    "    FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC " &
                    String.Format("   JOIN {0}PPA.dbo.FONTEDESTINACAO FD On FD.id = MVMSC.ID_FONTEDESTINACAO ", glbPrefixoPPA) &
                    String.Format(" JOIN {0}PPA.dbo.NATUREZA N On N.id = MVMSC.ID_NATUREZA_RECEITA ", glbPrefixoPPA) &
                    strFiltroMovimento

        ' The second branch matches the 2021 query; only the third branch's prefix list differs.
        ' It names finer subaccounts such as 1.2.2.3.1.01 where 2021 used 1.2.2.3.%, and it adds
        ' groups such as 1.1.4.4.1.x. The outer override still tests 1.2.2.3.%, so every
        ' 1.2.2.3.1.x row kept here gets source '1.800'.
        strSQL = strSQL & " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, N.CODIGO, MVMSC.cdFuncao, MVMSC.cdSubfuncao " &
                    " UNION ALL " &
                    " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, N.CODIGO As NATUREZA, " &
                    "        CF.CD_COMPLEMENTO As COMPLEMENTO_FONTE, MVMSC.cdFuncao As FUNCAO, MVMSC.cdSubfuncao As SUB_FUNCAO, " &
                    strMovimento &
                    "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC " &
                    String.Format(" JOIN {0}PPA.dbo.FONTEDESTINACAO FD On FD.id = MVMSC.ID_FONTEDESTINACAO ", glbPrefixoPPA) &
                    String.Format(" JOIN {0}PPA.dbo.NATUREZA N On N.id = MVMSC.ID_NATUREZA_DESPESA ", glbPrefixoPPA) &
                    String.Format(" LEFT JOIN {0}PPA.dbo.COMPLEMENTO_FONTE CF On CF.id = MVMSC.ID_COMPLEMENTO_FONTE ", glbPrefixoPPA) &
                    strFiltroMovimento &
                    " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, N.CODIGO, CF.CD_COMPLEMENTO, MVMSC.ID_COMPLEMENTO_FONTE, MVMSC.cdFuncao, MVMSC.cdSubfuncao " &
                    " UNION ALL " &
                    " SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO As FONTE_RECURSO, '0' AS NATUREZA, " &
                    "        0 AS COMPLEMENTO_FONTE, MVMSC.cdFuncao AS FUNCAO, MVMSC.cdSubfuncao AS SUB_FUNCAO, " &
                    strMovimento &
                    "  FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC " &
                    String.Format(" LEFT JOIN {0}PPA.dbo.FONTEDESTINACAO FD ON FD.id = MVMSC.ID_FONTEDESTINACAO ", glbPrefixoPPA) &
                    strFiltroMovimento &
                    "   AND (MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.06.03%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.53%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.06.02%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.51%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.05%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.02%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.99%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.99%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.02.01%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.02%'  OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.03%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.04%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.05%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.06%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.05%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.07%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.1.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.1.02%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.1.05%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.9.1.03%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07.02%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07.03%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07.04%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.2.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.3.07%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.4.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.5.07%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.3.6%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.1.1.1.03.03%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.1.1.2.06%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.1.1.1.03.03%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.06.02%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.01.01%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.01.99%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '4.5.1.3.2.01.02%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.51%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.11%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.12%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.13%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.14%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.15%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.16%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.17%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.06%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.08%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.1.03%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.3.1.04%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.2.2.9.1.05%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07.05%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07.06%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07.07%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.2.4.1.07.08%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.06.04%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1.1.1.52%'" &
                    "     OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.4.1.30%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.4.9.1.09%'" &
                    "     )" &
                    " GROUP BY MVMSC.CODIGO_PLANO_CONTA_MSC, FD.CODIGO, MVMSC.cdFuncao, MVMSC.cdSubfuncao " &
                    " ) a " &
                    " GROUP BY CODIGO_PLANO_CONTA_MSC, FONTE_RECURSO, NATUREZA, COMPLEMENTO_FONTE, FUNCAO, SUB_FUNCAO " &
                    " ) c "

        ' Runs against the same movement database as the 2021 query and returns the rows as a
        ' list.
        Return supEnumeraSQL(Of RegistroConsultaAnexo4)(strSQL, 512, glbDatabaseMvtoODBC).ToList

    End Function

#End Region

#Region "Rotinas auxiliares do RREO Anexo 04"

    ''' <summary>
    ''' Builds the period label from the shared month range and the year of glbDtMovimento. Apart
    ''' from a single-month range, the label starts at funMesExtenso(1). It therefore gives the
    ''' year-to-date span ending at glfDtMesFinal, followed by the bimester or months being
    ''' reported.
    ''' </summary>
    Private Function funRetornaPeriodoPorExtenso() As String

        ' InStr returns 0 when the text is absent, so this branch runs only when
        ' funPeriodoExtenso's description of the range contains "Bimestre". The bimester is taken
        ' as the two months ending at glfDtMesFinal, and glfDtMesInicial is not read. For final
        ' month 4 and a 2022 glbDtMovimento, the label is funMesExtenso(1) a funMesExtenso(4)
        ' 2022/Bimestre funMesExtenso(3)-funMesExtenso(4).
        If InStr(funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "DE"), "Bimestre") <> 0 Then
            funRetornaPeriodoPorExtenso = CStr(Trim(funMesExtenso(1)) & " a " &
                                             Trim(funMesExtenso(Val(glfDtMesFinal))) & " " &
                                             Year(glbDtMovimento) & "/Bimestre " & Trim(funMesExtenso(Val(glfDtMesFinal - 1))) &
                                             "-" & Trim(funMesExtenso(Val(glfDtMesFinal))))
        Else
            ' A single-month range gets only that month and the year; for example, months 6 to 6
            ' in 2022 give funMesExtenso(6) de 2022.
            If glfDtMesInicial = glfDtMesFinal Then
                funRetornaPeriodoPorExtenso = Trim(funMesExtenso(glfDtMesFinal)) & " de " &
                                                                   Year(glbDtMovimento)
            Else
                ' Any other span keeps the year-to-date prefix and appends the actual range.
                ' Initial 3 and final 5 give funMesExtenso(1) a funMesExtenso(5), the year, then
                ' /Meses funMesExtenso(3)-funMesExtenso(5).
                funRetornaPeriodoPorExtenso = CStr(Trim(funMesExtenso(1)) & " a " &
                                             Trim(funMesExtenso(Val(glfDtMesFinal))) & " " &
                                             Year(glbDtMovimento) & "/Meses " & Trim(funMesExtenso(Val(glfDtMesInicial))) &
                                             "-" & Trim(funMesExtenso(Val(glfDtMesFinal))))
            End If
        End If

    End Function

#End Region

End Class
