' Builds the spreadsheet version of the personnel expense statement (RGF Annex I) for the 2011
' layout, row by row, through the shared `supXLS*` and `subXLS*` helpers. All of them advance or
' read the shared row cursor `glfLinhaXLS`. The method first publishes signers and opens the
' workbook, then writes the titles and a two-row, twelve-month header. It loads the data into
' `glfClsRelatorio`, prints the gross and excluded expense rows, and derives the net and total
' expense. It then compares that total with the net current revenue and with the limit percentages
' read from `RelLRFGestaoFiscalIndice`. Footnotes and page setup come last.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Class clsSICONFI_RGF_ANEXO01
  Private Sub subImprimeXLS2011()
    Dim db12 As Decimal, db5 As Decimal, cls As Decimal
    Dim tdat, ajdvl, ec, ed, dvla, dvlaAnt As Decimal
    ' Holds the two-character state code shown after the client name in the first title row.
    Dim xComp As New VBLibrary.VB6FixedString(2)
    Dim xRodape As String = ""

    Try
      ' `dvlaNaoProc`, `vlLiqNP` and `ef` carry the "not processed" column (b); `trc` is the
      ' maximum limit already divided by `glfValor`; `clsMax` keeps the maximum limit percentage
      ' after `cls` is overwritten by the prudential percentage.
      Dim dvlaNaoProc, vlLiqNP, ef, trc, clsMax As Decimal
      Dim dtaJaneiro As Date
      Dim cont As Short
      ' The sheet type decides two layout details further down: an extra lower border in the
      ' header and the width of column 2.
      Dim dBase As GARMETIX.Financeira.Dominio.TipoPlanilhaEnu = funTipoPlanilha()

      ajdvl = Decimal.Zero
      dvlaAnt = Decimal.Zero

      ' These revenue fields start from zero on every run; `CalculReceitaCorrenteLiquida` later
      ' fills `glfVlReceitaAno` and `glfVlReceitaAnt`, which are summed as the RCL.
      glvVlReceitaAtu = Decimal.Zero
      glfVlReceitaAnt = Decimal.Zero

      ed = Decimal.Zero
      tdat = Decimal.Zero
      ec = Decimal.Zero
      dvla = Decimal.Zero

      ' Constantes
      glfVlReceitaAno = Decimal.Zero
      ' Account 12 selects the single record totalled first as the gross expense base (`dvla`,
      ' `dvlaAnt`, `dvlaNaoProc`).
      glfCdContaRevisao = 12
      glfAjusteXLS = 0

      dvlaNaoProc = Decimal.Zero
      vlLiqNP = Decimal.Zero
      ef = Decimal.Zero

      glfFonteXLS = 7

      ' Carrega o Estado
      xComp.Value = glbUFPrefeitura
      ' For this one serial number the state shown is forced to "ES", whatever `glbUFPrefeitura`
      ' holds.
      If glfNrSerie.Value = "09852009990" Then xComp.Value = "ES"

      ' The hourglass stays on until the report finishes; each early exit below resets it to the
      ' default first.
      VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

      Dim wDtMesInicial As Date
      Dim wDtMesFinal As Date

      ' The period runs from the first day of the start month to the last day of the final month
      ' of `glbExercicio`. Both dates go to `fugPublicaTB` as strings.
      wDtMesInicial = VBLibrary.VB6Methods.CDate6("01/" & CStr(glfDtMesInicial) & "/" & CStr(glbExercicio))
      wDtMesFinal = fugRetornaUltimoDiaMes(CDate("01/" & CStr(glfDtMesFinal) & "/" & CStr(glbExercicio)))

      ' Tag string for margins, orientation and the header block; the `<@...@>` placeholders for
      ' page, date and time are left for the report engine to fill.
      xRodape = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:6>"
      xRodape &= "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"

      xRodape = fugPublicaTB(xRodape, CShort(glbExercicio), 4, 4, _
                             1, CStr(wDtMesInicial), CStr(wDtMesFinal), glfCdUG)

      ' Signers must be published before the workbook is opened. If that or the initialisation
      ' fails, nothing is written and the method returns.
      If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, _
                                              glfCdUG, _
                                              enuTipoSaidaRelatorio.trExcel, _
                                              xRodape) Then

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      If Not supXLSInicializaRelatorio(glfCdRelatorio, xRodape, True) Then
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      ' Ativa o tratador de eventos que nos possibilita escutar ativação e troca de planilhas
      supXLSTratadorEventos(New clsXLSTrataEventos)

      '------------- INÍCIO DO PREENCHIMENTO DAS PLANILHAS ---------------'

      glfLinhaXLS = 1

      ' Every title row is written in column 1 and then merged across columns 1 to 11, the full
      ' width of the statement.
      subXLSImprimeCelula(glbGenericas.NomeCliente & " - " & xComp.Value, glfLinhaXLS, 1, "C", glfFonteXLS)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)

      supXLSPulaLinha(1, glfLinhaXLS)
      If glfIsExecutivo Then
        subXLSImprimeCelula("Poder Executivo", glfLinhaXLS, 1, "C")
      ElseIf glfIsLegislativo Then
        subXLSImprimeCelula("Poder Legislativo", glfLinhaXLS, 1, "C")
      End If

      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)

      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("Relatório de Gestão Fiscal", glfLinhaXLS, 1, "C")
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)

      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("Demonstrativo da Despesa com Pessoal", glfLinhaXLS, 1, "C", , XL_ESTILO.btXLSNegritoTodos)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)

      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C")
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)

      supXLSPulaLinha(1, glfLinhaXLS)
      ' The period label covers the twelve months ending at `glfDtMesFinal`. For month 12 it reads
      ' January to December of the movement year. For month 6 in 2011 it reads the name of month 7
      ' of 2010 to the name of month 6 of 2011.
      If Val(glfDtMesFinal) = 12 Then
        subXLSImprimeCelula(Trim(funMesExtenso(1)) & "/" & Year(VariaveisGlobais.glbDtMovimento) & " a " & Trim(funMesExtenso(CShort(Val(glfDtMesFinal)))) & "/" & Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 1, "C")
      Else
        subXLSImprimeCelula(Trim(funMesExtenso(CShort(glfDtMesFinal + 1))) & "/" & Year(VariaveisGlobais.glbDtMovimento) - 1 & " a " & Trim(funMesExtenso(CShort(Val(glfDtMesFinal)))) & "/" & Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 1, "C")
      End If

      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)

      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("RGF - ANEXO I (LRF, Art. 55, inciso I, alínea ""a"")", glfLinhaXLS, 1, "E", glfFonteXLS)

      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      ' A value of 1 means the amounts are shown in thousands; the label alone changes here, the
      ' scaling comes from dividing by `glfValor`.
      If glfChkMilharesValue = 1 Then
        subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, 11, "D", glfFonteXLS)
      Else
        subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, 11, "D", glfFonteXLS)
      End If

      supXLSPulaLinha(1, glfLinhaXLS)
      ' When a specific managing unit is selected (code other than 9999), one extra row is
      ' inserted. Every row below shifts down, but they stay relative to `glfLinhaXLS`.
      If glfCdUG <> 9999 Then
        subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 1, "E", glfFonteXLS)
        supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)
        supXLSPulaLinha(1, glfLinhaXLS)
      End If
      ' Column layout from here on: 1–3 hold labels, 4–9 hold six months per header row, 10 holds
      ' the 12-month total (a) and 11 holds the amounts inscribed as not processed (b).
      subXLSImprimeCelula("DESPESAS EXECUTADAS", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "C")
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(4), glfLinhaXLS, CShort(11), 0, False)
      supXLSPoeBordas(glfLinhaXLS, CShort(4), glfLinhaXLS, CShort(11), XL_BORDAEXTERNA.xlBENenhuma, 0, _
                      0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("(Últimos 12 Meses)", glfLinhaXLS, 4, "C", glfFonteXLS)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(4), glfLinhaXLS, CShort(11), 0, False)
      supXLSPulaLinha(1, glfLinhaXLS)
      supXLSPoeBordas(glfLinhaXLS - 2, CShort(4), glfLinhaXLS - 1, CShort(11), XL_BORDAEXTERNA.xlBESuperior Or XL_BORDAEXTERNA.xlBEInferior, -4138, _
                      0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPoeBordas(glfLinhaXLS - 2, CShort(4), glfLinhaXLS - 1, CShort(11), XL_BORDAEXTERNA.xlBEEsquerda, -4138, _
                      0, XL_BORDAINTERNA.xlBINenhuma, 0)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(4), glfLinhaXLS, CShort(10), 0, False)
      subXLSImprimeCelula("LIQUIDADAS", glfLinhaXLS, 4, "C", glfFonteXLS)
      supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 10, XL_BORDAEXTERNA.xlBETodas, -4138, _
                      0, XL_BORDAINTERNA.xlBINenhuma, 0)
      supXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEEsquerda, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)
      supXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEEsquerda, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)

      ' The first month row starts 11 months before the first day of the final month. For a final
      ' month of 6 in 2011 it prints months 7–12 of 2010 in columns 4 to 9.
      dtaJaneiro = VBLibrary.VB6VariantMethods.DateAdd6("m", -11, VBLibrary.VB6Methods.CDate6("01/" & CStr(glfDtMesFinal) & "/" & Year(VariaveisGlobais.glbDtMovimento)))
      cont = 4
      For glbInd = 1 To 6
        subXLSImprimeCelula(funMesExtenso(CShort(Month(dtaJaneiro))) & "/" & Year(dtaJaneiro), glfLinhaXLS, cont, "C", glfFonteXLS)
        cont = cont + 1
        dtaJaneiro = VBLibrary.VB6VariantMethods.DateAdd6("M", 1, dtaJaneiro)
      Next
      supXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEEsquerda, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)
      ' The second month row starts 5 months before the final month, so with final month 6 it
      ' prints months 1–6 of 2011. Adding 6 days to a first-of-month date keeps the same month.
      dtaJaneiro = VBLibrary.VB6VariantMethods.DateAdd6("m", -5, VBLibrary.VB6Methods.CDate6("01/" & CStr(glfDtMesFinal) & "/" & Year(VariaveisGlobais.glbDtMovimento)))
      cont = 4
      For glbInd = 1 To 6
        subXLSImprimeCelula(funMesExtenso(CShort(Month(VBLibrary.VB6Support.DoubleToDate6(VBLibrary.VB6Support.DateToDouble6(dtaJaneiro) + 6)))) & "/" & Year(dtaJaneiro), glfLinhaXLS, cont, "C", glfFonteXLS)
        cont = cont + 1
        dtaJaneiro = VBLibrary.VB6VariantMethods.DateAdd6("M", 1, dtaJaneiro)
      Next

      ' These merges reach back up to 5 rows with negative offsets from `glfLinhaXLS`. They depend
      ' on the exact number of `supXLSPulaLinha` calls in the header above; adding or removing one
      ' misaligns them.
      supXLSAgrupaCelulas(glfLinhaXLS - 2, CShort(10), glfLinhaXLS, CShort(10), 0, False)
      subXLSImprimeCelula("TOTAL" & vbLf & "(ÚLTIMOS" & vbLf & "12 MESES)" & vbLf & "(a)", glfLinhaXLS - 2, 10, "C", CShort(glfFonteXLS - 1), , , , , "C")
      supXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEEsquerda, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPoeBordas(glfLinhaXLS, 11, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEEsquerda Or XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSAgrupaCelulas(glfLinhaXLS - 3, CShort(11), glfLinhaXLS, CShort(11), 0, False)
      subXLSImprimeCelula("INSCRITAS EM" & vbLf & "RESTOS A PAGAR" & vbLf & "NÃO" & vbLf & "PROCESSADOS" & vbLf & "(b)", glfLinhaXLS - 3, 11, "C", CShort(glfFonteXLS - 1), , , , , "C")
      supXLSAgrupaCelulas(glfLinhaXLS - 5, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      subXLSImprimeCelula("DESPESA COM PESSOAL", glfLinhaXLS - 5, 1, "C", glfFonteXLS, , , , , "C")
      supXLSPoeBordas(glfLinhaXLS - 5, CShort(1), glfLinhaXLS, CShort(3), XL_BORDAEXTERNA.xlBEDireita Or XL_BORDAEXTERNA.xlBESuperior Or XL_BORDAEXTERNA.xlBEInferior, -4138, _
                      0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)
      supXLSPoeBordas(glfLinhaXLS - 3, 4, glfLinhaXLS - 1, 10, XL_BORDAEXTERNA.xlBETodas, -4138, _
                      0, XL_BORDAINTERNA.xlBIVertical, -4138)

      ' For the Anexo6 sheet type only, a lower border is added to column 11 four rows above the
      ' cursor.
      If dBase = GARMETIX.Financeira.Dominio.TipoPlanilhaEnu.Anexo6 Then
        supXLSPoeBordas(glfLinhaXLS - 4, 11, glfLinhaXLS - 4, 11, XL_BORDAEXTERNA.xlBEInferior, -4138, _
                        0, XL_BORDAINTERNA.xlBINenhuma, -4138)
      End If

      '-- Carregando anos e meses
      subCarregaAnosMeses()

      '--Carrega receitas e despesas
      subCarregaValores()

      ' The report container is cleared and then rebuilt from `snpRelatorio`: field definitions
      ' first, then rows, so no data from an earlier run remains.
      glfClsRelatorio.DeleteAll()
      glfClsRelatorio.LoadFieldsFromRecordset(snpRelatorio)
      glfClsRelatorio.LoadFromRecordset(snpRelatorio, False)

      '--Carrega os valores não processados
      If Val(glfDtMesFinal) = 12 Then
        subCarregaValoresNaoProcessados()
      End If

      ' Rewinds the recordset only when it has rows, because `MoveFirst` on an empty recordset is
      ' not wanted.
      If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

      ' Filtering works on account code and type here. Each block below calls `subTotalizaTipo`
      ' and `subFiltroRelatorio` with the same type, code list and operator, then reads the
      ' filtered sums.
      glfClsValores.FilterFields = "cdConta,idTipo,nrMes,nrAno"
      glfClsRelatorio.FilterFields = "idTipo,cdConta"
      subTotalizaTipo(1, CStr(glfCdContaRevisao), enuContainerComparisonOperator.ctnEqual, True)
      subFiltroRelatorio(1, CStr(glfCdContaRevisao), enuContainerComparisonOperator.ctnEqual)

      ' These three gross totals are kept aside; together with `ec`, `ed` and `ef` they feed rows
      ' III, IV and the percentage of RCL.
      dvla = glfClsRelatorio.FilterSum("ValorAno")
      dvlaAnt = glfClsRelatorio.FilterSum("ValorAnt")
      dvlaNaoProc = glfClsRelatorio.FilterSum("vlNaoProcessado")

      subImprimeXLSVlLiquidacoesMes()
      subImprimeValorLiqNaoProc(dvla, dvlaAnt, dvlaNaoProc, 1)

      ' The title call comes after the values printed for the same block, so each label ends up on
      ' the row those calls just produced.
      subImprimeTituloDespesa("DESPESA BRUTA COM PESSOAL (I)", "E", 1)

      supXLSPulaLinha(1, glfLinhaXLS)

      ' *** DESPESA BRUTA COM PESSOAL (ANEXO I) ***
      subTotalizaTipo(1, "1,3,6,7,8,9,10,11,13", enuContainerComparisonOperator.opCOpIn, False)
      subFiltroRelatorio(1, "1,3,6,7,8,9,10,11,13", enuContainerComparisonOperator.opCOpIn)

      tdat = glfClsRelatorio.FilterSum("ValorAno")
      ajdvl = glfClsRelatorio.FilterSum("ValorAnt")
      vlLiqNP = glfClsRelatorio.FilterSum("vlNaoProcessado")

      subImprimeXLSVlLiquidacoesMes()
      subImprimeValorLiqNaoProc(tdat, ajdvl, vlLiqNP, 1)

      subImprimeTituloDespesa("Pessoal Ativo", "E", 1)

      supXLSPulaLinha(1, glfLinhaXLS)
      ' Accounts 4 and 5 of type 1 form the inactive and pensioner row.
      subTotalizaTipo(1, "4,5", enuContainerComparisonOperator.opCOpIn, False)
      subFiltroRelatorio(1, "4,5", enuContainerComparisonOperator.opCOpIn)

      tdat = glfClsRelatorio.FilterSum("ValorAno")
      ajdvl = glfClsRelatorio.FilterSum("ValorAnt")
      vlLiqNP = glfClsRelatorio.FilterSum("vlNaoProcessado")

      subImprimeXLSVlLiquidacoesMes()
      subImprimeValorLiqNaoProc(tdat, ajdvl, vlLiqNP, 1)

      subImprimeTituloDespesa("Pessoal Inativo e Pensionistas", "E", 1)

      supXLSPulaLinha(1, glfLinhaXLS)
      ' Account 2 of type 1 forms the outsourcing contracts row.
      subTotalizaTipo(1, "2", enuContainerComparisonOperator.opCOpIn, False)
      subFiltroRelatorio(1, "2", enuContainerComparisonOperator.opCOpIn)

      tdat = glfClsRelatorio.FilterSum("ValorAno")
      ajdvl = glfClsRelatorio.FilterSum("ValorAnt")
      vlLiqNP = glfClsRelatorio.FilterSum("vlNaoProcessado")

      subImprimeXLSVlLiquidacoesMes()
      subImprimeValorLiqNaoProc(tdat, ajdvl, vlLiqNP, 1)

      subImprimeTituloDespesa("Outras Despesas de Pessoal decorrentes de Contratos de Terceirização (" & Chr(167) & " 1º do art. 18 da LRF)", "J", 1)

      supXLSPulaLinha(1, glfLinhaXLS)
      ' `cdConta` is dropped from both filter field lists, so this block takes every type 2 record
      ' whatever its account. This gives the total of excluded expenses (II).
      glfClsValores.FilterFields = "idTipo,nrMes,nrAno"
      glfClsRelatorio.FilterFields = "idTipo"
      subTotalizaTipo(2, "", enuContainerComparisonOperator.opCOpIn, True)
      subFiltroRelatorio(2, "", enuContainerComparisonOperator.opCOpIn)

      Dim empCounter As Decimal = glfClsRelatorio.FilterSum("Valor")

      tdat = glfClsRelatorio.FilterSum("ValorAno")
      ajdvl = glfClsRelatorio.FilterSum("ValorAnt")
      vlLiqNP = glfClsRelatorio.FilterSum("vlNaoProcessado")

      subImprimeXLSVlLiquidacoesMes()
      subImprimeValorLiqNaoProc(tdat, ajdvl, vlLiqNP, 1)

      ' The label goes on `glfLinhaXLS - 1`, the row the preceding value calls just filled.
      subXLSImprimeCelula("DESPESAS NÃO COMPUTADAS (" & Chr(167) & " 1º do art.19 da LRF)(II)", glfLinhaXLS - 1, 1, "J", glfFonteXLS, , , , , "C")
      supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)

      ' guarda para impressão posterior
      ec = tdat
      ed = ajdvl
      ef = vlLiqNP

      '-> Indenizações por Demissão e Incentivos à Demissão Voluntária
      glfClsValores.FilterFields = "cdConta,idTipo,nrMes,nrAno"
      glfClsRelatorio.FilterFields = "cdConta,idTipo"
      ' Items are printed in the order 1–2, 3, 5, 4, so the sheet order does not follow the code
      ' order.
      subTotalizaTipo(2, "1,2", enuContainerComparisonOperator.opCOpIn, False)
      subFiltroRelatorio(2, "1,2", enuContainerComparisonOperator.opCOpIn)

      tdat = glfClsRelatorio.FilterSum("ValorAno")
      ajdvl = glfClsRelatorio.FilterSum("ValorAnt")
      vlLiqNP = glfClsRelatorio.FilterSum("vlNaoProcessado")

      subImprimeXLSVlLiquidacoesMes()
      subImprimeValorLiqNaoProc(tdat, ajdvl, vlLiqNP, 2)

      subXLSImprimeCelula("Indenizações por Demissão e Incentivos à Demissão Voluntária", glfLinhaXLS - 1, 2, "J", glfFonteXLS, , , , , "C")
      supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBINenhuma, -4138)
      ' Column 1 is reset to width 1 after each item so the column 2 labels stay indented under
      ' the group title.
      supXLSAjustaColuna(1, 1)

      supXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBENenhuma, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)

      ' -> Decorrentes de Decisão Judicial de período anterior ao da apuração
      subTotalizaTipo(2, "3", enuContainerComparisonOperator.opCOpIn, False)
      subFiltroRelatorio(2, "3", enuContainerComparisonOperator.opCOpIn)

      tdat = glfClsRelatorio.FilterSum("ValorAno")
      ajdvl = glfClsRelatorio.FilterSum("ValorAnt")
      vlLiqNP = glfClsRelatorio.FilterSum("vlNaoProcessado")

      subImprimeXLSVlLiquidacoesMes()
      subImprimeValorLiqNaoProc(tdat, ajdvl, vlLiqNP, 2)

      subXLSImprimeCelula("Decorrentes de Decisão Judicial de período anterior ao da apuração", glfLinhaXLS - 1, 2, "J", glfFonteXLS, , , , , "C")
      supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBINenhuma, -4138)
      supXLSAjustaColuna(1, 1)

      supXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBENenhuma, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)

      ' -> Despesas de Exercícios Anteriores de período anterior ao da apuração
      subTotalizaTipo(2, "5", enuContainerComparisonOperator.opCOpIn, False)
      subFiltroRelatorio(2, "5", enuContainerComparisonOperator.opCOpIn)

      tdat = glfClsRelatorio.FilterSum("ValorAno")
      ajdvl = glfClsRelatorio.FilterSum("ValorAnt")
      vlLiqNP = glfClsRelatorio.FilterSum("vlNaoProcessado")

      subImprimeXLSVlLiquidacoesMes()
      subImprimeValorLiqNaoProc(tdat, ajdvl, vlLiqNP, 2)

      subXLSImprimeCelula("Despesas de Exercícios Anteriores de período anterior ao da apuração", glfLinhaXLS - 1, 2, "J", glfFonteXLS, , , , , "C")
      supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBINenhuma, -4138)
      supXLSAjustaColuna(1, 1)

      supXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBENenhuma, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)

      ' -> Inativos e Pensionistas com Recursos Vinculados
      subTotalizaTipo(2, "4", enuContainerComparisonOperator.opCOpIn, False)
      subFiltroRelatorio(2, "4", enuContainerComparisonOperator.opCOpIn)

      tdat = glfClsRelatorio.FilterSum("ValorAno")
      ajdvl = glfClsRelatorio.FilterSum("ValorAnt")
      vlLiqNP = glfClsRelatorio.FilterSum("vlNaoProcessado")

      subImprimeXLSVlLiquidacoesMes()
      subImprimeValorLiqNaoProc(tdat, ajdvl, vlLiqNP, 2)

      subXLSImprimeCelula("Inativos e Pensionistas com Recursos Vinculados", glfLinhaXLS - 1, 2, "J", glfFonteXLS, , , , , "C")
      supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBINenhuma, -4138)
      supXLSAjustaColuna(1, 1)

      supXLSPoeBordas(glfLinhaXLS - 1, 2, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBENenhuma, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)

      ' The working sums are zeroed before the monthly totals row; `ec` and `ed` are read from
      ' these again further down.
      Dim linTotais As Decimal = Decimal.Zero
      ajdvl = 0
      tdat = 0
      vlLiqNP = 0

      ' The recordset is rewound before `subImprimeTotaisMes`, which prints the monthly totals for
      ' row III.
      If snpRelatorio.RecordCount > 1 Then snpRelatorio.MoveFirst()
      subImprimeTotaisMes()

      subXLSImprimeCelula("DESPESA LÍQUIDA COM PESSOAL(III) = (I-II)", glfLinhaXLS - 1, 1, "E", glfFonteXLS - 1, , , , , "C")
      If Val(glfDtMesFinal) <> 12 Then
        ' Net expense (III) in column 10. For months other than December: (`dvla` + `dvlaAnt`) −
        ' (`ec` + `ed`); with 1000, 200, 100 and 20 this gives 1080. In December only `dvla` −
        ' `ec` = 900 is used.
        subXLSImprimeCelula(((dvla + dvlaAnt) - (ec + ed)) / glfValor, glfLinhaXLS - 1, 10, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
      Else
        subXLSImprimeCelula((dvla - ec) / glfValor, glfLinhaXLS - 1, 10, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
      End If
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(10), glfLinhaXLS, CShort(10), 0, False)
      ' Column (b) of row III is the gross not-processed amount minus the excluded not-processed
      ' amount, scaled like every printed amount by `glfValor`.
      subXLSImprimeCelula((dvlaNaoProc - ef) / glfValor, glfLinhaXLS - 1, 11, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(11), glfLinhaXLS, CShort(11), 0, False)
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      supXLSPoeBordas(glfLinhaXLS - 1, CShort(1), glfLinhaXLS, CShort(11), XL_BORDAEXTERNA.xlBEInferior, _
                      -4138, _
                      0, _
                      XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)

      subXLSImprimeCelula("DESPESA TOTAL COM PESSOAL - DTP(IV) = (IIIa + IIIb)", glfLinhaXLS, 1, "E", glfFonteXLS - 1)
      If Val(glfDtMesFinal) <> 12 Then
        ' Total expense (IV) adds the three net parts outside December. With `dvla` 1000, `ec`
        ' 100, `dvlaAnt` 200, `ed` 20, `dvlaNaoProc` 50 and `ef` 5 this gives 900 + 180 + 45 =
        ' 1125. In December the previous-year part is left out, giving 945.
        subXLSImprimeCelula(((dvla - ec) + (dvlaAnt - ed) + (dvlaNaoProc - ef)) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS - 1, , , , , , glfMascaraXLS)
      Else
        subXLSImprimeCelula(((dvla - ec) + (dvlaNaoProc - ef)) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS - 1, , , , , , glfMascaraXLS)
      End If

      supXLSAgrupaCelulas(glfLinhaXLS, CShort(10), glfLinhaXLS, CShort(11), 0, False)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(9), 0, False)
      supXLSPoeBordas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)

      Dim empCumu As Decimal = Decimal.Zero
      Dim despAnos As Decimal = Decimal.Zero

      ' `empCumu` and `despAnos` split the same total as row IV in both branches, so the
      ' percentage below is computed from exactly the amount shown in IV.
      empCumu = dvla - ec
      If Val(glfDtMesFinal) < 12 Then
        despAnos = (dvlaAnt - ed) + (dvlaNaoProc - ef)
      Else
        despAnos = (dvlaNaoProc - ef)
      End If

      ' `tdat` and `ajdvl` were zeroed above, so `ec` and `ed` become zero from here.
      ec = tdat
      ed = ajdvl

      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      supXLSPoeBordas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(5), XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(4), glfLinhaXLS, CShort(11), 0, False)
      supXLSPoeBordas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBINenhuma, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)
      ' -------------------------------------------------------------------------------------------------------------------
      ' Limite de Despesas com Pessoal - Título
      ' -------------------------------------------------------------------------------------------------------------------
      subXLSImprimeCelula("APURAÇÃO DO CUMPRIMENTO DO LIMITE LEGAL", glfLinhaXLS, 1, "C", CShort(glfFonteXLS - 1))
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      subXLSImprimeCelula("Valor", glfLinhaXLS, 4, "C", glfFonteXLS)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(4), glfLinhaXLS, CShort(11), 0, False)
      supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBEInferior, _
                      -4138, _
                      0, _
                      XL_BORDAINTERNA.xlBINenhuma, -4138)
      supXLSPoeBordas(glfLinhaXLS, CShort(3), glfLinhaXLS, 11, XL_BORDAEXTERNA.xlBENenhuma, 0, 0, XL_BORDAINTERNA.xlBIVertical, -4138)

      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA - RCL(V)", glfLinhaXLS, 1, "E", glfFonteXLS - 1)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      ' Fills the current and previous revenue fields; their sum is the RCL shown in row V and
      ' used in every limit below.
      CalculReceitaCorrenteLiquida()
      subXLSImprimeCelula((glfVlReceitaAno + glfVlReceitaAnt) / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS - 1, , , , , "C", glfMascaraXLS)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(4), glfLinhaXLS, CShort(11), 0, False)
      supXLSPoeBordas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBINenhuma, -4138)
      supXLSPoeBordas(glfLinhaXLS, CShort(3), glfLinhaXLS, CShort(11), XL_BORDAEXTERNA.xlBENenhuma, 0, 0, XL_BORDAINTERNA.xlBIVertical, -4138)
      supXLSPulaLinha(1, glfLinhaXLS)
      supXLSPulaLinha(1, glfLinhaXLS)
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(4), glfLinhaXLS, CShort(11), 0, False)

      subXLSImprimeCelula("% da DESPESA TOTAL COM PESSOAL - DTP sobre a RCL (VI)  =  (IV/V) * 100", glfLinhaXLS - 1, 1, "J", CShort(glfFonteXLS - 1), , , , , "C")
      Dim tra As Decimal = 0
      ' When the RCL is zero the percentage stays 0 instead of dividing by zero. Example:
      ' `empCumu` 600, `despAnos` 100 and RCL 1400 give 50, printed with percentage format.
      If (glfVlReceitaAno + glfVlReceitaAnt) <> 0 Then
        tra = ((empCumu + despAnos) / (glfVlReceitaAno + glfVlReceitaAnt)) * 100
      End If

      subXLSImprimeCelula(tra, glfLinhaXLS - 1, 4, "D", CShort(glfFonteXLS - 1), , , , , "C", XL_FORMATO.xlFmtPercentual)
      supXLSPoeBordas(glfLinhaXLS - 1, CShort(1), glfLinhaXLS, CShort(11), XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)

      supXLSPulaLinha(1, glfLinhaXLS)
      If glfIsExecutivo Then
        ' The limit row is chosen by branch of government: `idPoder` 1 for the executive, 3 for
        ' the legislative, and both when neither flag is set.
        glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 And cdConta = 1 ORDER BY idPoder"
      ElseIf glfIsLegislativo Then
        glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 3 And cdConta = 1 ORDER BY idPoder"
      Else
        glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE (idPoder = 1 OR idPoder = 3) And cdConta = 1 ORDER BY idPoder"
      End If

      If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trSnapShot, glbPlataforma) Then Exit Sub
      ' If several rows share a branch, the last one read wins. If a branch has no row, its
      ' percentage stays zero and so does the limit derived from it.
      Do While glbSnapShot.EOF = False
        If glbSnapShot("idPoder").Value = 1 Then db12 = glbSnapShot("pcIndice").Value
        If glbSnapShot("idPoder").Value = 3 Then db5 = glbSnapShot("pcIndice").Value
        glbSnapShot.MoveNext()
      Loop
      glbSnapShot.Close()

      ' A consolidated report uses the sum of both branch percentages. If no flag is set, `cls`
      ' stays zero and every limit amount prints as 0.
      If glfIsExecutivo Then
        cls = db12
      ElseIf glfIsLegislativo Then
        cls = db5
      ElseIf glfIsConsolidado Then
        cls = db12 + db5
      End If
      tra = 0
      If (glfVlReceitaAno + glfVlReceitaAnt) <> 0 And cls <> 0 Then
        ' Limit amount = RCL × percentage / 100; for an RCL of 1,000,000 and 54 the result is
        ' 540,000. This is before dividing by `glfValor` for display.
        tra = ((glfVlReceitaAno + glfVlReceitaAnt) * cls) / 100
      End If
      trc = tra / glfValor
      ' Saved because `cls` is reused for the prudential percentage but the alert row still needs
      ' the maximum.
      clsMax = cls

      supXLSPulaLinha(1, glfLinhaXLS)
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(4), glfLinhaXLS, CShort(11), 0, False)

      '*** Limite de Gastos com Pessoal
      subXLSImprimeCelula("LIMITE MÁXIMO (incisos I,II e III, art. 20 da LRF) - " & cls & "%", glfLinhaXLS - 1, 1, "J", CShort(glfFonteXLS - 1), , , , , "C")
      subXLSImprimeCelula(trc, glfLinhaXLS - 1, 4, "D", CShort(glfFonteXLS - 1), , , , , "C", glfMascaraXLS)
      supXLSPoeBordas(glfLinhaXLS - 1, CShort(1), glfLinhaXLS, CShort(11), XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)

      ' *** Limite Prudencial - Ate 95% do limite
      supXLSPulaLinha(1, glfLinhaXLS)
      If glfIsExecutivo Then
        ' Prudential limit is 95% of the same percentage; 54 becomes 51.3, and the amount is again
        ' RCL × percentage / 100.
        cls = (db12 * 95) / 100
      ElseIf glfIsLegislativo Then
        cls = (db5 * 95) / 100
      ElseIf glfIsConsolidado Then
        cls = ((db12 + db5) * 95) / 100
      End If

      tra = 0
      If (glfVlReceitaAno + glfVlReceitaAnt) <> 0 And cls <> 0 Then
        tra = ((glfVlReceitaAno + glfVlReceitaAnt) * cls) / 100
      End If

      supXLSPulaLinha(1, glfLinhaXLS)
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(4), glfLinhaXLS, CShort(11), 0, False)

      subXLSImprimeCelula("LIMITE PRUDENCIAL (parágrafo único do art. 22 da LRF) - " & cls & "%", glfLinhaXLS - 1, 1, "J", CShort(glfFonteXLS - 1), , , , , "C")
      subXLSImprimeCelula(tra / glfValor, glfLinhaXLS - 1, 4, "D", CShort(glfFonteXLS - 1), , , , , "C", glfMascaraXLS)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(4), glfLinhaXLS, CShort(11), 0, False)
      supXLSPoeBordas(glfLinhaXLS - 1, CShort(1), glfLinhaXLS, CShort(11), XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)

      supXLSPulaLinha(1, glfLinhaXLS)
      supXLSPulaLinha(1, glfLinhaXLS)
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      supXLSAgrupaCelulas(glfLinhaXLS - 1, CShort(4), glfLinhaXLS, CShort(11), 0, False)

      ' *** Limite de Alerta - 90% do limite
      subXLSImprimeCelula("LIMITE DE ALERTA (inciso II do § 1º do art.59 da LRF) - " & CDbl(clsMax) * 0.9 & "%", glfLinhaXLS - 1, 1, "J", CShort(glfFonteXLS - 1), , , , , "C")
      subXLSImprimeCelula(((trc * 90) / 100), glfLinhaXLS - 1, 4, "D", CShort(glfFonteXLS - 1), , , , , "C", glfMascaraXLS)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(3), 0, False)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(4), glfLinhaXLS, CShort(11), 0, False)
      supXLSPoeBordas(glfLinhaXLS - 1, CShort(1), glfLinhaXLS, CShort(11), XL_BORDAEXTERNA.xlBEInferior, -4138, 0, XL_BORDAINTERNA.xlBIVertical, -4138)

      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula(ObterInformacoesRodape(), glfLinhaXLS, 1, "E", glfFonteXLS)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)

      supXLSPulaLinha(1, glfLinhaXLS)
      ' Column widths are set last so they override the earlier resets of column 1. Column 10 is
      ' set to 11.2 in the loop and then overwritten with 12.
      supXLSAjustaColuna(1, 1.0#)
      If dBase = GARMETIX.Financeira.Dominio.TipoPlanilhaEnu.Anexo6 Then
        supXLSAjustaColuna(2, 13.0#)
      Else
        supXLSAjustaColuna(2, 12.0#)
      End If

      For glbInd = 3 To 10
        supXLSAjustaColuna(glbInd, 11.2)
      Next
      supXLSAjustaColuna(10, 12.0#)
      supXLSAjustaColuna(11, 12.0#)

      ImprimeJustificativa()

      subXLSImprimeCelula("Nota: Durante o exercício, somente as despesas liquidadas são consideradas executadas. No encerramento do exercício, as despesas não liquidadas", _
                          glfLinhaXLS, 1, "E", 7)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)
      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("inscritas em restos a pagar não processados são também consideradas executadas. Dessa forma, para maior transparência, as despesas executadas", _
                          glfLinhaXLS, 1, "E", 7)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)
      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("estão segregadas em:", _
                          glfLinhaXLS, 1, "E", 7)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)
      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("    a) Despesas liquidadas, consideradas aquelas em que houve a entrega do material ou serviço nos termos do art. 63 da Lei 4.320/64;", _
                          glfLinhaXLS, 1, "E", 7)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)
      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("    b) Despesas empenhadas mas não liquidadas, inscritas em Restos a Pagar não processados, consideradas liquidadas no encerramento do", _
                          glfLinhaXLS, 1, "E", 7)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)
      supXLSPulaLinha(1, glfLinhaXLS)
      subXLSImprimeCelula("       exercício, por força inciso II do art. 35 da Lei 4.320/64.", _
                          glfLinhaXLS, 1, "E", 7)
      supXLSAgrupaCelulas(glfLinhaXLS, CShort(1), glfLinhaXLS, CShort(11), 0, False)
      supXLSPulaLinha(1, glfLinhaXLS)

      ImprimeComentarioFinal2011()

      ' Salva as configurações de página
      supXLSAjustaPagina(glbnrMargemEsquerda + 1, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, _
                         glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)

      supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
      VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
      ' Any error in the build is translated and shown as a critical message box. Rows written
      ' before the failure stay in the sheet.
      Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Try
  End Sub
End Class
