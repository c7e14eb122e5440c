Option Strict Off
Option Explicit On

Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports VBLibrary
Imports SUControls
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Module modAnexo8_RREO

    ''' <summary>
    ''' Results are left in module fields rather than returned: locLinha13*, locLinha14*,
    ''' locLinha16*, locLinha17*, locLinha21, locVlPagoFUNDEB and
    ''' glfValorRecursosRecebidosFundebAnoAnteriorNaoUtilizados keep their values after it runs. A
    ''' failed query ends the method early, and the sheet is then written only up to that point.
    ''' </summary>
    Private Sub ImprimeDespesaFUNDEB2009()

        ' These scratch accumulators are reused by every sub-line below. They are cleared here and
        ' again before each sub-line pass, so one block's sums never carry into the next.
        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0

        ' Opens a new page before the FUNDEB block. The shared row cursor is passed in, and every
        ' later cell is positioned from it.
        subXLSNovaPagina(locLinhaXLS)

        ' glfQuadro is set to the header state before each table header and switched to a
        ' block-specific value before that table's data rows. The same pattern repeats for every
        ' table in this method.
        glfQuadro = enumQuadrosAnexo8.QUADRO_INICIALIZA_VALORES

        ' The title sits in column 1. The branch below merges columns 1 to 3 down over three
        ' header rows for months before December, or over five rows for December, where the restos
        ' a pagar column needs two more label rows.
        subXLSImprimeCelula("DESPESAS DO FUNDEB", locLinhaXLS, 1, "C", locFonteXLS, 0, "", 0, 0, "C")

        ' glfMesFinal is text converted with Val. Only a value of 12 (a period ending in December)
        ' shows unprocessed restos a pagar as column f and uses a percentage that includes them.
        If Val(glfMesFinal) < 12 Then
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 3)
            subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 4, "C", locFonteXLS)
            subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("DESPESAS LIQUIDADAS", locLinhaXLS, 6, "C", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, XL_BORDAEXTERNA.xlBordaSuperior)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS)
            subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS)
            subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS)

            ' Where the '%' label goes depends on glfTipoPlanilha: type 2 writes it in column 8
            ' and any other type in column 9. Columns 8 and 9 are merged right after, either way.
            If glfTipoPlanilha = 2 Then
                subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS)
            Else
                subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS)
            End If

            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            subXLSPulaLinha(1, locLinhaXLS)

            ' The letter tags name the terms of the percentage formula: d is updated dotação and e
            ' is the amount liquidated up to the bimester.
            subXLSImprimeCelula("(d)", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("(e)", locLinhaXLS, 7, "C", locFonteXLS)
            If glfTipoPlanilha = 2 Then
                subXLSImprimeCelula("(f)=(e/d)x100", locLinhaXLS, 8, "C", locFonteXLS)
            Else
                subXLSImprimeCelula("(f)=(e/d)x100", locLinhaXLS, 9, "C", locFonteXLS)
            End If
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Else
            ' December layout uses five header rows. LIQUIDADAS spans columns 6 and 7, and the
            ' restos a pagar caption is stacked over three rows in column 8.
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 4, 3)
            subXLSImprimeCelula("DESPESAS EXECUTADAS", locLinhaXLS, 6, "C", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, XL_BORDAEXTERNA.xlBordaSuperior)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 4, "C", locFonteXLS)
            subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("LIQUIDADAS", locLinhaXLS, 6, "C", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            subXLSImprimeCelula("INSCRITAS EM", locLinhaXLS, 8, "C", locFonteXLS)
            subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 7, XL_BORDAEXTERNA.xlBordaSuperior)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS)
            subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS)
            subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS)
            subXLSImprimeCelula("RESTOS A PAGAR", locLinhaXLS, 8, "C", locFonteXLS)

            If glfTipoPlanilha = 2 Then
                subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS)
            Else
                subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS)
            End If

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("NÃO PROCESSADOS", locLinhaXLS, 8, "C", locFonteXLS)
            subXLSPulaLinha(1, locLinhaXLS)

            ' In December, f is the unprocessed column, so the percentage g adds it to e before
            ' dividing by d.
            subXLSImprimeCelula("(d)", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("(e)", locLinhaXLS, 7, "C", locFonteXLS)
            subXLSImprimeCelula("(f)", locLinhaXLS, 8, "C", locFonteXLS)
            If glfTipoPlanilha = 2 Then
                subXLSImprimeCelula("(g)=((e+f)/d)x100", locLinhaXLS, 8, "C", locFonteXLS)
            Else
                subXLSImprimeCelula("(g)=((e+f)/d)x100", locLinhaXLS, 9, "C", locFonteXLS)
            End If
        End If
        ' This step moves the cursor past the last header row, which is the row the grid below is
        ' measured from.
        subXLSPulaLinha(1, locLinhaXLS)
        ' The cursor now sits one row past the header, so subtracting 5 in December or 3 otherwise
        ' lands on the header's first row. Example: a partial-year header that starts at row 10
        ' leaves the cursor at 13, so the grid covers rows 10 to 12.
        subXLSPoeBordas(locLinhaXLS - If(Val(glfMesFinal) = 12, 5, 3), 1, locLinhaXLS - 1, 9, XL_BORDAEXTERNA.xlBordaTudo, -4138, 0, XL_BORDAINTERNA.xlGrade)

        ' The main query returns one row per idNivel, idTipoEnsino and consortium flag, summing
        ' monthly SaldoDespesa balances up to glfMesFinal. Ordinary expenses (idConsorcioPublico
        ' 0) take liquidated amounts from vlLiquidado. Consortium expenses take them from the two
        ' prestação de contas columns of the left-joined ConsP view, wrapped in ISNULL so months
        ' without a ConsP row add 0.
        glbSQL = "SELECT idNivel, idTipoEnsino,"
        glbSQL &= " (CASE WHEN idConsorcioPublico=0 THEN "
        glbSQL &= "      SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "
        glbSQL &= "          SaldoDespesa.vlLiquidado "
        glbSQL &= "      ELSE 0 END ) "
        glbSQL &= " ELSE  "
        glbSQL &= "      ISNULL(SUM("
        glbSQL &= "          CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "
        glbSQL &= "              vlPrestacaoContaRecAntecipados+vlPrestacaoContaRF "
        glbSQL &= "          ELSE 0 END ) , 0) "
        glbSQL &= " END) AS vlLiquidadoAteBim, "
        glbSQL &= " (CASE WHEN idConsorcioPublico=0 THEN "
        ' The 'no bimestre' column keeps months from glfMesInicial to glfMesFinal, while the 'até'
        ' column takes every month up to glfMesFinal. With months 3 to 4, a March amount counts in
        ' both columns, but a January amount counts only in the second.
        glbSQL &= "      SUM(CASE WHEN dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " THEN "
        glbSQL &= "              SaldoDespesa.vlLiquidado "
        glbSQL &= "          ELSE 0 END ) "
        glbSQL &= " ELSE  "
        glbSQL &= "      ISNULL(SUM(CASE WHEN dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " THEN "
        glbSQL &= "                  vlPrestacaoContaRecAntecipados+vlPrestacaoContaRF "
        glbSQL &= "              ELSE 0 END), 0) "
        glbSQL &= " END) AS vlLiquidadoNoBim, "
        ' Unprocessed commitments (empenhado minus anulado minus liquidado) are computed only for
        ' December. Other periods get a constant 0, so the later (e+f)/d percentages reduce to
        ' e/d.
        If Val(glfMesFinal) = 12 Then
            glbSQL &= " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN (SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado) ELSE 0 END) AS vlNaoLiquidado, "
        Else
            glbSQL &= " 0 as vlNaoLiquidado, "
        End If
        ' Paid amounts feed locVlPagoFUNDEB in the first loop below and are not printed by this
        ' method.
        glbSQL &= " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN SaldoDespesa.vlPago ELSE 0 END ) AS vlPagoAte, "
        ' Initial dotação is vlOrcado up to the final month. Updated dotação adds supplements and
        ' special and extraordinary credits and subtracts reductions. It has no CASE of its own,
        ' so its month limit comes only from the WHERE clause.
        glbSQL &= " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN SaldoDespesa.vlOrcado ELSE 0 END ) AS vlDotacaoIni, "
        glbSQL &= " SUM(SaldoDespesa.vlOrcado + SaldoDespesa.vlSuplementado - SaldoDespesa.vlReducao + SaldoDespesa.vlCreditoEspecial + SaldoDespesa.vlCreditoExtraord) AS vlDotacaoAtu "

        glbSQL &= " FROM SaldoDespesa INNER JOIN RelGastosEducacao "
        glbSQL &= "     ON RelGastosEducacao.cdReduzido = SaldoDespesa.cdDespesa "
        glbSQL &= "     AND SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL &= " INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesa "
        glbSQL &= "     ON Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        glbSQL &= "     AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "
        'ITEM 165
        glbSQL &= " LEFT JOIN DATAVIEW_SALDO_DESPESA_CONSORCIO AS ConsP "
        ' ConsP is matched on unit, expense and month (nrMes equal to dtMesMovimento), so
        ' consortium figures line up with the same monthly SaldoDespesa row.
        glbSQL &= "     ON SaldoDespesa.cdUnidadeGestora = ConsP.cdUnidadeGestora "
        glbSQL &= "     AND SaldoDespesa.cdDespesa = ConsP.cdDespesa "
        glbSQL &= "     AND RelGastosEducacao.cdUnidadeGestora = ConsP.cdUnidadeGestora "
        glbSQL &= "     AND RelGastosEducacao.cdReduzido = Consp.cdDespesa "
        glbSQL &= "     AND Consp.nrMes = SaldoDespesa.dtMesMovimento "

        glbSQL &= " WHERE RelGastosEducacao.idTipo = 8 AND idNivel IN(1,2)"
        glbSQL &= " AND SaldoDespesa.dtMesMovimento <= " & Val(glfMesFinal)
        ' A glfCdUG of 9998 or more leaves out the unit filter, so the sums cover every unit.
        If Val(glfCdUG) < 9998 Then
            glbSQL &= " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        ' Grouping also on idConsorcioPublico lets the CASE choose a source for each group. One
        ' nivel/tipo pair can therefore come back as two rows, and every loop below adds all
        ' matching rows, so both are counted.
        glbSQL &= " GROUP BY idNivel, idTipoEnsino, Despesa.idConsorcioPublico"
        glbSQL &= " ORDER BY idNivel, idTipoEnsino"

        ' On failure the method returns before any data row is printed, so only the header is on
        ' the sheet.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        ' The second recordset gives, for each nivel and tipo, the total of Movimento entries with
        ' history codes 551 and 552 up to the final month. These totals are subtracted only from
        ' initial dotação, never from updated dotação or from liquidations. Example: vlDotacaoIni
        ' of 1,000 and vlCorrecao of 100 show 900 in the INICIAL column.
        glbSQL = "SELECT idNivel, idTipoEnsino, SUM(Movimento.vlMovimento) AS vlCorrecao"
        glbSQL &= " FROM Movimento, RelGastosEducacao"
        glbSQL &= " WHERE RelGastosEducacao.idTipo = 8 AND idNivel IN(1,2)"
        glbSQL &= " AND RelGastosEducacao.cdReduzido = Movimento.cdDespesa"
        glbSQL &= " AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        glbSQL &= " AND cdHistoricoSistema IN (551,552) AND Movimento.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        If Val(glfCdUG) < 9998 Then
            glbSQL &= " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        glbSQL &= " GROUP BY idNivel, idTipoEnsino ORDER BY idNivel, idTipoEnsino"

        ' A failure here also ends the method with only the header written.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpCorrecao) Then
            Exit Sub
        End If

        While Not snpRelatorio.EOF

            If snpRelatorio("idNivel").Value = 1 Then
                locLinha13Ini += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locLinha13Atu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locLinha13Bim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locLinha13Ate += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locLinha13NaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            ElseIf snpRelatorio("idNivel").Value = 2 Then
                locLinha14Ini += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locLinha14Atu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locLinha14Bim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locLinha14Ate += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locLinha14NaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            ' Paid totals from both levels are added to locVlPagoFUNDEB, which this method also
            ' never clears.
            locVlPagoFUNDEB += If(IsNull(snpRelatorio("vlPagoAte").Value), 0, snpRelatorio("vlPagoAte").Value)

            snpRelatorio.MoveNext()
        End While

        ' Corrections reduce only the initial dotação totals. The query filter means no row can
        ' have an idNivel other than 1 or 2.
        While Not snpCorrecao.EOF

            If snpCorrecao("idNivel").Value = 1 Then
                locLinha13Ini -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            ElseIf snpCorrecao("idNivel").Value = 2 Then
                locLinha14Ini -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While

        'ITEM 305
        If snpRelatorio.RecordCount > 0 Then
            ' Each sub-line below scans the whole recordset again from its first row, so it must
            ' be rewound here. The RecordCount check skips the rewind when the query returned
            ' nothing; in that case EOF already ends the loops.
            snpRelatorio.MoveFirst()
        End If

        If snpCorrecao.RecordCount > 0 Then
            snpCorrecao.MoveFirst()
        End If
        'ITEM 305

        'LINHA 13
        glfQuadro = enumQuadrosAnexo8.QUADRO_DESPESAS_FUNDEB

        subXLSImprimeCelula("13-PAGAMENTO DOS PROFISSIONAIS DO MAGISTÉRIO", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

        subXLSImprimeCelula(locLinha13Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, xlFormato:=locMascaraXLS)

        subXLSImprimeCelula(locLinha13Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locLinha13Bim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locLinha13Ate / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, xlFormato:=locMascaraXLS)

        ' The (e+f)/d percentage goes in column 9 and is skipped when updated dotação is zero, so
        ' nothing is divided by zero. Example: Ate 600, NaoLiq 100 and Atu 1,000 give 70. Outside
        ' December, NaoLiq is 0, so the same figures give 60.
        If locLinha13Atu <> 0 Then
            subXLSImprimeCelula((locLinha13Ate + locLinha13NaoLiq) / locLinha13Atu * 100, locLinhaXLS, 9, "D",
              locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        End If

        ' Outside December, columns 8 and 9 are merged so the percentage spans both. In December,
        ' column 8 holds the unprocessed restos a pagar.
        If Val(glfMesFinal) < 12 Then
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Else
            subXLSImprimeCelula(locLinha13NaoLiq / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        End If

        ' Draws grid lines from column 3 to column 9 on this data row. The same call follows every
        ' data row of the table.
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)

        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0

        'ITEM 48 TELA
        While Not snpRelatorio.EOF
            ' Cancelling ends the scan early. The partial sums are still printed, and the method
            ' carries on to the next block.
            If glbRelatorioCancelado Then Exit While

            If snpRelatorio("idNivel").Value = 1 And (snpRelatorio("idTipoEnsino").Value = 2 Or snpRelatorio("idTipoEnsino").Value = 3) Then
                locVlDotIni += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If

            snpRelatorio.MoveNext()
        End While

        'ITEM 305
        If snpRelatorio.RecordCount <> 0 Then
            ' The rewind makes the correction scan, and then the next sub-line, start again at the
            ' first row.
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While

            ' Corrections use the same tipo filter as the main pass, so each sub-line's initial
            ' dotação is net of its own corrections only.
            If snpCorrecao("idNivel").Value = 1 And (snpCorrecao("idTipoEnsino").Value = 2 Or snpCorrecao("idTipoEnsino").Value = 3) Then
                locVlDotIni -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        'ITEM 305
        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If


        ' Sub-line captions start in column 2 and are merged into column 3, which indents them
        ' under the column 1 captions of their parent line.
        subXLSImprimeCelula("13.1-Com Educação Infantil", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

        subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, xlFormato:=locMascaraXLS)

        If locVlDotAtu <> 0 Then
            subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS,
              xlFormato:=XLFormato.PERCENTUAL)
        End If

        If Val(glfMesFinal) < 12 Then
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Else
            subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)

        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0

        'ITEM 48 TELA
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While

            If snpRelatorio("idNivel").Value = 1 And snpRelatorio("idTipoEnsino").Value = 1 Then
                locVlDotIni += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If

            snpRelatorio.MoveNext()
        End While

        'ITEM 305
        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While

            If snpCorrecao("idNivel").Value = 1 And snpCorrecao("idTipoEnsino").Value = 1 Then
                locVlDotIni -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        'ITEM 305
        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        subXLSImprimeCelula("13.2-Com Ensino Fundamental", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

        subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, xlFormato:=locMascaraXLS)

        If locVlDotAtu <> 0 Then
            subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS,
              xlFormato:=XLFormato.PERCENTUAL)
        End If

        If Val(glfMesFinal) < 12 Then
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Else
            subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)

        'FIM 13

        'LINHA 14

        subXLSImprimeCelula("14-OUTRAS DESPESAS", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

        subXLSImprimeCelula(locLinha14Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, xlFormato:=locMascaraXLS)

        subXLSImprimeCelula(locLinha14Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locLinha14Bim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locLinha14Ate / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, xlFormato:=locMascaraXLS)

        If locLinha14Atu <> 0 Then
            subXLSImprimeCelula((locLinha14Ate + locLinha14NaoLiq) / locLinha14Atu * 100, locLinhaXLS, 9, "D",
              locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        End If

        If Val(glfMesFinal) < 12 Then
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Else
            subXLSImprimeCelula(locLinha14NaoLiq / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)


        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0

        'ITEM 48 TELA
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While

            If snpRelatorio("idNivel").Value = 2 And (snpRelatorio("idTipoEnsino").Value = 2 Or snpRelatorio("idTipoEnsino").Value = 3) Then
                locVlDotIni += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If

            snpRelatorio.MoveNext()
        End While

        'ITEM 305
        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While

            If snpCorrecao("idNivel").Value = 2 And (snpCorrecao("idTipoEnsino").Value = 2 Or snpCorrecao("idTipoEnsino").Value = 3) Then
                locVlDotIni -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        'ITEM 305
        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        subXLSImprimeCelula("14.1-Com Educação Infantil", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

        subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, xlFormato:=locMascaraXLS)

        If locVlDotAtu <> 0 Then
            subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS,
              xlFormato:=XLFormato.PERCENTUAL)
        End If

        If Val(glfMesFinal) < 12 Then
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Else
            subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)

        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0

        'ITEM 48 TELA
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While

            If snpRelatorio("idNivel").Value = 2 And snpRelatorio("idTipoEnsino").Value = 1 Then
                locVlDotIni += If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu += If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim += If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte += If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq += If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If

            snpRelatorio.MoveNext()
        End While

        'ITEM 305
        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While

            If snpCorrecao("idNivel").Value = 2 And snpCorrecao("idTipoEnsino").Value = 1 Then
                locVlDotIni -= If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        'ITEM 305
        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        subXLSImprimeCelula("14.2-Com Ensino Fundamental", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

        subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, xlFormato:=locMascaraXLS)

        If locVlDotAtu <> 0 Then
            subXLSImprimeCelula((locVlLiqAte + locVlNaoLiq) / locVlDotAtu * 100, locLinhaXLS, 9, "D", locFonteXLS,
              xlFormato:=XLFormato.PERCENTUAL)
        End If

        If Val(glfMesFinal) < 12 Then
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Else
            subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)

        'FIM 14

        'LINHA 15

        subXLSImprimeCelula("15-TOTAL DAS DESPESAS DO FUNDEB(13+14)", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

        subXLSImprimeCelula((locLinha13Ini + locLinha14Ini) / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula((locLinha13Atu + locLinha14Atu) / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula((locLinha13Bim + locLinha14Bim) / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula((locLinha13Ate + locLinha14Ate) / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, xlFormato:=locMascaraXLS)


        Dim linha15 As Decimal
        linha15 = locLinha13Ate + locLinha14Ate
        ' The percentage adds both levels on top and bottom. Example: Ate 600 and 300, NaoLiq 100
        ' and 0, over Atu 800 and 400, gives 1,000 / 1,200 × 100 = 83.33.
        If (locLinha13Atu + locLinha14Atu) <> 0 Then
            subXLSImprimeCelula((locLinha13Ate + locLinha14Ate + locLinha13NaoLiq + locLinha14NaoLiq) / (locLinha13Atu + locLinha14Atu) * 100, locLinhaXLS, 9, "D",
              locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        End If

        If Val(glfMesFinal) < 12 Then
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Else
            subXLSImprimeCelula((locLinha13NaoLiq + locLinha14NaoLiq) / locMilhares, locLinhaXLS, 8, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        ' After the grid, an outer border is drawn around the whole row to close the expense
        ' table.
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9)
        ' Two rows are skipped, which leaves a blank line between this table and the deductions
        ' table.
        subXLSPulaLinha(2, locLinhaXLS)

        'FIM 15

        glfQuadro = enumQuadrosAnexo8.QUADRO_INICIALIZA_VALORES
        ' The deductions header has a description merged over columns 1 to 7 and a VALOR cell
        ' merged over columns 8 and 9, both three rows tall. The cursor then moves down three
        ' rows.
        subXLSImprimeCelula("DEDUÇÕES PARA FINS DE LIMITE DO FUNDEB", locLinhaXLS, 1, "C", locFonteXLS, 0, "", 0, 0, "C")

        subXLSImprimeCelula("VALOR", locLinhaXLS, 8, "C", locFonteXLS, 0, "", 0, 0, "C")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 7)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS + 2, 9)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 2, 9, XL_BORDAEXTERNA.xlBordaTudo, -4138, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(3, locLinhaXLS)

        locVlCalculoI = 0
        locLinha16 = 0
        locLinha16_1 = 0
        locLinha16_2 = 0

        If Val(glfMesFinal) = 12 Then
            'ITEM 13015
            glbSQL = "SELECT SUM(vlDebito - vlCredito) AS vlSaldo "
            ' Takes the balance of accounting accounts linked with idTipo 9, summed as debit minus
            ' credit over every month. Here the unit filter is dropped only when glfCdUG is
            ' exactly 9999, while the expense queries drop it from 9998 upwards.
            glbSQL &= " FROM SaldoContaContabil, RelGastosEducacao "
            glbSQL &= " WHERE SaldoContaContabil.cdContaContabil = RelGastosEducacao.cdReduzido"
            glbSQL &= " AND idTipo = 9"
            If Val(glfCdUG) <> 9999 Then
                glbSQL &= " AND SaldoContaContabil.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            ' Without a recordset argument, the result is read from glbSnapShot, which is closed
            ' once its single value has been taken.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                Exit Sub
            Else
                locVlCalculoI = If(IsNull(glbSnapShot("vlSaldo").Value), 0, glbSnapShot("vlSaldo").Value)
                glbSnapShot.Close()
            End If
            'CASO O VALOR EMPENHADO NAO LIQUIDADO DO MDE SEJA MENOR QUE O SALDO DA CONTA DO RESTOS A PAGAR NAO PROCESSADO ENTÃO DEVERA SER CONSIDERADO O VALOR DESSA INSCRICAO
            'ITEM 25 TELA
            glbSQL = "SELECT SUM(SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado) AS vlNaoLiquidado, "
            ' The idNivel 1 query adds unprocessed commitments to liquidated-but-unpaid amounts
            ' across all SaldoDespesa months, with no month filter.
            glbSQL &= " SUM(SaldoDespesa.vlLiquidado -  SaldoDespesa.vlPago) AS vlAPagar "
            glbSQL &= " FROM SaldoDespesa, RelGastosEducacao"
            glbSQL &= " WHERE RelGastosEducacao.cdReduzido = SaldoDespesa.cdDespesa"
            glbSQL &= " AND RelGastosEducacao.idTipo = 8 AND idNivel = 1"
            glbSQL &= " AND SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
            If Val(glfCdUG) < 9998 Then
                glbSQL &= " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                Exit Sub
            Else
                If locVlCalculoI < If(IsNull(glbSnapShot("vlNaoLiquidado").Value), 0, glbSnapShot("vlNaoLiquidado").Value) + If(IsNull(glbSnapShot("vlAPagar").Value), 0, glbSnapShot("vlAPagar").Value) Then
                    locLinha16_1 = (If(IsNull(glbSnapShot("vlNaoLiquidado").Value), 0, glbSnapShot("vlNaoLiquidado").Value) + If(IsNull(glbSnapShot("vlAPagar").Value), 0, glbSnapShot("vlAPagar").Value)) - locVlCalculoI
                End If
            End If
            glbSnapShot.Close()

            glbSQL = "SELECT SUM(SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado) AS vlNaoLiquidado, "
            glbSQL &= " SUM(SaldoDespesa.vlLiquidado -  SaldoDespesa.vlPago) AS vlAPagar "
            glbSQL &= " FROM SaldoDespesa, RelGastosEducacao"
            glbSQL &= " WHERE RelGastosEducacao.cdReduzido = SaldoDespesa.cdDespesa"
            glbSQL &= " AND RelGastosEducacao.idTipo = 8 AND idNivel = 2"
            glbSQL &= " AND SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
            If Val(glfCdUG) < 9998 Then
                glbSQL &= " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                Exit Sub
            Else
                If locVlCalculoI < If(IsNull(glbSnapShot("vlNaoLiquidado").Value), 0, glbSnapShot("vlNaoLiquidado").Value) + If(IsNull(glbSnapShot("vlAPagar").Value), 0, glbSnapShot("vlAPagar").Value) Then
                    locLinha16_2 = (If(IsNull(glbSnapShot("vlNaoLiquidado").Value), 0, glbSnapShot("vlNaoLiquidado").Value) + If(IsNull(glbSnapShot("vlAPagar").Value), 0, glbSnapShot("vlAPagar").Value)) - locVlCalculoI
                End If
            End If
            glbSnapShot.Close()

            locLinha16 = locLinha16_1 + locLinha16_2

        End If

        'LINHA 16
        glfQuadro = enumQuadrosAnexo8.QUADRO_DED_INDIC_FUNDEB
        ' Deduction rows write a single value, divided by locMilhares, into column 9 of a cell
        ' merged across columns 8 and 9.
        subXLSImprimeCelula("16-RESTOS A PAGAR INSCRITOS NO EXERCÍCIO SEM DISPONIBILIDADE FINANCEIRA DE RECURSOS DO FUNDEB", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        subXLSImprimeCelula(locLinha16 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        'FIM 16
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("16.1 - FUNDEB 60%", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)
        subXLSImprimeCelula(locLinha16_1 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("16.2 - FUNDEB 40%", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)
        subXLSImprimeCelula(locLinha16_2 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)

        subXLSPulaLinha(1, locLinhaXLS)

        'LINHA 17

        locLinha17_1 = funFundebExercicioAnterior2013(Val(glfCdUG), Val(glfMesFinal), 1)
        locLinha17_2 = funFundebExercicioAnterior2013(Val(glfCdUG), Val(glfMesFinal), 2)
        locLinha17 = locLinha17_1 + locLinha17_2


        subXLSImprimeCelula("17-DESPESAS CUSTEADAS COM O SUPERÁVIT FINANCEIRO DO EXERCÍCIO ANTERIOR DO FUNDEB", locLinhaXLS, 1, "E",
          locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        subXLSImprimeCelula(locLinha17 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("17.1 - FUNDEB 60%", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)
        subXLSImprimeCelula(locLinha17_1 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("17.2 - FUNDEB 40%", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)
        subXLSImprimeCelula(locLinha17_2 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)

        'FIM 17

        'LINHA 18

        subXLSImprimeCelula("18-TOTAL DAS DEDUÇÕES CONSIDERADAS PARA FINS DE LIMITE DO FUNDEB (16+17)", locLinhaXLS, 1, "E",
          locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        subXLSImprimeCelula((locLinha16 + locLinha17) / locMilhares, locLinhaXLS, 9, "D", locFonteXLS,
                            xlFormato:=XLFormato.PERCENTUAL)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9)
        subXLSPulaLinha(2, locLinhaXLS)
        Dim linha18 As Decimal = locLinha16 + locLinha17
        'FIM 18


        'LINHA 19

        glfQuadro = enumQuadrosAnexo8.QUADRO_INICIALIZA_VALORES
        ' The indicators header uses the same three-row layout as the deductions header.
        subXLSImprimeCelula("INDICADORES DO FUNDEB", locLinhaXLS, 1, "C", locFonteXLS, 0, "", 0, 0, "C")
        subXLSImprimeCelula("VALOR", locLinhaXLS, 8, "C", locFonteXLS, 0, "", 0, 0, "C")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 7)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS + 2, 9)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 2, 9, XL_BORDAEXTERNA.xlBordaTudo, -4138, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(3, locLinhaXLS)

        locVlCalculoI = 0
        If locLinha11Ate <> 0 Then locVlCalculoI = (locLinha13Ate - (locLinha16_1 + locLinha17_1)) / locLinha11Ate * 100
        locVlCalculoII = 0
        If locLinha11Ate <> 0 Then locVlCalculoII = ((locLinha14Ate - (locLinha16_2 + locLinha17_2)) / locLinha11Ate) * 100
        locVlCalculoIII = 100 - (locVlCalculoI + locVlCalculoII)

        glfQuadro = enumQuadrosAnexo8.QUADRO_DED_INDIC_FUNDEB
        subXLSImprimeCelula("19-TOTAL DAS DESPESAS DO FUNDEB PARA FINS DE LIMITE (15 - 18)", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        'ITEM 329

        subXLSImprimeCelula((linha15 - linha18) / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)

        'FIM ITEM 329
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9)
        subXLSPulaLinha(1, locLinhaXLS)
        'FIM 19

        subXLSImprimeCelula("19.1-MÍNIMO DE 60% DO FUNDEB NA REMUNERAÇÃO DO MAGISTÉRIO COM EDUCAÇÃO INFANTIL E ENSINO FUNDAMENTAL" &
          Chr(185) & " (13-(16.1+17.1))/(11)X100)%", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)
        ' The indicator values are already ratios, so they are written without dividing by
        ' locMilhares.
        subXLSImprimeCelula(locVlCalculoI, locLinhaXLS, 9, "D", locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9)
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("19.2-MÁXIMO DE 40% EM DESPESA COM MDE, QUE NÃO REMUNERAÇÃO DO MAGISTÉRIO (14-(16.2+17.2)))/(11)X100)%",
          locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)
        subXLSImprimeCelula(locVlCalculoII, locLinhaXLS, 9, "D", locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9)
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("19.3-MÁXIMO DE 5% NÃO APLICADO NO EXERCÍCIO (100-(19.1+19.2))%", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 7)
        subXLSImprimeCelula(locVlCalculoIII, locLinhaXLS, 9, "D", locFonteXLS, xlFormato:=XLFormato.PERCENTUAL)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9)
        subXLSPulaLinha(2, locLinhaXLS)

        'FIM 19

        snpRelatorio.Close()
        ' Both recordsets are closed here, after their last pass; nothing below reads them.
        snpCorrecao.Close()

        ' The control block starts on a new page.
        subXLSNovaPagina(locLinhaXLS)

        glfQuadro = enumQuadrosAnexo8.QUADRO_INICIALIZA_VALORES
        ' The control table merges its description over columns 1 to 6 and its VALOR cell over
        ' columns 7 to 9, unlike the earlier tables, which split at column 7 and 8.
        subXLSImprimeCelula("CONTROLE DA UTILIZAÇÃO DE RECURSOS NO EXERCÍCIO SUBSEQUENTE", locLinhaXLS, 1, "C", locFonteXLS, 0, "", 0, 0, "C")
        subXLSImprimeCelula("VALOR", locLinhaXLS, 8, "C", locFonteXLS, 0, "", 0, 0, "C")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 6)
        subXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS + 2, 9)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 2, 9, XL_BORDAEXTERNA.xlBordaTudo, -4138, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(3, locLinhaXLS)

        locVlCalculoI = 0
        glbSQL = "SELECT SUM(vlDebito - vlCredito) AS vlSaldo "
        glbSQL &= " FROM SaldoContaContabil, RelGastosEducacao "
        glbSQL &= " WHERE SaldoContaContabil.cdContaContabil = RelGastosEducacao.cdReduzido"
        glbSQL &= " AND dtMesMovimento = 0"
        glbSQL &= " AND idTipo = 9"
        If Val(glfCdUG) <> 9999 Then
            glbSQL &= " AND SaldoContaContabil.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        ' With Option Strict Off, Not applied to a True result gives False, which compares equal
        ' to 0, so this branch runs when the query succeeds. A failed query gives True, which is
        ' not 0, and reaches the Exit Sub below.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma)) = 0 Then
            locVlCalculoI = If(IsNull(glbSnapShot("vlSaldo").Value), 0, glbSnapShot("vlSaldo").Value)
            glbSnapShot.Close()
            ' From glbDtMovimento years 2009 onward, the initial processed and unprocessed values
            ' of commitments with the listed idGastosEducacao codes and idGastosSaude 0 are taken
            ' off the balance. Example: a balance of 500 and a Valor of 120 leave 380.
            If Year(glbDtMovimento) >= 2009 Then
                'Regra Itens 46 e 47
                'RESTOS A PAGAR PROCESSADOS LIQUIDADO E NÃO PAGOS 2008 E ANTERIORES
                glbSQL = "select sum(vlInicialProcessado + vlInicialNaoProcessado ) AS Valor from Empenho "
                glbSQL &= " INNER JOIN ValoresEmpenho ON ValoresEmpenho.cdUnidadeGestora = EMPENHO.cdUnidadeGestora AND ValoresEmpenho.dtAnoEmissao = EMPENHO.dtAnoEmissao AND ValoresEmpenho.nrEmpenho = EMPENHO.nrEmpenho"
                glbSQL &= " WHERE Empenho.idGastosEducacao in (17, 18, 19, 20, 29, 30) AND Empenho.idGastosSaude = 0 "
                If Val(glfCdUG) <> 9999 Then
                    glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & Val(glfCdUG)
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then Exit Sub
                locVlCalculoI -= If(IsNull(glbSnapShot("Valor").Value), 0, glbSnapShot("Valor").Value)
                glbSnapShot.Close()
            End If
        Else
            Exit Sub
        End If


        'LINHA 20
        glfQuadro = enumQuadrosAnexo8.QUADRO_DED_INDIC_FUNDEB
        ' Subtraction binds tighter than &, so the year is reduced before it is joined into the
        ' caption. A glbDtMovimento in 2014 shows 2013.
        subXLSImprimeCelula("20-RECURSOS RECEBIDOS DO FUNDEB EM " & Year(glbDtMovimento) - 1 & " QUE NÃO FORAM UTILIZADOS", locLinhaXLS, 1, "E",
          locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)

        ' The value is printed only when it is non-zero; otherwise the merged cell stays blank.
        If locVlCalculoI <> 0 Then subXLSImprimeCelula(locVlCalculoI / locMilhares, locLinhaXLS, 9, "D", locFonteXLS,
                                                       xlFormato:=XLFormato.PERCENTUAL)

        subXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPulaLinha(1, locLinhaXLS)
        glfValorRecursosRecebidosFundebAnoAnteriorNaoUtilizados = locVlCalculoI
        'FIM 20

        'LINHA 21
        subXLSImprimeCelula("21-DESPESAS CUSTEADAS COM O SALDO DO ITEM 20 ATÉ O 1º TRIMESTRE DE " & Year(glbDtMovimento) & Chr(178), locLinhaXLS,
          1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
        locLinha21 = funFundebExercicioAnteriorPrimeiroTrimestre(Val(glfCdUG), Val(glfMesFinal))
        If locLinha21 <> 0 Then subXLSImprimeCelula(locLinha21 / locMilhares, locLinhaXLS, 9, "D", locFonteXLS,
                                                    xlFormato:=XLFormato.PERCENTUAL)

        subXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        ' A bottom border under the value cell and a top border across the row close the control
        ' table.
        subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, XL_BORDAEXTERNA.xlBordaInferior)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.xlBordaSuperior)
        subXLSPulaLinha(2, locLinhaXLS)
        'FIM 21

        glfQuadro = enumQuadrosAnexo8.QUADRO_INICIALIZA_VALORES
        ' The MDE title is merged across all nine columns and two rows, then boxed, and the cursor
        ' skips both rows.
        subXLSImprimeCelula("MANUTENÇÃO E DESENVOLVIMENTO DO ENSINO - DESPESAS CUSTEADAS COM A RECEITA RESULTANTE DE IMPOSTOS E RECURSOS DO FUNDEB",
          locLinhaXLS,
          1, "C", locFonteXLS, 1, "", 0, 0, "C")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 9)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 9, XL_BORDAEXTERNA.xlBordaTudo)
        subXLSPulaLinha(2, locLinhaXLS)


        ' The MDE revenue header uses the partial-year layout in every period, because revenue has
        ' no restos a pagar column.
        subXLSImprimeCelula("RECEITAS COM AÇÕES TÍPICAS DE MDE", locLinhaXLS, 1, "C", locFonteXLS, 0, "", 0, 0, "C")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 3)
        subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 4, "C", locFonteXLS)
        subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 5, "C", locFonteXLS)
        subXLSImprimeCelula("RECEITAS REALIZADAS", locLinhaXLS, 6, "C", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, XL_BORDAEXTERNA.xlBordaSuperior)

        subXLSPulaLinha(1, locLinhaXLS)
        subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS)
        subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS)
        subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS)
        subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS)
        If glfTipoPlanilha = 2 Then
            subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS)
        Else
            subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS)
        End If
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("(a)", locLinhaXLS, 5, "C", locFonteXLS)
        subXLSImprimeCelula("(b)", locLinhaXLS, 7, "C", locFonteXLS)
        If glfTipoPlanilha = 2 Then
            subXLSImprimeCelula("(c)=(b/a)x100", locLinhaXLS, 8, "C", locFonteXLS)
        Else
            subXLSImprimeCelula("(c)=(b/a)x100", locLinhaXLS, 9, "C", locFonteXLS)
        End If
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPulaLinha(1, locLinhaXLS)

        ' The cursor is three rows below the first header row, so locLinhaXLS - 3 covers exactly
        ' the three header rows.
        subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, 9, XL_BORDAEXTERNA.xlBordaTudo, -4138, 0, XL_BORDAINTERNA.xlGrade)

        'LINHA 22
        '2 - MDE - RECEITAS VINCULADAS COM AÇÕES TÍPICAS DE MDE
        glfQuadro = enumQuadrosAnexo8.QUADRO_MANUTENCAO_RECEITA
        subXLSImprimeCelula("22-IMPOSTOS E TRANSFERÊNCIAS DESTINADAS À MDE (25% de 3)" & Chr(179) & "", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

        subXLSImprimeCelula(locLinha3Ini * 0.25 / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locLinha3Atu * 0.25 / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locLinha3Bim * 0.25 / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, xlFormato:=locMascaraXLS)
        subXLSImprimeCelula(locLinha3Ate * 0.25 / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, xlFormato:=locMascaraXLS)

        If locLinha3Atu * 0.25 <> 0 Then
            subXLSImprimeCelula(locLinha3Ate * 0.25 / (locLinha3Atu * 0.25) * 100, locLinhaXLS, 9, "D", locFonteXLS,
                                xlFormato:=XLFormato.PERCENTUAL)
        End If
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_BORDAINTERNA.xlGrade)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9)
        'FIM 22
        subXLSPulaLinha(2, locLinhaXLS)

        'LINHA 23
        glfQuadro = enumQuadrosAnexo8.QUADRO_INICIALIZA_VALORES
        ' The MDE expense header repeats the FUNDEB expense header, including the December-only
        ' restos a pagar column.
        subXLSImprimeCelula("DESPESAS COM AÇÕES TÍPICAS DE MDE", locLinhaXLS, 1, "C", locFonteXLS, 0, "", 0, 0, "C")
        If Val(glfMesFinal) < 12 Then
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 3)
            subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 4, "C", locFonteXLS)
            subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("DESPESAS LIQUIDADAS", locLinhaXLS, 6, "C", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, XL_BORDAEXTERNA.xlBordaSuperior)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS)
            subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS)
            subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS)

            If glfTipoPlanilha = 2 Then
                subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS)
            Else
                subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS)
            End If

            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("(d)", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("(e)", locLinhaXLS, 7, "C", locFonteXLS)

            If glfTipoPlanilha = 2 Then
                subXLSImprimeCelula("(f)=(e/d)x100", locLinhaXLS, 8, "C", locFonteXLS)
            Else
                subXLSImprimeCelula("(f)=(e/d)x100", locLinhaXLS, 9, "C", locFonteXLS)
            End If
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Else
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 4, 3)
            subXLSImprimeCelula("DESPESAS EXECUTADAS", locLinhaXLS, 6, "C", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, XL_BORDAEXTERNA.xlBordaSuperior)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 4, "C", locFonteXLS)
            subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("LIQUIDADAS", locLinhaXLS, 6, "C", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            subXLSImprimeCelula("INSCRITAS EM", locLinhaXLS, 8, "C", locFonteXLS)
            subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 7, XL_BORDAEXTERNA.xlBordaSuperior)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS)
            subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS)
            subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS)
            subXLSImprimeCelula("RESTOS A PAGAR", locLinhaXLS, 8, "C", locFonteXLS)

            If glfTipoPlanilha = 2 Then
                subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS)
            Else
                subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS)
            End If

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("NÃO PROCESSADOS", locLinhaXLS, 8, "C", locFonteXLS)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("(d)", locLinhaXLS, 5, "C", locFonteXLS)
            subXLSImprimeCelula("(e)", locLinhaXLS, 7, "C", locFonteXLS)
            subXLSImprimeCelula("(f)", locLinhaXLS, 8, "C", locFonteXLS)
            If glfTipoPlanilha = 2 Then
                subXLSImprimeCelula("(g)=((e+f)/d)x100", locLinhaXLS, 8, "C", locFonteXLS)
            Else
                subXLSImprimeCelula("(g)=((e+f)/d)x100", locLinhaXLS, 9, "C", locFonteXLS)
            End If
        End If
        ' Moves the cursor past the header, ready for the grid and for the data rows that follow.
        subXLSPulaLinha(1, locLinhaXLS)


        ' The grid covers the five December header rows or the three rows of other periods,
        ' measured back from the cursor as for the FUNDEB header.
        subXLSPoeBordas(locLinhaXLS - If(Val(glfMesFinal) = 12, 5, 3), 1, locLinhaXLS - 1, 9, XL_BORDAEXTERNA.xlBordaTudo, -4138, 0, XL_BORDAINTERNA.xlGrade)

        ' The cursor now sits on the first row below the MDE expense header.
        ' ImprimeDespesaFUNDEB2009_2 continues writing from that row, with the module accumulators
        ' set above still holding their values.
        ImprimeDespesaFUNDEB2009_2()

    End Sub

End Module
