' Computes processed unpaid prior-year commitment balances for this annex and draws the
' spreadsheet header of the DÍVIDA FISCAL LÍQUIDA table. The calculation runs three queries in
' sequence, each only when the previous one opened, and leaves its results in shared globals. The
' opening balance is assigned to glfRestosAnoAnterior, while the two period balances are added to
' glfRestosAteBimestreAnterior and glfRestosAteNoBimestre. Every query applies the same unit
' filter built from parUsaRPPS, glfCdUG and glfUGRPPS, with month bounds taken from
' glfDtMesInicial and glfDtMesFinal. The header routine writes three rows starting at glfLinhaXLS
' and moves that row counter past them.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.CP.Aplicacao
Imports VBLibrary
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO05

  '*****************
  ' XLS - Variáveis
  '*****************
  Private Sub subCalculaRestosAPagarProcessados(parUsaRPPS As Boolean)
    Dim vpSQL As String
    Dim vpRsLocal As DAORecordset

    'Calcula o saldo inicial das contas, atualizando o valor do SI
    vpSQL = "SELECT COALESCE(SUM(vlInicialProcessado),0) vlRestosAnoAnterior"
    vpSQL = vpSQL & " FROM Empenho, UnidadeGestora, ValoresEmpenho"
    ' Only commitments issued before the current exercise count, each taken once through its head
    ' row (subcommitment sequence 0) and only with cdtipoempenho below 4.
    vpSQL = vpSQL & " WHERE Empenho.dtAnoEmissao < " & glbExercicio
    vpSQL = vpSQL & "   AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
    vpSQL = vpSQL & "   AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
    vpSQL = vpSQL & "   AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
    vpSQL = vpSQL & "   AND ValoresEmpenho.nrSequenciaSubempenho = 0"
    vpSQL = vpSQL & "   AND cdtipoempenho < 4"
    vpSQL = vpSQL & "   AND UnidadeGestora.cdUnidadeGestora = Empenho.cdUnidadeGestora"

    ' With parUsaRPPS only the units listed in glfUGRPPS are kept; otherwise a single unit is kept
    ' when glfCdUG is not 9999, or every unit when it is 9999.
    If parUsaRPPS Then
      vpSQL = vpSQL & " AND UnidadeGestora.cdUnidadeGestora IN (" & glfUGRPPS & ") "
    ElseIf glfCdUG <> 9999 Then
      vpSQL = vpSQL & " AND UnidadeGestora.cdUnidadeGestora = " & glfCdUG
    End If

    ' In the non-RPPS case the RPPS units are removed, so the RPPS and non-RPPS figures never
    ' share a unit; a glfCdUG that is itself in glfUGRPPS yields a zero sum.
    If Not parUsaRPPS Then
      vpSQL = vpSQL & " AND UnidadeGestora.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
    End If

    ' The test passes only when the call returns True (-1), because only then does Not of it equal
    ' 0; if it fails, every later query is skipped and the three globals keep their earlier
    ' values.
    If (Not supCreateRecordset(vpSQL, 0, glbDatabaseMvto, glbDatabaseMvtoOdbc, TipoRecordset.SomenteLeitura, glbPlataforma, vpRsLocal)) = 0 Then
      If Not vpRsLocal.EOF Then
        ' Assigned rather than added, unlike the two period totals below.
        glfRestosAnoAnterior = vpRsLocal!vlRestosAnoAnterior.Value
      End If


      ' Rolls vlliquidado back by net liquidations after each cut-off and subtracts net payments
      ' up to it; with glfDtMesInicial=3 and glfDtMesFinal=4 the prior figure removes liquidations
      ' from months 3–12 and payments from months 1–2, and the current figure removes liquidations
      ' from months 5–12 and payments from months 1–4.
      vpSQL = "SELECT    COALESCE(SUM(vlliquidado - COALESCE(vlLiquidacaoBimestreAnterior,0) - COALESCE(vlPagamentoBimestreAnterior,0)),0) vlRestosBimestreAnterior, "
      vpSQL = vpSQL & " COALESCE(SUM(vlliquidado - COALESCE(vlLiquidacaoBimestreAtual,0) - COALESCE(vlPagamentoBimestreAtual,0)),0) vlRestosBimestreAtual "
      vpSQL = vpSQL & " FROM Empenho, UnidadeGestora, "
      ' LEFT JOINs keep commitments with no movements; their missing sums become 0 through the
      ' inner COALESCE calls.
      vpSQL = vpSQL & "      ValoresEmpenho LEFT JOIN"

      'Liquidação
      vpSQL = vpSQL & " (SELECT Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho,"
      ' "Greater than glfDtMesInicial - 1" means the start month onward, e.g. start 3 gives months
      ' 3 and later.
      vpSQL = vpSQL & "         SUM(IIF(cdtipomovimento in (440,442,443) AND MONTH(dtMovimento) > " & (glfDtMesInicial - 1) & ", vlmovimento, 0) - "
      ' Codes 440, 442 and 443 add to liquidations and 441 and 444 subtract from them, so each
      ' subquery column is a net figure.
      vpSQL = vpSQL & "             IIF(cdtipomovimento in (441,444) AND MONTH(dtMovimento) > " & (glfDtMesInicial - 1) & ", vlmovimento, 0)) vlLiquidacaoBimestreAnterior, " 'estorno de liquidação, não considerar anulação
      vpSQL = vpSQL & "         SUM(IIF(cdtipomovimento in (440,442,443) AND MONTH(dtMovimento) > " & glfDtMesFinal & ", vlmovimento, 0) - "
      vpSQL = vpSQL & "             IIF(cdtipomovimento in (441,444) AND MONTH(dtMovimento) > " & glfDtMesFinal & ", vlmovimento, 0)) vlLiquidacaoBimestreAtual"
      vpSQL = vpSQL & "    FROM Movimento"
      vpSQL = vpSQL & "   WHERE Movimento.dtAnoEmissao < " & glbExercicio
      vpSQL = vpSQL & "     AND Movimento.cdTipoMovimento in (440,441,442,443,444)"
      vpSQL = vpSQL & "     AND Movimento.idempenho = 1"
      vpSQL = vpSQL & "   GROUP BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho) LiquidacaoExercicio "
      vpSQL = vpSQL & " ON (Valoresempenho.cdUnidadeGestora = LiquidacaoExercicio.cdUnidadeGestora AND "
      vpSQL = vpSQL & "     ValoresEmpenho.dtAnoEmissao = LiquidacaoExercicio.dtAnoEmissao AND "
      vpSQL = vpSQL & "     ValoresEmpenho.nrEmpenho = LiquidacaoExercicio.nrEmpenho )"

      vpSQL = vpSQL & " LEFT JOIN "

      'Pagamento
      vpSQL = vpSQL & " (SELECT Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho,"
      ' Payments are 453 (except system history 513) or 472 with history 455; reversals are 454
      ' (except system history 512 and standard history 836) or 473 with history 456, and
      ' reversals are subtracted.
      vpSQL = vpSQL & "         SUM(IIF(((cdtipomovimento = 453 and cdHistoricoSistema <> 513)OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND MONTH(dtMovimento) <= " & (glfDtMesInicial - 1) & ", vlmovimento, 0) - "
      vpSQL = vpSQL & "             IIF(((cdtipomovimento = 454 and cdHistoricoSistema <> 512 AND cdHistoricoPadrao <> 836)OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND MONTH(dtMovimento) <= " & (glfDtMesInicial - 1) & ", vlmovimento, 0)) vlPagamentoBimestreAnterior, "
      ' 836- Pagamento de Restos Exercício Anterior (Cfe. "Cancelam/Anula Pagto 453.xlsx")
      vpSQL = vpSQL & "         SUM(IIF(((cdtipomovimento = 453 and cdHistoricoSistema <> 513)OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND MONTH(dtMovimento) <= " & glfDtMesFinal & ", vlmovimento, 0) - "
      vpSQL = vpSQL & "             IIF(((cdtipomovimento = 454 and cdHistoricoSistema <> 512 AND cdHistoricoPadrao <> 836) OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND MONTH(dtMovimento) <= " & glfDtMesFinal & ", vlmovimento, 0)) vlPagamentoBimestreAtual"
      vpSQL = vpSQL & "    FROM Movimento"
      vpSQL = vpSQL & "   WHERE Movimento.dtAnoEmissao < " & glbExercicio
      vpSQL = vpSQL & "     AND Movimento.cdTipoMovimento in (453,454,472,473)"
      ' This outer bound drops movements after glfDtMesFinal, which neither payment column would
      ' count anyway.
      vpSQL = vpSQL & "     AND MONTH(Movimento.dtMovimento) <= " & glfDtMesFinal
      vpSQL = vpSQL & "     AND Movimento.idempenho = 1"
      vpSQL = vpSQL & "   GROUP BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho) PagamentoExercicio "

      vpSQL = vpSQL & " ON (Valoresempenho.cdUnidadeGestora = PagamentoExercicio.cdUnidadeGestora AND "
      vpSQL = vpSQL & "     ValoresEmpenho.dtAnoEmissao = PagamentoExercicio.dtAnoEmissao AND "
      vpSQL = vpSQL & "     ValoresEmpenho.nrEmpenho = PagamentoExercicio.nrEmpenho )"

      ' The filters repeat the first query's, so both sets of figures cover the same commitments
      ' and units.
      vpSQL = vpSQL & " WHERE Empenho.dtAnoEmissao < " & glbExercicio
      vpSQL = vpSQL & "   AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
      vpSQL = vpSQL & "   AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
      vpSQL = vpSQL & "   AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
      vpSQL = vpSQL & "   AND ValoresEmpenho.nrSequenciaSubempenho = 0"
      vpSQL = vpSQL & "   AND cdtipoempenho < 4"
      vpSQL = vpSQL & "   AND UnidadeGestora.cdUnidadeGestora = Empenho.cdUnidadeGestora"
      If parUsaRPPS Then
        vpSQL = vpSQL & " AND UnidadeGestora.cdUnidadeGestora IN (" & glfUGRPPS & ") "
      ElseIf glfCdUG <> 9999 Then
        vpSQL = vpSQL & " AND UnidadeGestora.cdUnidadeGestora = " & glfCdUG
      End If

      If Not parUsaRPPS Then
        vpSQL = vpSQL & " AND UnidadeGestora.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
      End If

      If (Not supCreateRecordset(vpSQL, 0, glbDatabaseMvto, glbDatabaseMvtoOdbc, TipoRecordset.SomenteLeitura, glbPlataforma, vpRsLocal)) = 0 Then
        If Not vpRsLocal.EOF Then
          ' These are added, so their values before the call carry into the result; the third
          ' query adds on top of them.
          glfRestosAteBimestreAnterior += vpRsLocal!vlRestosBimestreAnterior.Value
          glfRestosAteNoBimestre += vpRsLocal!vlRestosBimestreAtual.Value
        End If

        '***************************************************************
        'Calcula o RRP Processados acumulado - acumula com os rps anteriores ao exercício

        vpSQL = "SELECT COALESCE(SUM(BimestreAnterior),0) BimestreAnterior, COALESCE(SUM(NoBimestre),0) NoBimestre"
        vpSQL = vpSQL & " FROM ("

        ' Rows before the start month go to BimestreAnterior and rows up to the final month go to
        ' NoBimestre; with 3 and 4 that is months 1–2 versus months 1–4.
        vpSQL = vpSQL & " SELECT IIF(month(dtMovimento) <  " & glfDtMesInicial & ", vlLiquidadoMenosEstorno - vlPagoMenosEstorno, 0) BimestreAnterior,"
        vpSQL = vpSQL & "        IIF(month(dtMovimento) <= " & glfDtMesFinal & ", vlLiquidadoMenosEstorno - vlPagoMenosEstorno, 0) NoBimestre"
        vpSQL = vpSQL & "  FROM DATAVIEW_SALDO_DESPESA, UnidadeGestora"

        ' When the period ends in December and glbUsaAudesp is set, months 13 and 14 are included
        ' as well.
        If glbUsaAudesp And glfDtMesFinal = 12 Then
          vpSQL = vpSQL & " WHERE month(dtMovimento) <= 14" 'Retorna os restos a pagar até o Supl 3
        Else
          vpSQL = vpSQL & " WHERE  month(dtMovimento) <= " & glfDtMesFinal
        End If

        vpSQL = vpSQL & "   AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"

        If parUsaRPPS Then
          vpSQL = vpSQL & " AND UnidadeGestora.cdUnidadeGestora IN (" & glfUGRPPS & ") "
        ElseIf glfCdUG <> 9999 Then
          vpSQL = vpSQL & " AND UnidadeGestora.cdUnidadeGestora = " & glfCdUG
        End If

        If Not parUsaRPPS Then
          vpSQL = vpSQL & " AND UnidadeGestora.cdUnidadeGestora NOT IN (" & glfUGRPPS & ") "
        End If

        ' The derived table needs the alias A for the outer SUM to be valid.
        vpSQL = vpSQL & ") A"

        If (Not supCreateRecordset(vpSQL, 0, glbDatabaseMvto, glbDatabaseMvtoOdbc, TipoRecordset.SomenteLeitura, glbPlataforma, vpRsLocal)) = 0 Then
          If Not vpRsLocal.EOF Then
            glfRestosAteBimestreAnterior += vpRsLocal!BimestreAnterior.Value
            glfRestosAteNoBimestre += vpRsLocal!NoBimestre.Value
          End If
          ' The recordset is closed only on this innermost success path.
          vpRsLocal.Close()
        End If
      End If
    End If
  End Sub
  ' ***********************************************************************************************************
  '                                               SUBROTINAS XLS
  ' ***********************************************************************************************************
  Private Sub ImprimeCabecalhoXLS()
    'Imprime o cabecalho "DÍVIDA FISCAL LÍQUIDA" do relatório

    If ((glfGeracaoRelatorio)) Then

      ' Nothing is drawn unless glfGeracaoRelatorio is set; the title merges rows glfLinhaXLS to
      ' glfLinhaXLS+2 across columns 2–4, and SALDO merges columns 5–7 on the first row.
      subXLSImprimeCelula("DÍVIDA FISCAL LÍQUIDA", glfLinhaXLS, 2, "C", glfFonteXLS, XL_FONTEBOLDE, "", IndCorBranco, IndCorBlack, "C", FormatoGeral, "", False, 0)
      subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS + 2, 4, 0, False)
      subXLSImprimeCelula("SALDO", glfLinhaXLS, 5, "C", glfFonteXLS, XL_FONTEPADRAO, "", IndCorBranco, IndCorBlack, "", FormatoGeral, "", False, 0)
      subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7, 0, False)
      subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 7, XL_BORDAESQUERDA, -4138, 0, 0, 0, 0, IndCorAutomatico, IndCorAutomatico)
      ' Moves glfLinhaXLS to the date row; the later border call depends on exactly two such
      ' moves.
      subXLSPulaLinha(1, glfLinhaXLS)

      ' Column (a) always shows 31 December of the year before glbDtMovimento.
      subXLSImprimeCelula("Em 31/Dez/" & Year(glbDtMovimento) - 1, glfLinhaXLS, 5, "C", glfFonteXLS, XL_FONTEPADRAO, "", IndCorBranco, IndCorBlack, "", FormatoGeral, "", False, 0)

      Dim vpAno As Short

      ' With a start month of 1, the balance before the period is the year-end balance, so column
      ' (b) repeats 31 December of the previous year.
      If glfDtMesInicial = 1 Then
        subXLSImprimeCelula("Em 31/Dez/" & Year(glbDtMovimento) - 1, glfLinhaXLS, 6, "C", glfFonteXLS, XL_FONTEPADRAO, "", IndCorBranco, IndCorBlack, "", FormatoGeral, "", False, 0)
      Else
        ' CShort rounds year/4 to the nearest whole number, so year minus vpAno*4 is 0 only when
        ' the year divides by 4; for example 2024 gives 506 and 0, while 2023 gives 505.75,
        ' rounded to 506, and -1.
        vpAno = CShort(Year(glbDtMovimento) / 4)
        ' February of such a year gets the fixed label 29/Fev; any other month uses the day/month
        ' text from funRetornaDiaMes.
        If Year(glbDtMovimento) - vpAno * 4 = 0 And glfDtMesInicial - 1 = 2 Then
          subXLSImprimeCelula("Em 29/Fev/" & Year(glbDtMovimento), glfLinhaXLS, 6, "C", glfFonteXLS, XL_FONTEPADRAO, "", IndCorBranco, IndCorBlack, "", FormatoGeral, "", False, 0)
        Else
          subXLSImprimeCelula("Em " & funRetornaDiaMes(glfDtMesInicial - 1) & "/" & Year(glbDtMovimento), glfLinhaXLS, 6, "C", glfFonteXLS, XL_FONTEPADRAO, "", IndCorBranco, IndCorBlack, "", FormatoGeral, "", False, 0)
        End If
      End If

      ' Column (c) is written only when the final month is after January and is left empty
      ' otherwise.
      If glfDtMesFinal > 1 Then
        vpAno = CShort(Year(glbDtMovimento) / 4)
        ' Uses the same divisible-by-4 test as column (b), here applied to the final month.
        If Year(glbDtMovimento) - vpAno * 4 = 0 And glfDtMesFinal = 2 Then
          subXLSImprimeCelula("Em 29/Fev/" & Year(glbDtMovimento), glfLinhaXLS, 7, "C", glfFonteXLS, XL_FONTEPADRAO, "", IndCorBranco, IndCorBlack, "", FormatoGeral, "", False, 0)
        Else
          subXLSImprimeCelula("Em " & funRetornaDiaMes(glfDtMesFinal) & "/" & Year(glbDtMovimento), glfLinhaXLS, 7, "C", glfFonteXLS, XL_FONTEPADRAO, "", IndCorBranco, IndCorBlack, "", FormatoGeral, "", False, 0)
        End If
      End If

      subXLSPulaLinha(1, glfLinhaXLS)
      ' These labels go on the third row of the block, under the three balance columns.
      subXLSImprimeCelula("(a)", glfLinhaXLS, 5, "C", glfFonteXLS, XL_FONTEPADRAO, "", IndCorBranco, IndCorBlack, "", FormatoGeral, "", False, 0)
      subXLSImprimeCelula("(b)", glfLinhaXLS, 6, "C", glfFonteXLS, XL_FONTEPADRAO, "", IndCorBranco, IndCorBlack, "", FormatoGeral, "", False, 0)
      subXLSImprimeCelula("(c)", glfLinhaXLS, 7, "C", glfFonteXLS, XL_FONTEPADRAO, "", IndCorBranco, IndCorBlack, "", FormatoGeral, "", False, 0)

      ' glfLinhaXLS - 2 reaches back to the title row, so the top and inner borders frame the
      ' whole three-row block across columns 2–7.
      subXLSPoeBordas(glfLinhaXLS - 2, 2, glfLinhaXLS, 7, XL_BORDATOPO, -4138, 0, XL_BORDAINTERNA, -4138, 0, IndCorAutomatico, IndCorAutomatico)
      ' Leaves glfLinhaXLS on the first row below the header, where the next part of the report
      ' begins.
      subXLSPulaLinha(1, glfLinhaXLS)

    End If
  End Sub

End Class
