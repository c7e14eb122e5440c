' Prints the closing totals blocks of the GPS contribution report through the SULibrary
' line-building and printing helpers. Each call does one of two things. It either prints the grand
' totals already collected in locTotalGeral, or it prints the block for the current guide
' glbGuiaGPS(LocX). When LocX is the last guide, it also sums every guide into a group total and
' adds that total into locTotalGeral. So the grand-total call must follow the per-guide calls
' whose figures it should include. Every row is built in locLinha with supMontaLinha, emitted with
' supImprimeLinha, and each block ends with a form feed.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSUPRINT

Partial Public Class clrEmissaoGps
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' PGeral selects the mode. When it evaluates as True, only the accumulated grand totals are
  ''' printed and the sub exits. Otherwise the current guide LocX is reported. Because PGeral is an
  ''' Object tested directly in an If, it must convert to Boolean.
  ''' </summary>
  Private Sub ImprimeRodape(ByVal PGeral As Object)

    Dim strEmpresa As String
    Dim iLinha As Short
    Dim X As Short
    Dim vlTotal() As Double
    Dim sImpressao As String

    ' Grand-total mode reads locTotalGeral slots 1 to 11. These are filled only by the group-total
    ' branch further down, so if no group total has run yet, every figure prints as zero.
    If PGeral Then

      sImpressao = ""
      supImprimeLinha(sImpressao, "")
      sImpressao = ""
      supImprimeLinha(sImpressao, "")

      ' Rules and labels use the same position arguments as the label/value rows, so the whole
      ' block stays aligned in one column.
      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "TOTAL GERAL:", 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "BASE CALCULO EMPREGADOS.....................: ", 46, "E", 34)
      ' Slot meaning follows the additions in the group-total branch: 1 and 2 are the bases, 3 and
      ' 4 the insured shares, 5 and 6 the company shares, and 7 the RAT. Slot 8 is other entities,
      ' 9 deductions, 10 the total to collect and 11 the headcount.
      supMontaLinha(locLinha, Format6(locTotalGeral(1), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "BASE CALCULO CONTR.INDIVIDUAL...............: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locTotalGeral(2), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "SEGURADO", 8, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "EMPREGADOS..................................: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locTotalGeral(3), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "CONTRIBUINTES INDIVIDUAIS...................: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locTotalGeral(4), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "EMPRESA", 8, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "EMPREGADOS..................................: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locTotalGeral(5), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "CONTRIBUINTES INDIVIDUAIS...................: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locTotalGeral(6), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "RAT.............................: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locTotalGeral(7), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      'Rat - Agentes Nocivo Somente para GFIP
      supMontaLinha(locLinha, "RAT - AGENTES NOCIVOS.......................: ", 46, "E", 34)
      ' The harmful-agents RAT row is printed with a fixed zero in every mode of this report.
      supMontaLinha(locLinha, Format6(0, "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "OUTRAS ENTIDADES............................: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locTotalGeral(8), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "(-)SALARIO FAMILIA/SALARIO MATERNIDADE......: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locTotalGeral(9), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "TOTAL A RECOLHER............................: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locTotalGeral(10), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "TOTAL DE FUNCIONARIOS.......................: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locTotalGeral(11), "##,###,##0", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      ' Chr 12 is the form-feed control character, so the grand totals close their page.
      sImpressao = Chr6(12S)
      supImprimeLinha(sImpressao, "")

      ' Leaving here keeps a grand-total call from also printing a guide block or touching
      ' locTotalGeral.
      Exit Sub
    End If

    ' The branch used for the company lookup is locFilial when positive, otherwise the cdFilial
    ' column of snpEmpresa.
    If locFilial > 0 Then
      iLinha = locFilial
    Else
      iLinha = snpEmpresa("cdFilial").Value
    End If

    ' In per-worker mode, strEmpresa is copied from locNmEmpresa right after BuscaDadosEmpresa
    ' fills it. This copy must come before locNmEmpresa is overwritten with the second heading
    ' line.
    If OptInGeraTrabalhador.Value Then
      ' A guide with an entity code gets the taker's name with a "TOMADOR: " prefix.
      ' BuscaDadosTomador replaces locNmEmpresa, which is why the company name was saved first.
      If glbGuiaGPS(LocX).cdEntidade > 0 Then
        BuscaDadosEmpresa(iLinha)
        strEmpresa = locNmEmpresa
        BuscaDadosTomador(glbGuiaGPS(LocX).cdEntidade)
        locNmEmpresa = "TOMADOR: " & locNmEmpresa
      ElseIf glbGuiaGPS(LocX).tpCategoriaTrabalhador = 2 Then
        BuscaDadosEmpresa(iLinha)
        strEmpresa = locNmEmpresa
        locNmEmpresa = "CONTRIBUINTES INDIVIDUAIS"
      Else
        BuscaDadosEmpresa(iLinha)
        strEmpresa = locNmEmpresa
        locNmEmpresa = ""
      End If
    Else
      ' Outside per-worker mode, only the taker data is loaded into locNmEmpresa. strEmpresa is
      ' not assigned on this path.
      BuscaDadosTomador(glbGuiaGPS(LocX).cdEntidade)
    End If

    ' The per-guide block prints only when more than one guide exists. With a single guide, only
    ' the group total below is printed, since LocX is then also the last index.
    If UBound6(glbGuiaGPS, 1) > 1 Then

      ' With fewer than 24 lines left on the page, a form feed is sent first so the guide block
      ' starts on a new page.
      If glbLinhasRestantes < 24 Then
        sImpressao = Chr6(12S)
        supImprimeLinha(sImpressao, "")
      End If

      ' glbSaltouPagina reports that a page break happened, so the page header is repeated before
      ' the block.
      If glbSaltouPagina Then
        ImprimeCabecalho()
      End If

      sImpressao = ""
      supImprimeLinha(sImpressao, "")
      sImpressao = ""
      supImprimeLinha(sImpressao, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "EMPRESA: " & strEmpresa, 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, locNmEmpresa, 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "BASE CALCULO EMPREGADOS.....................: ", 46, "E", 34)
      ' The base rows and the headcount row read the last element of locBaseEmpregados,
      ' locBaseAutonomos and locTotalFuncionarios, not index LocX.
      supMontaLinha(locLinha, Format6(locBaseEmpregados(UBound6(locBaseEmpregados, 1)), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "BASE CALCULO CONTR.INDIVIDUAL...............: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(locBaseAutonomos(UBound6(locBaseAutonomos, 1)), "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "SEGURADO", 8, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "EMPREGADOS..................................: ", 46, "E", 34)
      ' Category 1 amounts go on the EMPREGADOS row and category 2 amounts on the CONTRIBUINTES
      ' INDIVIDUAIS row. The other row of each pair prints zero, and a category other than 1 or 2
      ' leaves both rows at zero.
      If glbGuiaGPS(LocX).tpCategoriaTrabalhador = 1 Then
        supMontaLinha(locLinha, Format6(glbGuiaGPS(LocX).vlSegurado, "##,###,##0.00", 0, 0), 13, "D", 80)
      Else
        supMontaLinha(locLinha, Format6(0, "##,###,##0.00", 0, 0), 13, "D", 80)
      End If
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "CONTRIBUINTES INDIVIDUAIS...................: ", 46, "E", 34)
      If glbGuiaGPS(LocX).tpCategoriaTrabalhador = 2 Then
        supMontaLinha(locLinha, Format6(glbGuiaGPS(LocX).vlSegurado, "##,###,##0.00", 0, 0), 13, "D", 80)
      Else
        supMontaLinha(locLinha, Format6(0, "##,###,##0.00", 0, 0), 13, "D", 80)
      End If
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "EMPRESA", 8, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "EMPREGADOS..................................: ", 46, "E", 34)
      ' The company share is split by category in the same way as the insured share above.
      If glbGuiaGPS(LocX).tpCategoriaTrabalhador = 1 Then
        supMontaLinha(locLinha, Format6(glbGuiaGPS(LocX).vlEmpresa, "##,###,##0.00", 0, 0), 13, "D", 80)
      Else
        supMontaLinha(locLinha, Format6(0, "##,###,##0.00", 0, 0), 13, "D", 80)
      End If
      supImprimeLinha(locLinha.Value, "")

      ' This extra row appears only for category 1, and only when the check on the competence
      ' month and calculation sequence returns True. The month is the first day built from the
      ' masked date field. VB's And does not short-circuit, so the check runs even when the
      ' category is not 1.
      If glbGuiaGPS(LocX).tpCategoriaTrabalhador = 1 And
         VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), Val(cboSequenciaCalculo.Text)) Then
        supMontaLinha(locLinha, "EMPREGADOS DIFERENÇA FOLHA COMPLEMENTAR....: ", 46, "E", 34)
        ' The difference is the guide's company share minus the matching locGPSFolha entry at the
        ' same index. For example, 1500 minus 1200 prints 300.
        supMontaLinha(locLinha, Format6((glbGuiaGPS(LocX).vlEmpresa - locGPSFolha(LocX).vlEmpresa), "##,###,##0.00", 0, 0), 13, "D", 80)
        supImprimeLinha(locLinha.Value, "")
      End If

      supMontaLinha(locLinha, "CONTRIBUINTES INDIVIDUAIS...................: ", 46, "E", 34)
      If glbGuiaGPS(LocX).tpCategoriaTrabalhador = 2 Then
        supMontaLinha(locLinha, Format6(glbGuiaGPS(LocX).vlEmpresa, "##,###,##0.00", 0, 0), 13, "D", 80)
      Else
        supMontaLinha(locLinha, Format6(0, "##,###,##0.00", 0, 0), 13, "D", 80)
      End If
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "RAT.........................................: ", 46, "E", 34)
      ' RAT is printed for every category, unlike the split rows above.
      supMontaLinha(locLinha, Format6(glbGuiaGPS(LocX).vlRAT, "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      'Rat - Agentes Nocivo Somente para GFIP
      supMontaLinha(locLinha, "RAT - AGENTES NOCIVOS.......................: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(0, "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "OUTRAS ENTIDADES............................: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(glbGuiaGPS(LocX).vlEntidade, "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "(-)SALARIO FAMILIA/SALARIO MATERNIDADE......: ", 46, "E", 34)
      supMontaLinha(locLinha, Format6(glbGuiaGPS(LocX).vlDeducao, "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "TOTAL A RECOLHER............................: ", 46, "E", 34)
      ' The total to collect is company + RAT + other entities + insured − deductions. For
      ' example, 1000 + 30 + 58 + 110 − 20 = 1178. The complementary-difference row is
      ' informational and is not part of this sum.
      supMontaLinha(locLinha, Format6(glbGuiaGPS(LocX).vlEmpresa + glbGuiaGPS(LocX).vlRAT + glbGuiaGPS(LocX).vlEntidade +
                                     glbGuiaGPS(LocX).vlSegurado - glbGuiaGPS(LocX).vlDeducao, "##,###,##0.00", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, "TOTAL DE FUNCIONARIOS.......................: ", 46, "E", 34)
      ' The headcount uses the integer mask, so no decimals are printed.
      supMontaLinha(locLinha, Format6(locTotalFuncionarios(UBound6(locTotalFuncionarios, 1)), "##,###,##0", 0, 0), 13, "D", 80)
      supImprimeLinha(locLinha.Value, "")

      supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
      supImprimeLinha(locLinha.Value, "")

      ' A form feed ends the guide's page.
      sImpressao = Chr6(12S)
      supImprimeLinha(sImpressao, "")

    End If

    ' ReDim without Preserve gives 13 zeroed slots (0 to 12), and slots 1 to 12 act as
    ' accumulators. Slot 1 is employee company share, 2 company share for other categories, 3 and
    ' 4 insured shares, 5 RAT, 6 other entities and 7 deductions. Slots 8 and 9 are bases, 10
    ' headcount, and 11 and 12 the complementary differences.
    ReDim vlTotal(12)

    If OptInGeraTrabalhador.Value Then
      ' The group summary is produced only on the call for the last guide, so it covers all guides
      ' of the set in one pass.
      If UBound6(glbGuiaGPS, 1) = LocX Then

        ' The loop indexes glbGuiaGPS, locGPSFolha, locBaseEmpregados, locBaseAutonomos and
        ' locTotalFuncionarios with the same X. Each must therefore hold an entry for every guide
        ' from 1 up to the upper bound of glbGuiaGPS.
        For X = 1 To UBound6(glbGuiaGPS, 1)
          If glbGuiaGPS(X).tpCategoriaTrabalhador = 1 Then
            vlTotal(1) = vlTotal(1) + glbGuiaGPS(X).vlEmpresa
            If VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), Val(cboSequenciaCalculo.Text)) Then
              ' The difference is converted with CDec and then added into the Double accumulator.
              vlTotal(11) = vlTotal(11) + CDec(glbGuiaGPS(X).vlEmpresa - locGPSFolha(X).vlEmpresa)
            End If
          Else
            vlTotal(2) = vlTotal(2) + glbGuiaGPS(X).vlEmpresa
          End If

          If glbGuiaGPS(X).tpCategoriaTrabalhador = 1 Then
            If VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), Val(cboSequenciaCalculo.Text)) Then
              ' When the complementary check is True, the insured slot is set to zero on every
              ' pass, so it finishes at zero. In that case no insured share reaches the total to
              ' collect.
              vlTotal(3) = 0
            Else
              vlTotal(3) = vlTotal(3) + glbGuiaGPS(X).vlSegurado
            End If
          Else
            If VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), Val(cboSequenciaCalculo.Text)) Then
              vlTotal(4) = 0
            Else
              vlTotal(4) = vlTotal(4) + glbGuiaGPS(X).vlSegurado
            End If
          End If

          ' RAT is summed across all categories.
          vlTotal(5) = vlTotal(5) + glbGuiaGPS(X).vlRAT

          If VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), Val(cboSequenciaCalculo.Text)) Then
            ' The RAT difference against locGPSFolha is gathered separately, like the
            ' company-share difference in slot 11.
            vlTotal(12) = vlTotal(12) + CDec(glbGuiaGPS(X).vlRAT - locGPSFolha(X).vlRAT)
          End If
          vlTotal(6) = vlTotal(6) + glbGuiaGPS(X).vlEntidade
          vlTotal(7) = vlTotal(7) + glbGuiaGPS(X).vlDeducao
          ' Bases and headcount are taken per index X, so the group figures cover every guide.
          vlTotal(8) = vlTotal(8) + locBaseEmpregados(X)
          vlTotal(9) = vlTotal(9) + locBaseAutonomos(X)
          vlTotal(10) = vlTotal(10) + locTotalFuncionarios(X)

        Next

        ' Same page-space check as the guide block: a form feed is sent when fewer than 24 lines
        ' remain.
        If glbLinhasRestantes < 24 Then
          sImpressao = Chr6(12S)
          supImprimeLinha(sImpressao, "")
        End If

        ' After a page break, a 132-column rule is printed instead of the full page header. It is
        ' followed by the lotação names at level locNivelCabecalho, or by the company line when
        ' that level is zero or less.
        If glbSaltouPagina Then
          supMontaLinha(locLinha, String6(132, "-"), 132, "E", 1)
          supImprimeLinha(locLinha.Value, "")

          If locNivelCabecalho > 0 Then
            Call ImprimeNomeLotacoes(locNivelCabecalho)
          Else
            supMontaLinha(locLinha, "EMPRESA: " & strEmpresa, 59, "E", 1)
            supImprimeLinha(locLinha.Value, "")
          End If

        End If

        sImpressao = ""
        supImprimeLinha(sImpressao, "")
        sImpressao = ""
        supImprimeLinha(sImpressao, "")

        supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
        supImprimeLinha(locLinha.Value, "")

        ' A positive locNivelCabecalho labels the summary as a lotação total; otherwise it is
        ' labelled the general total.
        If locNivelCabecalho > 0 Then
          supMontaLinha(locLinha, "TOTAL LOTAÇÃO:", 59, "E", 34)
        Else
          supMontaLinha(locLinha, "TOTAL GERAL:", 59, "E", 34)
        End If
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "BASE CALCULO EMPREGADOS.....................: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(vlTotal(8), "##,###,##0.00", 0, 0), 13, "D", 80)
        ' Each group figure is also added into locTotalGeral, so a later grand-total call sums
        ' across all groups. The slot numbers differ: vlTotal 8 feeds slot 1, 9 feeds 2, 1 feeds
        ' 5, 2 feeds 6, 5 feeds 7, 6 feeds 8, 7 feeds 9 and 10 feeds 11.
        locTotalGeral(1) += vlTotal(8)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "BASE CALCULO CONTR.INDIVIDUAL...............: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(vlTotal(9), "##,###,##0.00", 0, 0), 13, "D", 80)
        locTotalGeral(2) += vlTotal(9)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "SEGURADO", 8, "E", 34)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "EMPREGADOS..................................: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(vlTotal(3), "##,###,##0.00", 0, 0), 13, "D", 80)
        locTotalGeral(3) += vlTotal(3)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "CONTRIBUINTES INDIVIDUAIS...................: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(vlTotal(4), "##,###,##0.00", 0, 0), 13, "D", 80)
        locTotalGeral(4) += vlTotal(4)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "EMPRESA", 8, "E", 34)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "EMPREGADOS..................................: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(vlTotal(1), "##,###,##0.00", 0, 0), 13, "D", 80)
        supImprimeLinha(locLinha.Value, "")

        ' The difference rows are printed only. Slots 11 and 12 are never added to locTotalGeral,
        ' so the grand totals do not show them.
        If VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), Val(cboSequenciaCalculo.Text)) Then
          supMontaLinha(locLinha, "EMPREGADOS DIFERENÇA FOLHA COMPLEMENTAR.....: ", 46, "E", 34)
          supMontaLinha(locLinha, Format6(vlTotal(11), "##,###,##0.00", 0, 0), 13, "D", 80)
          supImprimeLinha(locLinha.Value, "")
        End If

        ' The employee company share is carried into the grand totals after the optional
        ' difference row is printed.
        locTotalGeral(5) += vlTotal(1)

        supMontaLinha(locLinha, "CONTRIBUINTES INDIVIDUAIS...................: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(vlTotal(2), "##,###,##0.00", 0, 0), 13, "D", 80)
        locTotalGeral(6) += vlTotal(2)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "RAT.............................: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(vlTotal(5), "##,###,##0.00", 0, 0), 13, "D", 80)
        supImprimeLinha(locLinha.Value, "")

        If VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), Val(cboSequenciaCalculo.Text)) Then
          supMontaLinha(locLinha, "RAT DIFERENÇA FOLHA COMPLEMENTAR: ", 46, "E", 34)
          supMontaLinha(locLinha, Format6(vlTotal(12), "##,###,##0.00", 0, 0), 13, "D", 80)
          supImprimeLinha(locLinha.Value, "")
        End If

        ' Group RAT goes into slot 7 of the grand totals.
        locTotalGeral(7) += vlTotal(5)

        'Rat - Agentes Nocivo Somente na GFIP
        supMontaLinha(locLinha, "RAT - AGENTES NOCIVOS.......................: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(0, "##,###,##0.00", 0, 0), 13, "D", 80)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "OUTRAS ENTIDADES............................: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(vlTotal(6), "##,###,##0.00", 0, 0), 13, "D", 80)
        locTotalGeral(8) += vlTotal(6)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "(-)SALARIO FAMILIA/SALARIO MATERNIDADE......: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(vlTotal(7), "##,###,##0.00", 0, 0), 13, "D", 80)
        locTotalGeral(9) += vlTotal(7)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "TOTAL A RECOLHER............................: ", 46, "E", 34)
        ' The total is vlTotal 1 through 6 minus 7. For example, 2000 + 300 + 180 + 33 + 60 + 116
        ' − 40 = 2649. The same amount is added to slot 10 of the grand totals on the next line.
        supMontaLinha(locLinha, Format6(vlTotal(1) + vlTotal(2) + vlTotal(3) + vlTotal(4) + vlTotal(5) + vlTotal(6) - vlTotal(7), "##,###,##0.00", 0, 0), 13, "D", 80)
        locTotalGeral(10) += vlTotal(1) + vlTotal(2) + vlTotal(3) + vlTotal(4) + vlTotal(5) + vlTotal(6) - vlTotal(7)
        supImprimeLinha(locLinha.Value, "")

        If VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), Val(cboSequenciaCalculo.Text)) Then
          ' This row shows both differences combined. For example, a company difference of 300 and
          ' a RAT difference of 12 print 312.
          supMontaLinha(locLinha, "TOTAL DIFERENÇA FOLHA COMPLEMENTAR...........: ", 47, "E", 34)
          supMontaLinha(locLinha, Format6(vlTotal(11) + vlTotal(12), "##,###,##0.00", 0, 0), 13, "D", 80)
          supImprimeLinha(locLinha.Value, "")
        End If

        supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, "TOTAL DE FUNCIONARIOS.......................: ", 46, "E", 34)
        supMontaLinha(locLinha, Format6(vlTotal(10), "##,###,##0", 0, 0), 13, "D", 80)
        ' The group headcount accumulates into slot 11 and prints with the integer mask.
        locTotalGeral(11) += vlTotal(10)
        supImprimeLinha(locLinha.Value, "")

        supMontaLinha(locLinha, String6(59, "-"), 59, "E", 34)
        supImprimeLinha(locLinha.Value, "")

        ' A form feed closes the summary page.
        sImpressao = Chr6(12S)
        supImprimeLinha(sImpressao, "")

      End If
    End If

  End Sub

End Class
