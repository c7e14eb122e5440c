' Builds two SQL query texts, one for refinancing expenses and one for refinancing revenues, and
' returns them without running them. Each query unions two inner selects with UNION ALL: one reads
' movement and balance tables, the other reads RelLRFBalancoOrcamentario. An outer select then
' regroups the combined rows by order number, line label and description, computes totals,
' balances or percentages, and drops lines whose sums are all zero. Both functions read globals
' that must be set before the call: the fiscal year, the month range, the selected UG,
' glbPrefixoPPA and the entity settings.
Imports VBLibrary.ADODB
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports SULibrary.modSULIB
Imports SUControls
Imports GARMETIX.Financeira.Dados.DML
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.LDO
Imports GARMETIX.Financeira.PL.Dominio
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.Utils
Imports VBLibrary.ADODB.DataTypeEnum
Imports GARMETIX.Financeira.Dados
Imports VB = Microsoft.VisualBasic

Partial Public Class clsSICONFI_RREO_ANEXO01

#Region " DECLARACOES "

    'Declaração de variáveis internas que recebem o valor da variável globalTAG

#End Region


#Region " FUNÇÕES 2018 RECEITA CORRENTE LÍQUIDA "

    ''' <summary>
    ''' Builds the expense query. A row is mapped to order 8, 9, 11 or 12 by two tests: whether the
    ''' parent nature code has 76 or 77 in its fourth segment, and whether its subfunction is in the
    ''' internal group (mstSubFuncao1) or the external group (mstSubFuncao2). The outer select sums
    ''' each order/label/description and derives the two balance columns.
    ''' </summary>
    Private Function fun_2018_Despesas_Refinanciamento() As String

        ' The subfunction lists are pasted verbatim into SQL IN clauses.
        ' mstSqlDespesaRefinanciamento holds a ready SQL literal, with its single quotes, that is
        ' substituted as {1} in the description CASE.
        Dim mstAux, mstSqlDespesaRefinanciamento, mstSubFuncao1, mstSubFuncao2 As String

        mstSubFuncao1 = "841,843"

        '...................................................................................................................................'
        '..Inclusão da Sub-Funçao 846 (Outras Dívidas) até o Exercicio 2019 .................................................................'
        If (ParametrosSistema.Exercicio <= 2019) Then
            ' Example: for Exercicio 2019 the internal list becomes "841,843,846". For 2020 it
            ' stays "841,843", and 846 moves to the external list instead.
            mstSubFuncao1 = mstSubFuncao1 & ",846"
            ' The quotes are part of the value, so String.Format emits a valid SQL string literal
            ' such as 'Outras Dívidas' in the description column.
            mstSqlDespesaRefinanciamento = "'Outras Dívidas'"
        Else
            mstSqlDespesaRefinanciamento = "'Dívida Contratual'"
        End If
        '...................................................................................................................................'
        '...................................................................................................................................'

        mstSubFuncao2 = "842,844"

        '...................................................................................................................................'
        '..Inclusão da Sub-Funçao 846 (Outras Dívidas) a partir do Exercicio 2020 ...........................................................'
        If (ParametrosSistema.Exercicio >= 2020) Then
            ' The tests <= 2019 and >= 2020 together cover every year, so 846 is added to exactly
            ' one of the two lists. Example for 2020: "842,844,846".
            mstSubFuncao2 = mstSubFuncao2 & ",846"
        End If
        '...................................................................................................................................'
        '...................................................................................................................................'

        mstAux = "SELECT inOrdem, dsLinha, dsNaturezaDespesa, "

        ' These sums run over the derived table. Rows from both union branches that share inOrdem,
        ' dsLinha and dsNaturezaDespesa therefore merge into a single report line.
        mstAux = mstAux & "      SUM(vlDotacaoInicial) AS vlDotacaoInicial,"
        mstAux = mstAux & "      SUM(vlDotacaoAtualizada) AS vlDotacaoAtualizada,"
        mstAux = mstAux & "      SUM(vlDespesasEmpenhadasNoBimestre) AS vlDespesasEmpenhadasNoBimestre,"
        mstAux = mstAux & "      SUM(vlDespesasEmpenhadasAteBimestre) AS vlDespesasEmpenhadasAteBimestre,"
        ' The balance is the sum of per-row differences, which equals total updated appropriation
        ' minus total committed for the merged line.
        mstAux = mstAux & "      SUM(vlDotacaoAtualizada - vlDespesasEmpenhadasAteBimestre) AS vlSaldo_1,"
        mstAux = mstAux & "      SUM(vlLiquidadasNoBimestre) AS vlLiquidadasNoBimestre,"
        mstAux = mstAux & "      SUM(vlLiquidadasAteBimestre) AS vlLiquidadasAteBimestre,"
        mstAux = mstAux & "      SUM(vlDotacaoAtualizada - vlLiquidadasAteBimestre) AS vlSaldo_2,"
        mstAux = mstAux & "      SUM(vlDespesasPagasAteBimestre) AS vlDespesasPagasAteBimestre,"
        ' Unprocessed payables are reported only when the final month is 12. For any other period,
        ' for example glfDtMesFinal "10", the column is a literal 0 and the inner sums for it are
        ' ignored.
        If Val(glfDtMesFinal) = 12 Then
            mstAux = mstAux & " SUM(vlInscritosEmRestosAPagarNaoProcessados) AS vlInscritosEmRestosAPagarNaoProcessados"
        Else
            mstAux = mstAux & " 0 AS vlInscritosEmRestosAPagarNaoProcessados"
        End If
        mstAux = mstAux & " FROM ("

        ' CASE takes the first matching WHEN. A row that matches no WHEN gets NULL for order and
        ' labels. The 76 external test uses the fixed list (842,844), while the 77 tests use the
        ' year-dependent lists.
        mstAux = mstAux & " SELECT CASE WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdSubFuncao IN (" & mstSubFuncao1 & ") THEN 8 "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdSubFuncao IN ({0}) THEN 9 ", mstSubFuncao1)
        mstAux = mstAux & "             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdSubFuncao IN (842,844) THEN 11 "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdSubFuncao IN ({0}) THEN 12 ", mstSubFuncao2)
        mstAux = mstAux & "        END AS inOrdem,"
        mstAux = mstAux & "        CASE WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdSubFuncao IN (" & mstSubFuncao1 & ") THEN 'Dívida Mobiliária Interna' "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdSubFuncao IN ({0}) THEN 'Outras Dívidas Internas' ", mstSubFuncao1)
        mstAux = mstAux & "             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdSubFuncao IN (842,844) THEN 'Dívida Mobiliária Externa' "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdSubFuncao IN ({0}) THEN 'Outras Dívidas Externas' ", mstSubFuncao2)
        mstAux = mstAux & "        END AS dsLinha,"
        ' SPACE(6) indents the description text beneath its line label in the report layout.
        mstAux = mstAux & "        CASE WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdSubFuncao IN (" & mstSubFuncao1 & ") THEN SPACE(6) + 'Dívida Mobiliária' "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdSubFuncao IN ({0}) THEN SPACE(6) + {1} ", mstSubFuncao1, mstSqlDespesaRefinanciamento)
        mstAux = mstAux & "             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdSubFuncao IN (842,844) THEN SPACE(6) + 'Dívida Mobiliária' "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdSubFuncao IN ({0}) THEN SPACE(6) + {1} ", mstSubFuncao2, mstSqlDespesaRefinanciamento)
        mstAux = mstAux & "        END AS dsNaturezaDespesa,"

        'Dotação Inicial'
        mstAux = mstAux & " SUM(vlOrcadoMenosEstorno) AS vlDotacaoInicial,"

        'Dotação Atualizada'
        mstAux = mstAux & " SUM(CASE"
        ' glfDtMesFinal is concatenated raw into the SQL, so it must hold numeric text. The WHEN
        ' is kept open so that the block below can append an extra condition before THEN.
        mstAux = mstAux & "         WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " " 'Mv1
        'Início Mv3
        If (fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3) Then
            If (VB.Val(glfCdUG) <> 9999) AndAlso (VB.Val(glbCdUgCriacao) <> VB.Val(glfCdUG)) Then
                'Movimentação extra orçamentária não é usado na REOL.
                mstAux = mstAux & " AND ug.idFormaContabilizacao <> 3"
            End If
        End If
        'Fim Mv3
        mstAux = mstAux & " THEN (vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno)"
        mstAux = mstAux & "        ELSE 0"
        mstAux = mstAux & "     END) AS vlDotacaoAtualizada,"

        'Empenhadas No Bimestre'
        mstAux = mstAux & " SUM(CASE"
        ' BETWEEN includes both ends. Example: initial month 3 and final month 4 take March and
        ' April movements only.
        mstAux = mstAux & "        WHEN MONTH(dtMovimento) BETWEEN " & VB.Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN ( vlEmpenhadoBruto - (vlanulado - vlestornoanulado) )"
        mstAux = mstAux & "        ELSE 0"
        mstAux = mstAux & "     END) AS vlDespesasEmpenhadasNoBimestre,"

        'Empenhadas Até o Bimestre'
        mstAux = mstAux & " SUM(vlEmpenhadoBruto - (vlanulado - vlestornoanulado)) AS vlDespesasEmpenhadasAteBimestre,"

        'Liquidadas No Bimestre'
        mstAux = mstAux & " SUM(CASE"
        mstAux = mstAux & "        WHEN MONTH(dtMovimento) BETWEEN " & VB.Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN  vlLiquidadoMenosEstorno "
        mstAux = mstAux & "        ELSE 0"
        mstAux = mstAux & "     END) AS vlLiquidadasNoBimestre,"

        'Liquidadas Até o Bimestre'
        mstAux = mstAux & " SUM(vlLiquidadoMenosEstorno) AS vlLiquidadasAteBimestre, "

        'Pagadas Até o Bimestre'
        mstAux = mstAux & " SUM(CASE WHEN MONTH(dtMovimento) BETWEEN 1 AND " & glfDtMesFinal & " THEN "
        mstAux = mstAux & "           CASE WHEN vlRetencaoMenosEstorno = 0 THEN vlPagoMenosEstorno "
        mstAux = mstAux & "              ELSE vlRetencaoMenosEstorno "
        mstAux = mstAux & "           END"
        mstAux = mstAux & "      ELSE 0"
        mstAux = mstAux & "      END) AS vlDespesasPagasAteBimestre, "

        ' Unprocessed payables are the gross committed amount minus net cancellations and net
        ' liquidations. This only reaches the output in December.
        mstAux = mstAux & " SUM(vlEmpenhadoBruto - (vlAnuladoMenosEstorno + vlLiquidadoMenosEstorno)) AS vlInscritosEmRestosAPagarNaoProcessados "

        ' The first branch walks from the movement's nature through PPAHierarquiaNaturezaDespesa
        ' to the parent nature ND, whose code drives the CASE mapping. glbPrefixoPPA is prepended
        ' to the database name.
        mstAux = mstAux & " FROM DATAVIEW_SALDO_DESPESA SaldoDespesa "
        mstAux = mstAux & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa"
        mstAux = mstAux & " INNER JOIN DATAVIEW_NATUREZA_DESPESA ND ON ND.idNaturezaDespesa =  HN.idNaturezaDespesaPai "

        'Início Mv3
        If (fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3) Then
            If (glfCdUG <> 9999) AndAlso (VB.Val(glbCdUgCriacao) <> VB.Val(glfCdUG)) Then
                'Movimentação extra orçamentária não é usado na REOL.
                mstAux = mstAux & " ,UnidadeGestora UG"
            End If
        End If

        mstAux = mstAux & " WHERE MONTH(dtMovimento) <= " & glfDtMesFinal

        'Início Mv3
        If (fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3) Then
            If (glfCdUG <> 9999) AndAlso (VB.Val(glbCdUgCriacao) <> VB.Val(glfCdUG)) Then
                'Movimentação extra orçamentária não é usado na REOL.
                mstAux = mstAux & " AND UG.cdunidadegestora = saldodespesa.cdunidadegestora"
            End If
        End If
        'Fim Mv3

        '76 Subtítulo de Refinanciamento de Divida Interna Disponibilidades
        '77 Subtítulo de Refinanciamento de Divida Interna Disponibilidades

        mstAux = mstAux & " AND HN.idNaturezaDespesa IN (SELECT NR.IDNATUREZADESPESA"
        mstAux = mstAux & "                                FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
        mstAux = mstAux & "                               WHERE NR.CDNATUREZADESPESA LIKE '4.6.__.76%'"
        mstAux = mstAux & "                                  OR NR.CDNATUREZADESPESA LIKE '4.6.__.77%')"

        ' From 2020 on, any nature under 4.6.91 is excluded, even when it also matches the 76/77
        ' patterns.
        If (ParametrosSistema.Exercicio >= 2020) Then
            'Remover o acumulador 4.6.91.76 a partir de 2020
            mstAux = mstAux & " AND HN.idNaturezaDespesa NOT IN (SELECT NR.IDNATUREZADESPESA"
            mstAux = mstAux & "                                    FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
            mstAux = mstAux & "                                   WHERE NR.CDNATUREZADESPESA LIKE '4.6.91%')"
        End If

        ' The outer parentheses keep the OR group ANDed with the other filters. From 2019, 76
        ' codes admit subfunctions 841 to 844, and 77 codes also admit 846. Every 846 row
        ' therefore falls into a 77 line.
        If ParametrosSistema.Exercicio >= 2019 Then

            'As Subfunções 841 a 844 se mantêm e é acrescentada a Função 84,
            'subfunção 846 (Outras Dívidas), para registro das amortizações de outras dívidas no subitem 32, porquanto a inclusão da
            'subfunção ocorreu para atender a nova Portaria STN nº 710, de 2018.

            mstAux = mstAux & " AND ( ( ND.cdNaturezaDespesa LIKE '4.6.__.76%' "
            mstAux = mstAux & " AND cdSubFuncao IN ( 841, 843, 842, 844 ) ) "
            mstAux = mstAux & "  Or ND.cdNaturezaDespesa LIKE '4.6.__.77%' "
            mstAux = mstAux & " And cdSubFuncao IN ( 841, 843, 842, 844, 846 ) ) "

        Else
            ' Before 2019 a single subfunction filter applies to both code patterns, so 846 never
            ' appears.
            mstAux = mstAux & " AND SaldoDespesa.cdSubFuncao IN (841,842,843,844)"
        End If

        ' Only rows at level 4 are kept.
        mstAux = mstAux & "   AND nrNivelDespesa = 4 "

        '..........................................................................................................'
        '..Para visão consolidada (Entidades e Órgão Superior), não deve filtrar a Unidade Gestora ................'
        If VB.Val(glfCdUG) <> 9999 Then
            mstAux = mstAux & " AND SaldoDespesa.cdUnidadeGestora = " & VB.Val(glfCdUG)
        End If
        '..........................................................................................................'

        mstAux = mstAux & " GROUP  BY ND.cdNaturezaDespesa, dsNaturezaDespesa, cdSubFuncao"

        ' UNION ALL keeps identical rows from both branches so their amounts add up. UNION would
        ' remove duplicates and lose values. Column order and count must match the first branch.
        mstAux = mstAux & " UNION ALL "

        ' The second branch repeats the same mapping, but tests cdPrograma of
        ' RelLRFBalancoOrcamentario rather than cdSubFuncao.
        mstAux = mstAux & " SELECT CASE WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdPrograma IN (" & mstSubFuncao1 & ") THEN 8 "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdPrograma IN ({0}) THEN 9 ", mstSubFuncao1)
        mstAux = mstAux & "             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdPrograma IN (842,844) THEN 11 "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdPrograma IN ({0}) THEN 12 ", mstSubFuncao2)
        mstAux = mstAux & "        END AS inOrdem,"
        mstAux = mstAux & "        CASE WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdPrograma IN (" & mstSubFuncao1 & ") THEN 'Dívida Mobiliária Interna' "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdPrograma IN ({0}) THEN 'Outras Dívidas Internas' ", mstSubFuncao1)
        mstAux = mstAux & "             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdPrograma IN (842,844) THEN 'Dívida Mobiliária Externa' "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdPrograma IN ({0}) THEN 'Outras Dívidas Externas' ", mstSubFuncao2)
        mstAux = mstAux & "        END AS dsLinha,"
        mstAux = mstAux & "        CASE WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdPrograma IN (" & mstSubFuncao1 & ") THEN SPACE(6) + 'Dívida Mobiliária' "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdPrograma IN ({0}) THEN SPACE(6) + {1} ", mstSubFuncao1, mstSqlDespesaRefinanciamento)
        mstAux = mstAux & "             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.76%' AND cdPrograma IN (842,844) THEN SPACE(6) + 'Dívida Mobiliária' "
        mstAux = mstAux & String.Format("             WHEN ND.cdNaturezaDespesa LIKE '4.6.__.77%' AND cdPrograma IN ({0}) THEN SPACE(6) + {1} ", mstSubFuncao2, mstSqlDespesaRefinanciamento)
        mstAux = mstAux & "        END AS dsNaturezaDespesa,"
        ' Initial appropriation comes only from month 1 rows, and updated appropriation only from
        ' the final-month rows. Example: with final month 4, only the dtMes 4 vlAtualizado values
        ' count.
        mstAux = mstAux & " SUM(IIF(dtMes = 1, vlInicial,0)) As vlDotacaoInicial, "
        mstAux = mstAux & " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) AS vlDotacaoAtualizada, "
        mstAux = mstAux & " SUM(IIF(dtMes BETWEEN " & VB.Val(glfDtMesInicial) & " AND " & VB.Val(glfDtMesFinal) & ",vlEmpenhado,0)) As vlDespesasEmpenhadasNoBimestre, "
        mstAux = mstAux & " SUM(vlEmpenhado) AS vlDespesasEmpenhadasAteBimestre, "
        mstAux = mstAux & " SUM(IIF(dtMes BETWEEN " & VB.Val(glfDtMesInicial) & " AND " & VB.Val(glfDtMesFinal) & ",vlRealizado,0)) As vlLiquidadasNoBimestre, "
        mstAux = mstAux & " SUM(vlRealizado) AS vlLiquidadasAteBimestre, "
        ' Paid and committed totals carry no IIF here; the dtMes <= final filter in the WHERE
        ' bounds them.
        mstAux = mstAux & " SUM(vlpago) AS vlDespesasPagasAteBimestre, "
        ' Unprocessed payables here are committed minus realized. Like the first branch, the outer
        ' select replaces them with 0 unless the final month is 12.
        mstAux = mstAux & " SUM(vlEmpenhado - vlRealizado) AS vlInscritosEmRestosAPagarNaoProcessados "
        mstAux = mstAux & " FROM DATAVIEW_NATUREZA_DESPESA ND"
        mstAux = mstAux & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN ON ND.idNaturezaDespesa = HN.idNaturezaDespesaPai"
        mstAux = mstAux & " INNER JOIN RelLRFBalancoOrcamentario SaldoDespesa "
        mstAux = mstAux & " ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa "

        '..........................................................................................................'
        '..Para visão consolidada (Entidades e Órgão Superior), não deve filtrar a Unidade Gestora ................'
        If VB.Val(glfCdUG) <> 9999 AndAlso glfInstituicao <> 2 Then ', por ENTIDADE'
            mstAux = mstAux & ", QueryEntidadeLRF "
        End If
        '..........................................................................................................'

        mstAux = mstAux & " WHERE nrNivelDespesa = 4"
        ' The year comes from glbDtMovimento, not from ParametrosSistema.Exercicio.
        mstAux = mstAux & " AND dtAno = " & Year(glbDtMovimento)
        mstAux = mstAux & " AND dtMes <= " & glfDtMesFinal

        '..........................................................................................................'
        '..Para visão consolidada (Entidades e Órgão Superior), não deve filtrar a Unidade Gestora ................'
        If VB.Val(glfCdUG) <> 9999 AndAlso glfInstituicao <> 2 Then ', por ENTIDADE'
            mstAux = mstAux & " AND SaldoDespesa.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If
        '..........................................................................................................'

        '.............................................................................................'
        '.. Nota: universo de Orçamento Geral da União (OGU) são apenas as entidades até 100 .........'
        mstAux = mstAux & " AND SaldoDespesa.cdEntidade < 100"
        '.............................................................................................'

        '76 Subtítulo de Refinanciamento de Divida Interna Disponibilidades
        '77 Subtítulo de Refinanciamento de Divida Interna Disponibilidades

        mstAux = mstAux & " AND HN.idNaturezaDespesa IN (SELECT NR.IDNATUREZADESPESA"
        mstAux = mstAux & "                                FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
        mstAux = mstAux & "                               WHERE NR.CDNATUREZADESPESA LIKE '4.6.__.76%'"
        mstAux = mstAux & "                                  OR NR.CDNATUREZADESPESA LIKE '4.6.__.77%')"

        If (ParametrosSistema.Exercicio >= 2020) Then
            'Remover o acumulador 4.6.91.76 a partir de 2020
            mstAux = mstAux & " AND HN.idNaturezaDespesa NOT IN (SELECT NR.IDNATUREZADESPESA"
            mstAux = mstAux & "                                    FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
            mstAux = mstAux & "                                   WHERE NR.CDNATUREZADESPESA LIKE '4.6.91%')"
        End If

        ' From 2019, 846 is admitted for both 76 and 77 codes in this branch. In 2019, because
        ' mstSubFuncao1 then includes 846, a 76 row with program 846 maps to order 8.
        If ParametrosSistema.Exercicio >= 2019 Then
            mstAux = mstAux & " AND SaldoDespesa.cdPrograma IN (841,842,843,844,846)"
        Else
            mstAux = mstAux & " AND SaldoDespesa.cdPrograma IN (841,842,843,844)"
        End If

        '..........................................................................................................'
        '..Para visão consolidada (Entidades e Órgão Superior), não deve filtrar a Unidade Gestora ................'
        If VB.Val(glfCdUG) <> 9999 AndAlso glfInstituicao <> 2 Then 'Entidade
            mstAux = mstAux & " AND QueryEntidadeLRF.cdUnidadeGestora = " & VB.Val(glfCdUG)
        End If
        '..........................................................................................................'

        mstAux = mstAux & " GROUP BY ND.cdNaturezaDespesa, dsNaturezaDespesa, cdPrograma"

        ' SQL Server requires an alias on a derived table. The outer GROUP BY and HAVING work on
        ' this alias's columns.
        mstAux = mstAux & " ) DespesaOrcamentaria "

        ' HAVING drops lines where every listed sum is zero. The two balance columns are not
        ' tested because they follow from the listed columns.
        mstAux = mstAux & " GROUP BY inOrdem, dsLinha, dsNaturezaDespesa"
        'Cabelhos sem Valores
        mstAux = mstAux & " HAVING SUM(vlDotacaoInicial) <> 0 "
        mstAux = mstAux & "     OR SUM(vlDotacaoAtualizada) <> 0 "
        mstAux = mstAux & "     OR SUM(vlDespesasEmpenhadasNoBimestre) <> 0 "
        mstAux = mstAux & "     OR SUM(vlDespesasEmpenhadasAteBimestre) <> 0 "
        mstAux = mstAux & "     OR SUM(vlLiquidadasNoBimestre) <> 0 "
        mstAux = mstAux & "     OR SUM(vlLiquidadasAteBimestre) <> 0 "
        mstAux = mstAux & "     OR SUM(vlDespesasPagasAteBimestre) <> 0 "
        mstAux = mstAux & "     OR SUM(vlInscritosEmRestosAPagarNaoProcessados) <> 0 "

        ' Returns only the SQL text; the caller is responsible for executing it.
        fun_2018_Despesas_Refinanciamento = mstAux

    End Function
    ''' <summary>
    ''' Builds the revenue refinancing query. The month range, year, UG and institution come in as
    ''' parameters. The service object supplies the nature-selection subquery text used by both
    ''' branches.
    ''' </summary>
    Private Function fun_2018_Receitas_Refinanciamento(ByVal parNatureReceitaRegraServico As NaturezaReceitaRegraSRV, ByVal parAnoMovimento As Integer,
                                                       ByVal parDtMesInicial As Short, ByVal parDtMesFinal As Short,
                                                       ByVal parCdUG As Short, ByVal parInstituicao As Short) As String

        ' The builder is assigned from a string, extended with &=, and turned into a String with
        ' CStr at the end.
        Dim GRSQL As New VBLibrary.AutoStringBuilder
        ' This sets how many leading characters of cdNaturezaReceita form the line key: 14 before
        ' 2019 and 12 from 2019 on. The year is read from glbExercicio.
        Dim lfi_2018CorrecaoPortaria642Mudanca As Integer


        'Ajuste do leSt(cdNaturezaReceita,n), pois existem codigo 790000000 & 790000000 que a Diferença se dará no Leiaute entre ORC & REO'
        'Ano 2018 = 790000000 & 790000000'
        'Ano 2019 = 79000000 & 79990000'

        If glbExercicio < 2019 Then
            lfi_2018CorrecaoPortaria642Mudanca = 14
        Else
            lfi_2018CorrecaoPortaria642Mudanca = 12
        End If

        ' Percentages are computed as realized × 100 / updated forecast after both branches are
        ' summed, and are 0 when the forecast sum is zero, which avoids a division by zero.
        ' Example: forecast 200000 and realized-to-date 50000 give 25.
        GRSQL = "SELECT inOrdem, dsLinha, dsNaturezaReceita, "

        GRSQL &= " SUM(vlPrevisaoInicial) AS vlPrevisaoInicial,"
        GRSQL &= " SUM(vlPrevisaoAtualizada) AS vlPrevisaoAtualizada,"
        GRSQL &= " SUM(vlReceitaRealizadaNoBimestre) AS vlReceitaRealizadaNoBimestre,"
        GRSQL &= " CASE WHEN SUM(vlPrevisaoAtualizada) = 0 THEN 0 "
        GRSQL &= "      ELSE SUM(vlReceitaRealizadaNoBimestre) * 100 / SUM(vlPrevisaoAtualizada) "
        GRSQL &= "      END AS vlPercentual_1,"
        GRSQL &= " SUM(vlReceitaRealizadaAteBimestre) AS vlReceitaRealizadaAteBimestre,"
        GRSQL &= " CASE WHEN SUM(vlPrevisaoAtualizada) = 0 THEN 0 "
        GRSQL &= "      ELSE SUM(vlReceitaRealizadaAteBimestre) * 100 / SUM(vlPrevisaoAtualizada) "
        GRSQL &= "      END AS vlPercentual_2,"
        ' The balance is the total updated forecast minus the total realized up to the period.
        GRSQL &= " SUM(vlPrevisaoAtualizada) - SUM(vlReceitaRealizadaAteBimestre) AS vlSaldo "
        GRSQL &= " FROM ("

        '......................................................................................'
        '.. Previsão Inicial'
        GRSQL &= String.Format(" SELECT CASE WHEN dbo.funRetornaNivel(LEFT(cdNaturezaReceita,{0}),3) = 1 THEN 7 ELSE 9 END AS inOrdem,", lfi_2018CorrecaoPortaria642Mudanca)
        GRSQL &= String.Format(" LEFT(cdNaturezaReceita,{0}) AS dsLinha, ", lfi_2018CorrecaoPortaria642Mudanca)
        GRSQL &= String.Format(" SPACE(6) + CASE WHEN dbo.funRetornaNivel(leFt(cdNaturezaReceita,{0}),4) = 1 THEN 'Mobiliária' ELSE 'Contratual' END AS dsNaturezaReceita,", lfi_2018CorrecaoPortaria642Mudanca)

        'Prev. Inicial = Prev. Atual '
        GRSQL &= " SUM(vlReceitaPrevista) As vlPrevisaoInicial, "
        GRSQL &= " SUM(vlReceitaPrevista) AS vlPrevisaoAtualizada, "

        ' The month range is inclusive. Example: months 5 to 6 count only May and June collections
        ' toward the bimester column.
        GRSQL &= " SUM(IIF(dtMesMovimento BETWEEN " & Val(parDtMesInicial) & " AND " & Val(parDtMesFinal) & ",vlReceitaArrecadada,0)) As vlReceitaRealizadaNoBimestre, "
        GRSQL &= " SUM(vlReceitaArrecadada) AS vlReceitaRealizadaAteBimestre "

        ' These are comma joins. The next three conditions link revenue, balance and nature;
        ' dropping any of them would cross-multiply rows.
        GRSQL &= " FROM dataview_natureza_receita Natureza, Receita, SaldoReceita "
        GRSQL &= " WHERE Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        GRSQL &= " And Receita.cdReceita = SaldoReceita.cdReceita "
        GRSQL &= " And Receita.IdNaturezaReceita = Natureza.IdNaturezaReceita "
        ' The same nature list is used in both branches, so the two sources report the same set of
        ' natures.
        GRSQL &= " And Receita.IdNaturezaReceita in ( " & parNatureReceitaRegraServico.ObterSQLBaseAnexo01RREOCorrecaoOrc & ")"
        GRSQL &= " And SaldoReceita.dtMesMovimento <= " & Val(parDtMesFinal)

        '..........................................................................................................'
        '..Para visão consolidada (Entidades e Órgão Superior), não deve filtrar a Unidade Gestora ................'
        If VB.Val(glfCdUG) <> 9999 Then
            GRSQL &= " AND SaldoReceita.cdUnidadeGestora = " & VB.Val(parCdUG)
        End If
        '..........................................................................................................'

        GRSQL &= String.Format(" GROUP BY LEFT(cdNaturezaReceita,{0}), ", lfi_2018CorrecaoPortaria642Mudanca)
        GRSQL &= " dsNaturezaReceita "
        '......................................................................................'

        GRSQL &= " UNION ALL "

        '......................................................................................'
        '.. Previsão Atualizada'
        GRSQL &= String.Format(" SELECT CASE WHEN dbo.funRetornaNivel(LEFT(cdNaturezaReceita,{0}),3) = 1 THEN 7 ELSE 9 END AS inOrdem,", lfi_2018CorrecaoPortaria642Mudanca)
        GRSQL &= String.Format(" LEFT(cdNaturezaReceita,{0}) AS dsLinha,", lfi_2018CorrecaoPortaria642Mudanca)
        GRSQL &= String.Format(" SPACE(6) + CASE WHEN dbo.funRetornaNivel(leFt(cdNaturezaReceita,{0}),4) = 1 THEN 'Mobiliária' ELSE 'Contratual' END AS dsNaturezaReceita,", lfi_2018CorrecaoPortaria642Mudanca)

        GRSQL &= " SUM(vlInicial) As vlPrevisaoInicial, "
        GRSQL &= " SUM(IIF(dtMes = " & parDtMesFinal & ", vlAtualizado,0)) AS vlPrevisaoAtualizada, "
        GRSQL &= " SUM(IIF(dtMes BETWEEN " & Val(parDtMesInicial) & " AND " & Val(parDtMesFinal) & ",vlRealizado,0)) As vlReceitaRealizadaNoBimestre, "
        GRSQL &= " SUM(IIF(dtMes <= " & parDtMesFinal & ", vlRealizado,0)) AS vlReceitaRealizadaAteBimestre "

        '..........................................................................................................'
        '..Para visão consolidada (Entidades e Órgão Superior), não deve filtrar a Unidade Gestora ................'
        If Not (VB.Val(parCdUG) = 9999) And Not (parInstituicao = 2) Then
            GRSQL &= " FROM Dataview_Natureza_Receita Natureza, RelLRFBalancoOrcamentario, QueryEntidadeLRF "
        Else
            GRSQL &= " FROM Dataview_Natureza_Receita Natureza, RelLRFBalancoOrcamentario "
        End If
        '..........................................................................................................'

        GRSQL &= " WHERE Natureza.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita "
        ' The year comes from parAnoMovimento.
        GRSQL &= " AND dtAno = " & parAnoMovimento

        '..........................................................................................................'
        '..Para visão consolidada (Entidades e Órgão Superior), não deve filtrar a Unidade Gestora ................'
        If Not (VB.Val(parCdUG) = 9999) And Not (parInstituicao = 2) Then
            GRSQL &= " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If
        '..........................................................................................................'

        '.............................................................................................'
        '.. Nota: universo de Orçamento Geral da União (OGU) são apenas as entidades até 100 .........'
        GRSQL &= " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        '.............................................................................................'

        GRSQL &= " And Natureza.IdNaturezaReceita in ( " & parNatureReceitaRegraServico.ObterSQLBaseAnexo01RREOCorrecaoOrc & ")"
        ' Only rows with cdFuncao 0 are read from the balance table.
        GRSQL &= " AND cdFuncao = 0  "

        '..........................................................................................................'
        '..Para visão consolidada (Entidades e Órgão Superior), não deve filtrar a Unidade Gestora ................'
        If Not (VB.Val(parCdUG) = 9999) And Not (parInstituicao = 2) Then
            GRSQL &= " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(parCdUG)
        End If
        '..........................................................................................................'

        GRSQL &= String.Format(" GROUP BY LEFT(cdNaturezaReceita,{0}), dsNaturezaReceita ", lfi_2018CorrecaoPortaria642Mudanca)
        GRSQL &= " ) ReceitaRefinanciamento "

        ' The outer regroup merges both branches per line. HAVING tests only the four value sums;
        ' percentages and balance follow from them.
        GRSQL &= " GROUP BY inOrdem, dsLinha, dsNaturezaReceita "
        'Cabelhos sem Valores
        GRSQL &= " HAVING SUM(vlPrevisaoInicial) <> 0 "
        GRSQL &= "     OR SUM(vlPrevisaoAtualizada) <> 0 "
        GRSQL &= "     OR SUM(vlReceitaRealizadaNoBimestre) <> 0 "
        GRSQL &= "     OR SUM(vlReceitaRealizadaAteBimestre) <> 0 "

        ' CStr converts the builder to the final query string returned to the caller.
        Return CStr(GRSQL)

    End Function

#End Region

End Class
