' Builds the SQL for the 'RESERVA DO RPPS' expense line and exposes the report's running totals
' through read-only properties. It also turns the receipt and expense totals into a deficit or
' surplus row, fills the comment container, and inserts the grand-total rows. The methods share
' state through globals: glbSQL, glfReceitasOrcamentarias, glfDespesasOrcamentarias,
' glfDtMesFinal, glfDtMesInicial and glbExercicio. The totals in sub_2018_Total_Geral sum rows
' labelled 'DÉFICIT (VI)' and 'SUPERÁVIT (XIII)', which sub_2018_CalculaDeficitSuperavit inserts,
' so the deficit step must run first for those rows to be counted.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO01


    ''' <summary>
    ''' Builds the query in glbSQL and returns it. The query is a UNION ALL of two sources, each
    ''' filtered to level-2 natures under codes starting with 9.9 and to code 997. The first source
    ''' is DATAVIEW_SALDO_DESPESA, filtered by cdSubFuncao. The second is RelLRFBalancoOrcamentario,
    ''' filtered by cdPrograma. The outer query regroups both into one line with inOrdem fixed at
    ''' 16.
    ''' </summary>
    Private Function fun_2018_Despesas_ReservaRPPS() As String

        'ALTERACAO 8573
        glbSQL = "SELECT 16 AS inOrdem, dsLinha, dsNaturezaDespesa, "
        glbSQL = glbSQL & " SUM(vlDotacaoInicial) AS vlDotacaoInicial,"
        glbSQL = glbSQL & " SUM(vlDotacaoAtualizada) AS vlDotacaoAtualizada,"
        glbSQL = glbSQL & " SUM(vlDespesasEmpenhadasNoBimestre) AS vlDespesasEmpenhadasNoBimestre,"
        glbSQL = glbSQL & " SUM(vlDespesasEmpenhadasAteBimestre) AS vlDespesasEmpenhadasAteBimestre,"
        glbSQL = glbSQL & " SUM(vlDotacaoAtualizada - vlDespesasEmpenhadasAteBimestre) AS vlSaldo_1,"
        glbSQL = glbSQL & " SUM(vlLiquidadasNoBimestre) AS vlLiquidadasNoBimestre,"
        glbSQL = glbSQL & " SUM(vlLiquidadasAteBimestre) AS vlLiquidadasAteBimestre,"
        glbSQL = glbSQL & " SUM(vlDotacaoAtualizada - vlLiquidadasAteBimestre) AS vlSaldo_2,"
        glbSQL = glbSQL & " SUM(vlDespesasPagasAteBimestre) AS vlDespesasPagasAteBimestre,"
        ' The unprocessed payables column is only summed when the final month is 12. In any other
        ' period the outer query emits a literal 0, even though both inner branches still compute
        ' the value.
        If Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & " SUM(vlInscritosEmRestosAPagarNaoProcessados) AS vlInscritosEmRestosAPagarNaoProcessados"
        Else
            glbSQL = glbSQL & " 0 AS vlInscritosEmRestosAPagarNaoProcessados"
        End If
        glbSQL = glbSQL & " FROM ("
        ' The CASE has no ELSE, so a row whose parent nature code fails the test gets a NULL
        ' dsLinha and forms its own group in the outer GROUP BY.
        glbSQL = glbSQL & " SELECT CASE WHEN ND.cdNaturezaDespesa LIKE '9.9%' AND cdSubFuncao IN (997) THEN 'RESERVA DO RPPS' "
        glbSQL = glbSQL & "         END AS dsLinha,"
        glbSQL = glbSQL & " 'RESERVA DO RPPS' AS dsNaturezaDespesa,"
        glbSQL = glbSQL & " SUM(vlOrcadoMenosEstorno) AS vlDotacaoInicial,"
        glbSQL = glbSQL & " SUM(CASE"
        ' The updated allocation counts only movements up to the final month. The UG condition
        ' that may follow excludes units whose accounting form is 3.
        glbSQL = glbSQL & "         WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " "
        ' The same three-part test appears here, at 65 and at 70. The filter here uses the alias
        ' ug, the FROM list adds UnidadeGestora UG, and the WHERE links it to the movement rows.
        ' All three must stay in step, or the alias is undefined or the join becomes a cross
        ' product.
        If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And Val(glfCdUG) <> glb9999_CdUgEntidade And Val(glbCdUgCriacao) <> Val(glfCdUG) Then
            glbSQL = glbSQL & " AND ug.idFormaContabilizacao <> 3"
        End If
        glbSQL = glbSQL & " THEN (vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno)"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)                                     AS vlDotacaoAtualizada,"
        glbSQL = glbSQL & " SUM(CASE"
        ' Counts only the months of the selected period. For example, initial month "05" and final
        ' month 6 give BETWEEN 5 AND 6. Earlier months still reach the AteBimestre columns,
        ' because the WHERE keeps every month up to the final one.
        glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN ( vlEmpenhadoBruto - (vlanulado - vlestornoanulado) )"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)                                     AS vlDespesasEmpenhadasNoBimestre,"
        ' Net committed value is the gross amount minus annulments, with annulment reversals added
        ' back. For example, 1000 - (200 - 50) gives 850.
        glbSQL = glbSQL & " SUM(vlEmpenhadoBruto - (vlanulado - vlestornoanulado)) AS vlDespesasEmpenhadasAteBimestre,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN  vlLiquidadoMenosEstorno "
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)                                     AS vlLiquidadasNoBimestre,"
        glbSQL = glbSQL & " SUM(vlLiquidadoMenosEstorno) AS vlLiquidadasAteBimestre, "
        ' A nonzero withholding value takes the place of the payment value. For example, paid 100
        ' with withholding 0 gives 100, while withholding 30 gives 30.
        glbSQL = glbSQL & " SUM(CASE WHEN MONTH(dtMovimento) BETWEEN 1 AND " & glfDtMesFinal & " THEN "
        glbSQL = glbSQL & "           CASE WHEN vlRetencaoMenosEstorno = 0 THEN vlPagoMenosEstorno "
        glbSQL = glbSQL & "              ELSE vlRetencaoMenosEstorno "
        glbSQL = glbSQL & "           END"
        glbSQL = glbSQL & "      ELSE 0"
        glbSQL = glbSQL & "      END) AS vlDespesasPagasAteBimestre, "
        glbSQL = glbSQL & " SUM(vlEmpenhadoBruto - (vlAnuladoMenosEstorno + vlLiquidadoMenosEstorno)) AS vlInscritosEmRestosAPagarNaoProcessados "
        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA SaldoDespesa "
        ' glbPrefixoPPA prefixes the PPA database name. HN maps each detail nature to its parent,
        ' and ND is that parent, so grouping by ND.cdNaturezaDespesa rolls values up to the parent
        ' code.
        glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa"
        glbSQL = glbSQL & " INNER JOIN DATAVIEW_NATUREZA_DESPESA ND ON ND.idNaturezaDespesa =  HN.idNaturezaDespesaPai "
        If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And glfCdUG <> glb9999_CdUgEntidade And Val(glbCdUgCriacao) <> Val(glfCdUG) Then
            glbSQL = glbSQL & " ,UnidadeGestora UG"
        End If
        ' This branch filters movements by month only. The second branch also restricts dtAno at
        ' 102.
        glbSQL = glbSQL & " WHERE MONTH(dtMovimento) <= " & glfDtMesFinal    'Como o demonstrativo utiliza dados acumulados, o > em glfDtMesInicial foi substituido por 1.

        If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And glfCdUG <> glb9999_CdUgEntidade And Val(glbCdUgCriacao) <> Val(glfCdUG) Then
            glbSQL = glbSQL & " AND UG.cdunidadegestora = saldodespesa.cdunidadegestora"
        End If
        glbSQL = glbSQL & " AND HN.idNaturezaDespesa IN (SELECT NR.IDNATUREZADESPESA"
        glbSQL = glbSQL & "                                         FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
        glbSQL = glbSQL & "                                            WHERE NR.CDNATUREZADESPESA LIKE '9.9%')"
        glbSQL = glbSQL & " AND SaldoDespesa.cdSubFuncao IN (997)"
        glbSQL = glbSQL & "   AND nrNivelDespesa = 2 "

        ' The entity-wide code glb9999_CdUgEntidade selects all units. Any other code limits the
        ' rows to that one unit.
        If Val(glfCdUG) <> glb9999_CdUgEntidade Then glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)

        glbSQL = glbSQL & " GROUP  BY ND.cdNaturezaDespesa, dsNaturezaDespesa, cdSubFuncao"
        ' UNION ALL keeps rows that happen to be identical in both sources, so their amounts still
        ' add up in the outer SUM. UNION would drop them.
        glbSQL = glbSQL & " UNION ALL "
        glbSQL = glbSQL & " SELECT CASE WHEN ND.cdNaturezaDespesa LIKE '9.9%' AND cdPrograma IN (997) THEN 'RESERVA DO RPPS' "
        glbSQL = glbSQL & "         END AS dsLinha,"
        glbSQL = glbSQL & " 'RESERVA DO RPPS' AS dsNaturezaDespesa, "
        ' This source holds one row per month. The initial allocation is read from month 1 and the
        ' updated allocation from the final month alone, as a snapshot rather than a sum, while
        ' committed, realized and paid values are summed over the months kept.
        glbSQL = glbSQL & " SUM(IIF(dtMes = 1, vlInicial,0)) As vlDotacaoInicial, "
        glbSQL = glbSQL & " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) AS vlDotacaoAtualizada, "
        glbSQL = glbSQL & " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0)) As vlDespesasEmpenhadasNoBimestre, "
        glbSQL = glbSQL & " SUM(vlEmpenhado) AS vlDespesasEmpenhadasAteBimestre, "
        glbSQL = glbSQL & " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0)) As vlLiquidadasNoBimestre, "
        glbSQL = glbSQL & " SUM(vlRealizado) AS vlLiquidadasAteBimestre, "
        glbSQL = glbSQL & " SUM(vlpago) AS vlDespesasPagasAteBimestre, "
        ' In this branch, unprocessed payables are committed minus realized. For example, 500
        ' committed and 320 realized give 180.
        glbSQL = glbSQL & " SUM(vlEmpenhado - vlRealizado) AS vlInscritosEmRestosAPagarNaoProcessados "
        glbSQL = glbSQL & " FROM DATAVIEW_NATUREZA_DESPESA ND"
        glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN ON ND.idNaturezaDespesa = HN.idNaturezaDespesaPai"
        glbSQL = glbSQL & " INNER JOIN RelLRFBalancoOrcamentario SaldoDespesa "
        glbSQL = glbSQL & " ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa "

        ' QueryEntidadeLRF is added by comma. It is linked at 106 and filtered by unit at 115
        ' under the identical condition, so all three lines must change together.
        If Val(glfCdUG) <> glb9999_CdUgEntidade And glfInstituicao <> 2 Then glbSQL = glbSQL & ", QueryEntidadeLRF "

        glbSQL = glbSQL & " WHERE nrNivelDespesa = 2"
        glbSQL = glbSQL & " AND dtAno = " & Year(glbDtMovimento)
        glbSQL = glbSQL & " AND dtMes <= " & glfDtMesFinal

        If Val(glfCdUG) <> glb9999_CdUgEntidade And glfInstituicao <> 2 Then
            glbSQL = glbSQL & " AND SaldoDespesa.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If

        glbSQL = glbSQL & " AND SaldoDespesa.cdEntidade < 100"
        glbSQL = glbSQL & " AND HN.idNaturezaDespesa IN (SELECT NR.IDNATUREZADESPESA"
        glbSQL = glbSQL & "                                         FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
        glbSQL = glbSQL & "                                            WHERE NR.CDNATUREZADESPESA LIKE '9.9%')"
        glbSQL = glbSQL & " AND SaldoDespesa.cdPrograma IN (997)"

        If Val(glfCdUG) <> glb9999_CdUgEntidade And glfInstituicao <> 2 Then glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)

        glbSQL = glbSQL & " GROUP BY ND.cdNaturezaDespesa, dsNaturezaDespesa, cdPrograma"
        glbSQL = glbSQL & " ) DespesaOrcamentaria "

        ' Grouping only by the two labels merges the rows from both branches into a single
        ' 'RESERVA DO RPPS' line.
        glbSQL = glbSQL & " GROUP BY dsLinha, dsNaturezaDespesa"
        ' Drops the line when every listed sum is zero. The vlSaldo columns are not tested.
        ' Outside month 12 the payables column is always the literal 0, so it never keeps a row by
        ' itself.
        glbSQL = glbSQL & " HAVING SUM(vlDotacaoInicial) <> 0 "     'Inclusao - Dotacao Inicial
        glbSQL = glbSQL & "     OR SUM(vlDotacaoAtualizada) <> 0 " 'Inclusao - Dotacao Atualizada
        glbSQL = glbSQL & "     OR SUM(vlDespesasEmpenhadasNoBimestre) <> 0 " 'Inclusao - Despesas Empenhadas no Bimestre
        glbSQL = glbSQL & "     OR SUM(vlDespesasEmpenhadasAteBimestre) <> 0 " 'Inclusao - Despesas Empenhadas até o Bimestre
        glbSQL = glbSQL & "     OR SUM(vlLiquidadasNoBimestre) <> 0 " 'Inclusao - Despesas Liquidadas no Bimestre
        glbSQL = glbSQL & "     OR SUM(vlLiquidadasAteBimestre) <> 0 " 'Inclusao - Despesas Liquidadas até o Bimestre
        glbSQL = glbSQL & "     OR SUM(vlDespesasPagasAteBimestre) <> 0 " 'Inclusao - Despesas com Pagamento
        glbSQL = glbSQL & "     OR SUM(vlInscritosEmRestosAPagarNaoProcessados) <> 0 " 'Inclusao - RP Não Processados Inscritos

        ' glbSQL still holds the same text afterwards, so any later code that builds SQL in glbSQL
        ' overwrites it.
        fun_2018_Despesas_ReservaRPPS = glbSQL

    End Function

    ''' <summary>
    ''' This and the following properties return the global totals as they stand at the moment of
    ''' reading. They are only meaningful once the code that fills those globals has run.
    ''' </summary>
    Public ReadOnly Property ObterValorTotalReceitasRealizadasAteBimestre() As Decimal
        Get
            ObterValorTotalReceitasRealizadasAteBimestre = glfTotalArrecadadoAno
        End Get
    End Property

    Public ReadOnly Property ObterValorTotalReceitasRealizadasNoBimestre() As Decimal
        Get
            ObterValorTotalReceitasRealizadasNoBimestre = glfTotalArrecadadoBim
        End Get
    End Property

    Public ReadOnly Property ObterValorSaldoExercicioAnteriorAteBimestre() As Decimal
        Get
            ObterValorSaldoExercicioAnteriorAteBimestre = glfSaldoExercicioAnterior
        End Get
    End Property

    Public ReadOnly Property ObterValorTotalDespesasEmpenhadasNoBimestre() As Decimal
        Get
            ObterValorTotalDespesasEmpenhadasNoBimestre = glfTotalEmpenhadoBim
        End Get
    End Property
    Public ReadOnly Property ObterValorTotalDespesasEmpenhadasAteBimestre() As Decimal
        Get
            ObterValorTotalDespesasEmpenhadasAteBimestre = glfTotalEmpenhadoAno
        End Get
    End Property

    Public ReadOnly Property ObterValorTotalDespesasLiquidadasNoBimestre() As Decimal
        Get
            ObterValorTotalDespesasLiquidadasNoBimestre = glfTotalLiquidadoBim
        End Get
    End Property

    Public ReadOnly Property ObterValorTotalDespesasLiquidadasAteBimestre() As Decimal
        Get
            ObterValorTotalDespesasLiquidadasAteBimestre = glfTotalLiquidadoAno
        End Get
    End Property

    ''' <summary>
    ''' The initial and updated allocations map to glfTotalOrcadoIni and glfTotalOrcadoAno
    ''' respectively.
    ''' </summary>
    Public ReadOnly Property ObterValorTotalDotacaoInicial() As Decimal
        Get
            ObterValorTotalDotacaoInicial = glfTotalOrcadoIni
        End Get
    End Property

    Public ReadOnly Property ObterValorTotalDotacaoAtualizada() As Decimal
        Get
            ObterValorTotalDotacaoAtualizada = glfTotalOrcadoAno
        End Get
    End Property

    ''' <summary>
    ''' Returns only the positive part of glfDeficitSuperavit. For example, 250 gives 250, while -80
    ''' or 0 gives 0.
    ''' </summary>
    Public ReadOnly Property ObterValorSuperavit() As Decimal
        Get
            If glfDeficitSuperavit <= 0 Then
                ObterValorSuperavit = 0
            Else
                ObterValorSuperavit = glfDeficitSuperavit
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the size of a negative glfDeficitSuperavit. For example, -80 gives 80, while 0 or
    ''' any positive value gives 0. Together with ObterValorSuperavit, at most one of the two is
    ''' nonzero.
    ''' </summary>
    Public ReadOnly Property ObterValorDeficit() As Decimal
        Get
            If glfDeficitSuperavit >= 0 Then
                ObterValorDeficit = 0
            Else
                ObterValorDeficit = VB6Methods.Abs6(glfDeficitSuperavit)
            End If
        End Get
    End Property

    Public ReadOnly Property ObterValorTotalDespesasPagasAteBimestre() As Decimal
        Get
            ObterValorTotalDespesasPagasAteBimestre = glfTotalDespesasPagas
        End Get
    End Property

    Public ReadOnly Property ObterValorTotalPrevisaoInicialReceita() As Decimal
        Get
            ObterValorTotalPrevisaoInicialReceita = glfTotalPrevisaoIni
        End Get
    End Property

    'alteração 5134'
    Public ReadOnly Property ObterValorTotalPrevisaoAtualizadaReceita() As Decimal
        Get
            ObterValorTotalPrevisaoAtualizadaReceita = glfTotalPrevisaoAno
        End Get
    End Property

    ''' <summary>
    ''' Forwards the INI path to objIAGlobals.InitDatabaseGlobal with no specific system and the two
    ''' fixed flags shown.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)

        objIAGlobals.InitDatabaseGlobal((parINI), False, enumSistema.Nenhum, True)

    End Function


    ''' <summary>
    ''' Compares total receipts with total expenses and records the gap. Which figures are read
    ''' depends on the exercise year. From 2020 the row labels are 'TOTAL DAS ...'; earlier they are
    ''' the 'SUBTOTAL ... REFINANCIAMENTO' labels.
    ''' </summary>
    Private Sub sub_2018_CalculaDeficitSuperavit()

        '#8842 - ERROR #754
        Dim lfTotalReceitasAteBimestre As Decimal 'alterado para valor em decimal
        Dim lfTotalDespesaEmpenhadasAteBimestre As Decimal
        Dim lfTotalDespesaLiquidadasAteBimestre As Decimal
        Dim lfTotalDespesaPagasAteBimestre As Decimal
        Dim lfDeficitSuperavit As Decimal
        Dim lsCriteria As String

        '#8842 - ERROR #754
        If glbExercicio >= 2020 Then
            lsCriteria = " dsLinha = 'TOTAL DAS RECEITAS (V) = (III + IV)'"
        Else
            lsCriteria = " dsLinha = 'SUBTOTAL COM REFINANCIAMENTO (V) = (III + IV)'"
        End If

        lfTotalReceitasAteBimestre = glfReceitasOrcamentarias.SumWhere("vlReceitaRealizadaAteBimestre", lsCriteria)

        If glbExercicio >= 2020 Then
            lsCriteria = " dsLinha = 'TOTAL DAS DESPESAS (XII) = (X + XI)' "
        Else
            lsCriteria = " dsLinha = 'SUBTOTAL C/ REFINANCIAMENTO (XII) = (X + XI)' "
        End If

        lfTotalDespesaEmpenhadasAteBimestre = glfDespesasOrcamentarias.SumWhere("vlDespesasEmpenhadasAteBimestre", lsCriteria)
        lfTotalDespesaLiquidadasAteBimestre = glfDespesasOrcamentarias.SumWhere("vlLiquidadasAteBimestre", lsCriteria)
        lfTotalDespesaPagasAteBimestre = glfDespesasOrcamentarias.SumWhere("vlDespesasPagasAteBimestre", lsCriteria)

        ' At year end (month 12) the gap is measured against committed expenses, and in any other
        ' period against liquidated ones. For example, receipts 1000 and liquidated 1200 in month
        ' 6 give -200, which is a deficit of 200.
        If glfDtMesFinal = 12 Then
            lfDeficitSuperavit = lfTotalReceitasAteBimestre - lfTotalDespesaEmpenhadasAteBimestre
        Else
            lfDeficitSuperavit = lfTotalReceitasAteBimestre - lfTotalDespesaLiquidadasAteBimestre
        End If

        'Ajuste glbExercicio >= 2022 
        If glbExercicio < 2022 Then
            ' Insert makes the new row current, so the FieldByName writes that follow fill it.
            ' Before 2022 the deficit row is created even when there is no deficit, and it then
            ' carries only its labels.
            glfReceitasOrcamentarias.Insert()
            glfReceitasOrcamentarias.FieldByName("inOrdem").AsString = 13
            glfReceitasOrcamentarias.FieldByName("dsLinha").AsString = "DÉFICIT (VI)"
            '#9101
            glfReceitasOrcamentarias.FieldByName("dsNaturezaReceita").AsString = "DÉFICIT (VI)¹"
        End If
        ' The surplus row is inserted in every case and stays current. A negative result leaves it
        ' with only its labels.
        glfDespesasOrcamentarias.Insert()
        glfDespesasOrcamentarias.FieldByName("inOrdem").AsString = 14
        glfDespesasOrcamentarias.FieldByName("dsLinha").AsString = "SUPERÁVIT (XIII)"
        '#9101
        glfDespesasOrcamentarias.FieldByName("dsNaturezaDespesa").AsString = "SUPERÁVIT (XIII)"

        ' Before 2022 the deficit amount goes to the row inserted at 270. From 2022 Locate moves
        ' to the existing 'DÉFICIT (VI)' row first, and the write depends on that row being found.
        If lfDeficitSuperavit < 0 Then

            'Ajuste glbExercicio >= 2022 
            If glbExercicio >= 2022 Then glfReceitasOrcamentarias.Locate("dsLinha", "DÉFICIT (VI)")

            glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsCurrency = lfDeficitSuperavit * -1

            'Ajuste glbExercicio >= 2022 
            If glbExercicio >= 2022 Then
                ' From 2022 the receipt total row is not inserted by sub_2018_Total_Geral, so the
                ' deficit is added here to the existing 'TOTAL COM DÉFICIT' row.
                glfReceitasOrcamentarias.Locate("dsLinha", "TOTAL COM DÉFICIT (VII) = (V + VI)")
                glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsCurrency = glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsCurrency + (lfDeficitSuperavit * -1)

                ' vlPercentual_2 is realized × 100 / initial forecast. For example, 1200 realized
                ' against 1000 forecast gives 120. The guard keeps both percentages at 0 when the
                ' forecast is zero or negative, which avoids a division by zero.
                If glfReceitasOrcamentarias.FieldByName("vlPrevisaoInicial").AsCurrency > 0 Then
                    glfReceitasOrcamentarias.FieldByName("vlPercentual_1").AsCurrency = 0
                    glfReceitasOrcamentarias.FieldByName("vlPercentual_2").AsCurrency = (glfReceitasOrcamentarias.FieldByName("vlReceitaRealizadaAteBimestre").AsCurrency * 100) / glfReceitasOrcamentarias.FieldByName("vlPrevisaoInicial").AsCurrency
                Else
                    glfReceitasOrcamentarias.FieldByName("vlPercentual_1").AsCurrency = 0
                    glfReceitasOrcamentarias.FieldByName("vlPercentual_2").AsCurrency = 0
                End If
            End If

        Else
            'Rota Alterada para tratar o lançamento da vl diferença, em alguns casos está sendo informado como zero

            If lfTotalReceitasAteBimestre > lfTotalDespesaEmpenhadasAteBimestre Then
                ' Each column of the surplus row is measured against its own expense total and is
                ' written only when receipts exceed that total. For example, receipts 1000 with
                ' committed 900, liquidated 700 and paid 1100 give 100 and 300, and the paid
                ' column is left unset.
                glfDespesasOrcamentarias.FieldByName("vlDespesasEmpenhadasAteBimestre").AsString = lfTotalReceitasAteBimestre - lfTotalDespesaEmpenhadasAteBimestre
            End If

            If lfTotalReceitasAteBimestre > lfTotalDespesaLiquidadasAteBimestre Then
                glfDespesasOrcamentarias.FieldByName("vlLiquidadasAteBimestre").AsString = lfTotalReceitasAteBimestre - lfTotalDespesaLiquidadasAteBimestre
            End If

            If lfTotalReceitasAteBimestre > lfTotalDespesaPagasAteBimestre Then
                glfDespesasOrcamentarias.FieldByName("vlDespesasPagasAteBimestre").AsString = lfTotalReceitasAteBimestre - lfTotalDespesaPagasAteBimestre
            End If

        End If

    End Sub


    ''' <summary>
    ''' Fills glfComentario, a single "Descricao" column, in this order: the final text from
    ''' ParametrosRelatorio, the explanatory note, the signature, then the three glfDsComentario
    ''' globals. Every insert sits inside the branch guarded by the recordset call at 331.
    ''' </summary>
    Private Sub sub_2018_Comentarios()

        Dim loParametros As New clsContainer

        glfComentario.AddField("Descricao", enuContainerDataType.datatypestring)
        glbSQL = "SELECT * FROM ParametrosRelatorio "
        glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio

        If (Not modSUSQL.supCreateRecordset((glbSQL), 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma)) = 0 Then

            ' Reads only the first returned row and skips a null or whitespace-only final text.
            If Not glbSnapShot.EOF AndAlso (Not IsNull(glbSnapShot("dsTextoFinal").Value) And VB6Methods.Len6(Trim(glbSnapShot("dsTextoFinal").Value)) > 0) Then
                glfComentario.Insert()
                glfComentario.FieldByName("Descricao").AsString = Trim(glbSnapShot("dsTextoFinal").Value)
            End If
            glbSnapShot.Close()

            loParametros.AddField("NotaExplicativa", enuContainerDataType.datatypestring)
            loParametros.AddField("Assinatura", enuContainerDataType.datatypestring)

            Dim cdUG As Short = glfCdUG
            Dim cdRelatorio As Short = glfCdRelatorio
            Dim tipoSaida As enuTipoSaidaRelatorio = enuTipoSaidaRelatorio.TipoSaidaOBJETO
            ' The period runs from day 1 of the initial month to the last day of the final month,
            ' for example day 1 of month 5 through day 30 of month 6. The strings are built
            ' day/month/year, so parsing them relies on a day-first date culture.
            Dim dtInicio As Date = VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)
            Dim dtFinal As Date = fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))
            Dim nrPagina As Int32 = 0

            ' loParametros is passed in with empty NotaExplicativa and Assinatura fields, and the
            ' two Descricao rows below read those fields after this call.
            fugImprimeInformacaoAdicionalRelatorio(cdUG,
                                                   cdRelatorio,
                                                   tipoSaida,
                                                   dtInicio,
                                                   dtFinal,
                                                   nrPagina,
                                                   0,
                                                   loParametros,
                                                   0,
                                                   enuOrientacao.Retrato,
                                                   False,
                                                   0,
                                                   0,
                                                   #12/30/1899#)

            glfComentario.Insert()
            glfComentario.FieldByName("Descricao").AsString = loParametros.FieldByName("NotaExplicativa").AsString

            glfComentario.Insert()
            glfComentario.FieldByName("Descricao").AsString = loParametros.FieldByName("Assinatura").AsString

            loParametros = Nothing

            ' These three comment rows are appended even when the globals are empty.
            glfComentario.Insert()
            glfComentario.FieldByName("Descricao").AsString = glfDsComentario1
            glfComentario.Insert()
            glfComentario.FieldByName("Descricao").AsString = glfDsComentario2
            glfComentario.Insert()
            glfComentario.FieldByName("Descricao").AsString = glfDsComentario3

        End If

    End Sub

    ''' <summary>
    ''' Inserts the closing total rows. Before 2022 it also adds the receipt total (total receipts
    ''' plus 'DÉFICIT (VI)', order 14) and the intra-budget receipt line. The expense total (total
    ''' expenses plus 'SUPERÁVIT (XIII)', order 15) and the intra-budget expense line are added for
    ''' every year.
    ''' </summary>
    Private Sub sub_2018_Total_Geral()
        Dim lsFields As String
        Dim lsCriteria As String

        'Ajuste glbExercicio >= 2022 
        If glbExercicio < 2022 Then
            '#8842 - ERROR #754
            If glbExercicio >= 2020 Then
                lsFields = "TOTAL COM DÉFICIT (VII) = (V + VI)"
                lsCriteria = " dsLinha = 'TOTAL DAS RECEITAS (V) = (III + IV)' OR dsLinha = 'DÉFICIT (VI)'"
            Else
                lsFields = "TOTAL (VII) = (V + VI)"
                lsCriteria = " dsLinha = 'SUBTOTAL COM REFINANCIAMENTO (V) = (III + IV)' OR dsLinha = 'DÉFICIT (VI)'"
            End If

            ' The same label goes into both text arguments. The criteria match two rows, whose
            ' values the helper combines into the new total.
            subInsereReceitasOrcamentarias(14, lsFields, lsFields, lsCriteria, glfReceitasOrcamentarias)

            lsFields = "RECEITAS (INTRAORÇAMENTÁRIAS) (II)"
            lsCriteria = " dsLinha = 'RECEITAS (INTRAORÇAMENTÁRIAS) (II)'"
            subInsereReceitasIntraOrcamentarias(1, lsFields, lsCriteria, glfReceitasOrcamentarias)
        End If

        '#8842 - ERROR #754
        If glbExercicio >= 2020 Then
            lsFields = "TOTAL COM SUPERÁVIT (XIV) = (XII + XIII)"
            lsCriteria = " dsLinha = 'TOTAL DAS DESPESAS (XII) = (X + XI)' OR dsLinha = 'SUPERÁVIT (XIII)'"
        Else
            lsFields = "TOTAL (XIV) = (XII + XIII)"
            lsCriteria = " dsLinha = 'SUBTOTAL C/ REFINANCIAMENTO (XII) = (X + XI)' OR dsLinha = 'SUPERÁVIT (XIII)'"
        End If

        subInsereDespesasOrcamentarias(15, lsFields, lsFields, lsCriteria, glfDespesasOrcamentarias)
        ' vlSaldo_1 is set to 0 on the expense container's current row right after the total is
        ' inserted.
        glfDespesasOrcamentarias.FieldByName("vlSaldo_1").AsCurrency = 0

        lsFields = "DESPESAS (INTRAORÇAMENTÁRIAS) (IX)"
        lsCriteria = " dsLinha = 'DESPESAS (INTRAORÇAMENTÁRIAS) (IX)'"
        subInsereDespesasIntraOrcamentarias(1, lsFields, lsCriteria, glfDespesasOrcamentarias)

    End Sub

End Class
