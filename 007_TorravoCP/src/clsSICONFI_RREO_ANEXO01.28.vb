' Writes the debt amortization block of a spreadsheet report. It sums expense recordsets into the
' shared glfVl* accumulators, writes one row per debt category through the subXLS helpers, and
' then writes the subtotal, surplus and total rows. The data comes from snpDespesa46, read first
' in full and then filtered to fourth level 76 and 77. Matching amounts from snpDespesa76e77 are
' subtracted, and snpDespesa46Correcao adjusts the budget figures. Printed values are folded into
' the glfTotal* fields; those, glfTotalArrecadadoAno and glfTotalNaoProcessado are read or added
' to here but not zeroed, so their entry values come from earlier code. The year of glbDtMovimento
' and a final month of 12 decide labels, which columns exist and where percentages land.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SUControls
Imports System.Windows
Imports GARMETIX.Financeira.CP.Dominio.Interfaces
Imports GARMETIX.Financeira.Dominio.Interfaces

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Emits rows in this fixed order: the amortization header, internal debt, its two sub-rows for
    ''' levels 76 and 77, the all-zero external debt rows, then subtotal, surplus and total. Each
    ''' row is written at glfLinhaXLS, and subXLSPulaLinha moves to the next row. The order matters
    ''' because the correction recordset is consumed progressively across the passes, and the
    ''' surplus row changes glfTotalLiquidadoAno before the total row reads it.
    ''' </summary>
    Private Sub ImprimeAmortizacaoDividaXLS()
        'Linha 1


        If Year(glbDtMovimento) >= 2007 Then
            ' The roman numeral in the label depends only on the movement year: 2007 or later gets
            ' XI, earlier years get VII. The subtotal, surplus and total labels further down
            ' follow the same switch.
            subXLSImprimeCelula("AMORTIZAÇÃO DA DÍVIDA/REFINANCIAMENTO(XI)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        Else
            subXLSImprimeCelula("AMORTIZAÇÃO DA DÍVIDA/REFINANCIAMENTO(VII)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        End If
        ' Merges columns 1 to 3 so the top-level label spans the whole description area; the value
        ' columns start at 4.
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        ' The accumulators are shared globals also used by other report sections, so they are
        ' zeroed before summing; stale values would otherwise leak into this row.
        glfVlOrcadoIni = 0 : glfVlCredAdic = 0

        glfVlOrcadoAno = 0 : glfVlEmpenhadoBim = 0 : glfVlEmpenhadoAno = 0 : glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0 : glfVlNaoProcessado = 0 : glfVlCalculo = 0 : glfPercen = 0

        ' Rewinds only when rows exist. With no rows the recordset is already at EOF and the loop
        ' below does nothing, leaving every accumulator at zero.
        If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()
        Do While Not snpDespesa46.EOF
            ' Each Null field counts as 0, so a row missing a value adds nothing instead of
            ' turning the sum Null. Example: vlOrcadoInicial values of 100 and Null sum to 100.
            glfVlOrcadoIni = glfVlOrcadoIni + IIf(IsNull(snpDespesa46("vlOrcadoInicial").Value) = True, 0, snpDespesa46("vlOrcadoInicial").Value)
            glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46("vlCredAdic").Value) = True, 0, snpDespesa46("vlCredAdic").Value)

            glfVlOrcadoAno = glfVlOrcadoAno + IIf(IsNull(snpDespesa46("VlOrcadoAno").Value) = True, 0, snpDespesa46("VlOrcadoAno").Value)
            glfVlEmpenhadoBim = glfVlEmpenhadoBim + IIf(IsNull(snpDespesa46("vlEmpenhadoBim").Value) = True, 0, snpDespesa46("vlEmpenhadoBim").Value)
            glfVlEmpenhadoAno = glfVlEmpenhadoAno + IIf(IsNull(snpDespesa46("vlEmpenhadoAno").Value) = True, 0, snpDespesa46("vlEmpenhadoAno").Value)
            glfVlLiquidadoBim = glfVlLiquidadoBim + IIf(IsNull(snpDespesa46("vlLiquidadoBim").Value) = True, 0, snpDespesa46("vlLiquidadoBim").Value)
            glfVlLiquidadoAno = glfVlLiquidadoAno + IIf(IsNull(snpDespesa46("vlLiquidadoAno").Value) = True, 0, snpDespesa46("vlLiquidadoAno").Value)
            ' The non-processed amount is collected only for December reports from 2007 on. Every
            ' print branch below that shows column 11 as this amount uses the same condition, so
            ' the sum and its display stay in step.
            If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                glfVlNaoProcessado = glfVlNaoProcessado + IIf(IsNull(snpDespesa46("vlNaoProcessado").Value) = True, 0, snpDespesa46("vlNaoProcessado").Value)
            End If

            snpDespesa46.MoveNext()
        Loop

        ' From 2005 on, the snpDespesa76e77 amounts are subtracted from the commitment and
        ' settlement totals, unless glfDespesaQuartoNivelZero is set. Only those columns are
        ' reduced; the initial, additional and updated budget stay as summed. Example: liquidado
        ' 500 in snpDespesa46 and 120 in snpDespesa76e77 gives 380 printed.
        If Year(glbDtMovimento) >= 2005 Then
            If snpDespesa76e77.RecordCount > 0 And ((glfDespesaQuartoNivelZero = False)) Then
                snpDespesa76e77.MoveFirst()

                ' Subtracts every row of snpDespesa76e77 without filtering by level or code,
                ' unlike the level-77 pass further down, which subtracts only rows whose cdDespesa
                ' matches glfdespesaprincipal77.
                Do While Not snpDespesa76e77.EOF
                    glfVlEmpenhadoBim = glfVlEmpenhadoBim - IIf(IsNull(snpDespesa76e77("vlEmpenhadoBim").Value) = True, 0, snpDespesa76e77("vlEmpenhadoBim").Value)
                    glfVlEmpenhadoAno = glfVlEmpenhadoAno - IIf(IsNull(snpDespesa76e77("vlEmpenhadoAno").Value) = True, 0, snpDespesa76e77("vlEmpenhadoAno").Value)
                    glfVlLiquidadoBim = glfVlLiquidadoBim - IIf(IsNull(snpDespesa76e77("vlLiquidadoBim").Value) = True, 0, snpDespesa76e77("vlLiquidadoBim").Value)
                    glfVlLiquidadoAno = glfVlLiquidadoAno - IIf(IsNull(snpDespesa76e77("vlLiquidadoAno").Value) = True, 0, snpDespesa76e77("vlLiquidadoAno").Value)

                    ' The non-processed subtraction uses the same 2007-and-December condition as
                    ' its accumulation above, so it applies only when that amount was summed.
                    If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                        glfVlNaoProcessado = glfVlNaoProcessado - IIf(IsNull(snpDespesa76e77("vlNaoProcessado").Value) = True, 0, snpDespesa76e77("vlNaoProcessado").Value)
                    End If
                    snpDespesa76e77.MoveNext()
                Loop
            End If
        End If

        ' Walks the corrections from the cursor's current position without rewinding first, so the
        ' caller is expected to leave snpDespesa46Correcao at its first row. Each correction
        ' lowers the initial budget and raises the additional credit.
        Do While Not snpDespesa46Correcao.EOF
            ' The correction is subtracted from the initial budget while vlAdicional is added to
            ' additional credit. Example: initial 1000 with correction 30 becomes 970, and
            ' additional 0 with vlAdicional 20 becomes 20.
            glfVlOrcadoIni = glfVlOrcadoIni - IIf(IsNull(snpDespesa46Correcao("vlCorrecao").Value) = True, 0, snpDespesa46Correcao("vlCorrecao").Value)
            glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46Correcao("vlAdicional").Value) = True, 0, snpDespesa46Correcao("vlAdicional").Value)
            snpDespesa46Correcao.MoveNext()
        Loop
        ' This rewind is required: the level-76 and level-77 passes below match corrections by
        ' Nivel4, starting from the first correction row. Without it they would find EOF and skip
        ' every correction.
        If snpDespesa46Correcao.RecordCount > 0 Then snpDespesa46Correcao.MoveFirst()

        ' Every money cell is divided by glfValor before printing so all columns share one
        ' divisor. Example: with glfValor 1000, a sum of 2,500,000 prints as 2500. Rows whose
        ' label sits in column 1 get the sub-header style; indented rows get the normal style.
        subXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCredAdic / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

        ' Decides the column layout. For December from 2007 on, column 11 holds the non-processed
        ' amount, 12 the percentage and 13 the remaining balance. Otherwise the percentage moves
        ' to 11 and the balance to 12, and column 13 is not written.
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

            glfPercen = 0
            ' Guards against dividing by a zero updated budget; the percentage then prints as 0.
            ' Example: liquidado 150, non-processed 10 and updated budget 200 give (160 / 200) *
            ' 100 = 80.
            If glfVlOrcadoAno <> 0 Then
                glfPercen = ((glfVlLiquidadoAno + glfVlNaoProcessado) / glfVlOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)


            ' The balance is the updated budget minus settled plus non-processed. With the numbers
            ' above, 200 - 160 = 40 before division by glfValor.
            glfVlCalculo = glfVlOrcadoAno - (glfVlLiquidadoAno + glfVlNaoProcessado)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

        Else
            ' Without the non-processed column, the percentage counts settled amounts only.
            ' Example: liquidado 150 over budget 200 gives 75, and the balance is 50.
            glfPercen = 0
            If glfVlOrcadoAno <> 0 Then
                glfPercen = (glfVlLiquidadoAno / glfVlOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

            glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        End If

        ' The borders below target glfLinhaXLS - 1, so this call is expected to advance
        ' glfLinhaXLS by one. The borders must come after it to land on the row just written.
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Draws outer borders only, with no inner lines, from column 3 to the last value column:
        ' 13 when the non-processed column exists, 12 otherwise.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), _
                        XL_BORDAEXTERNA.xlBordaEsqSupDirInf, , , XL_BORDAINTERNA.xlBordaNenhuma)

        ' Column 2 marks an indented row, so the style test picks the normal style and the label
        ' merges columns 2 to 3 only.
        glfColuna = 2
        subXLSImprimeCelula("Amortização da Dívida Interna", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)

        ' The internal debt row reprints the same accumulators as the header row. No recordset is
        ' re-read between the two, so both rows show identical figures.
        subXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCredAdic / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

        ' Same layout switch and formulas as the header row, recomputed from the unchanged
        ' accumulators, so both rows get the same percentage and balance.
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

            glfPercen = 0
            If glfVlOrcadoAno <> 0 Then
                glfPercen = ((glfVlLiquidadoAno + glfVlNaoProcessado) / glfVlOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

            glfVlCalculo = glfVlOrcadoAno - (glfVlLiquidadoAno + glfVlNaoProcessado)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

        Else
            glfPercen = 0
            If glfVlOrcadoAno <> 0 Then
                glfPercen = (glfVlLiquidadoAno / glfVlOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

            glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

        End If


        ' Moves past the internal debt row so the next border and the level-76 row target fresh
        ' rows.
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Borders the internal debt row, ending at column 13 or 12 by the same year-and-month
        ' rule.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), _
                        XL_BORDAEXTERNA.xlBordaEsqSupDirInf, , , XL_BORDAINTERNA.xlBordaNenhuma)

        ' The header figures are added into running totals that also hold what earlier sections
        ' accumulated; nothing here resets them. The level-76, level-77 and external rows are not
        ' added, so the subtotal counts this block once.
        glfTotalOrcadoIni = glfTotalOrcadoIni + glfVlOrcadoIni
        glfTotalCredAdic = glfTotalCredAdic + glfVlCredAdic
        glfTotalOrcadoAno = glfTotalOrcadoAno + glfVlOrcadoAno
        glfTotalEmpenhadoBim = glfTotalEmpenhadoBim + glfVlEmpenhadoBim
        glfTotalEmpenhadoAno = glfTotalEmpenhadoAno + glfVlEmpenhadoAno
        glfTotalLiquidadoBim = glfTotalLiquidadoBim + glfVlLiquidadoBim
        ' The non-processed amount is folded into the settled total, so glfTotalLiquidadoAno
        ' carries both from here on. Example: liquidado 150 and non-processed 10 add 160.
        glfTotalLiquidadoAno = glfTotalLiquidadoAno + glfVlLiquidadoAno + glfVlNaoProcessado

        ' Rewinds for a second pass over the same rows, this time keeping only fourth level 76.
        If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()

        ' Zeroes the accumulators again; without this the level-76 row would start from the header
        ' totals just printed.
        glfVlOrcadoIni = 0 : glfVlCredAdic = 0
        glfVlOrcadoAno = 0 : glfVlEmpenhadoBim = 0 : glfVlEmpenhadoAno = 0 : glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0 : glfVlNaoProcessado = 0 : glfVlCalculo = 0 : glfPercen = 0

        ' Column 3 is the deepest indent for the detail rows under internal debt.
        glfColuna = 3
        glbInd = 0
        Do While Not snpDespesa46.EOF
            ' Only rows whose Nivel4 is 76 contribute; all others are skipped but still advanced
            ' past at the bottom of the loop.
            If snpDespesa46("Nivel4").Value = 76 Then
                glfVlOrcadoIni = glfVlOrcadoIni + IIf(IsNull(snpDespesa46("vlOrcadoInicial").Value) = True, 0, snpDespesa46("vlOrcadoInicial").Value)
                glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46("vlCredAdic").Value) = True, 0, snpDespesa46("vlCredAdic").Value)

                glfVlOrcadoAno = glfVlOrcadoAno + IIf(IsNull(snpDespesa46("VlOrcadoAno").Value) = True, 0, snpDespesa46("VlOrcadoAno").Value)
                glfVlEmpenhadoBim = glfVlEmpenhadoBim + IIf(IsNull(snpDespesa46("vlEmpenhadoBim").Value) = True, 0, snpDespesa46("vlEmpenhadoBim").Value)
                glfVlEmpenhadoAno = glfVlEmpenhadoAno + IIf(IsNull(snpDespesa46("vlEmpenhadoAno").Value) = True, 0, snpDespesa46("vlEmpenhadoAno").Value)
                glfVlLiquidadoBim = glfVlLiquidadoBim + IIf(IsNull(snpDespesa46("vlLiquidadoBim").Value) = True, 0, snpDespesa46("vlLiquidadoBim").Value)
                glfVlLiquidadoAno = glfVlLiquidadoAno + IIf(IsNull(snpDespesa46("vlLiquidadoAno").Value) = True, 0, snpDespesa46("vlLiquidadoAno").Value)

                ' This accumulation uses a 2006 threshold instead of 2007. For a December 2006
                ' report the amount is summed but not shown, because the print branches below use
                ' it only from 2007 on.
                If Year(glbDtMovimento) >= 2006 And Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcessado = glfVlNaoProcessado + IIf(IsNull(snpDespesa46("vlNaoProcessado").Value) = True, 0, snpDespesa46("vlNaoProcessado").Value)
                End If

                ' Merge-style walk: the correction cursor moves only when its Nivel4 equals the
                ' current expense row's level. This assumes corrections come ordered so that
                ' level-76 ones are first, with at most one correction consumed per matching
                ' expense row.
                If snpDespesa46Correcao.EOF = False Then
                    If snpDespesa46Correcao("Nivel4").Value = snpDespesa46("Nivel4").Value Then
                        glfVlOrcadoIni = glfVlOrcadoIni - IIf(IsNull(snpDespesa46Correcao("vlCorrecao").Value) = True, 0, snpDespesa46Correcao("vlCorrecao").Value)
                        glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46Correcao("vlAdicional").Value) = True, 0, snpDespesa46Correcao("vlAdicional").Value)
                        ' Advancing only on a match leaves any non-matching correction, such as a
                        ' level-77 one, in place for the next pass.
                        snpDespesa46Correcao.MoveNext()
                    End If
                End If

            End If
            snpDespesa46.MoveNext()
        Loop

        ' This row reuses glfColuna 3 from above and is not merged, so the label stays in column
        ' 3.
        subXLSImprimeCelula("Dívida Mobiliária", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCredAdic / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, _
                IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, _
                IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, _
                IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

            glfPercen = 0
            If glfVlOrcadoAno <> 0 Then
                glfPercen = ((glfVlLiquidadoAno + glfVlNaoProcessado) / glfVlOrcadoAno) * 100
            End If
            ' The percentage cell gets 3 as its mask argument instead of glfMascaraXLS, unlike the
            ' header row; money cells keep glfMascaraXLS.
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , 3)


            glfVlCalculo = glfVlOrcadoAno - (glfVlLiquidadoAno + glfVlNaoProcessado)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

        Else
            glfPercen = 0
            If glfVlOrcadoAno <> 0 Then
                glfPercen = (glfVlLiquidadoAno / glfVlOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , 3)


            glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        End If

        ' Advances past the level-76 row before bordering it and rebuilding the accumulators for
        ' level 77.
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), _
                        XL_BORDAEXTERNA.xlBordaEsqSupDirInf, , , XL_BORDAINTERNA.xlBordaNenhuma)

        ' Third pass over snpDespesa46, filtered to level 77 this time.
        If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()

        glfVlOrcadoIni = 0 : glfVlCredAdic = 0
        glfVlOrcadoAno = 0 : glfVlEmpenhadoBim = 0 : glfVlEmpenhadoAno = 0 : glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0 : glfVlNaoProcessado = 0 : glfVlCalculo = 0 : glfPercen = 0

        glfColuna = 3
        ' glbInd acts as a once-only flag for the level-77 pass. The snpDespesa76e77 subtraction
        ' below runs at the first matching row and is skipped for later level-77 rows.
        glbInd = 0
        Do While Not snpDespesa46.EOF
            ' Sums the same columns as the other passes but only for Nivel4 = 77.
            If snpDespesa46("Nivel4").Value = 77 Then
                glfVlOrcadoIni = glfVlOrcadoIni + IIf(IsNull(snpDespesa46("vlOrcadoInicial").Value) = True, 0, snpDespesa46("vlOrcadoInicial").Value)
                glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46("vlCredAdic").Value) = True, 0, snpDespesa46("vlCredAdic").Value)

                glfVlOrcadoAno = glfVlOrcadoAno + IIf(IsNull(snpDespesa46("VlOrcadoAno").Value) = True, 0, snpDespesa46("VlOrcadoAno").Value)
                glfVlEmpenhadoBim = glfVlEmpenhadoBim + IIf(IsNull(snpDespesa46("vlEmpenhadoBim").Value) = True, 0, snpDespesa46("vlEmpenhadoBim").Value)
                glfVlEmpenhadoAno = glfVlEmpenhadoAno + IIf(IsNull(snpDespesa46("vlEmpenhadoAno").Value) = True, 0, snpDespesa46("vlEmpenhadoAno").Value)
                glfVlLiquidadoBim = glfVlLiquidadoBim + IIf(IsNull(snpDespesa46("vlLiquidadoBim").Value) = True, 0, snpDespesa46("vlLiquidadoBim").Value)
                glfVlLiquidadoAno = glfVlLiquidadoAno + IIf(IsNull(snpDespesa46("vlLiquidadoAno").Value) = True, 0, snpDespesa46("vlLiquidadoAno").Value)

                If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcessado = glfVlNaoProcessado + IIf(IsNull(snpDespesa46("vlNaoProcessado").Value) = True, 0, snpDespesa46("vlNaoProcessado").Value)
                End If

                ' The correction cursor continues from where the level-76 pass left it. If
                ' level-76 corrections were not all consumed there, the current correction will
                ' not match 77 and no level-77 correction is applied.
                If snpDespesa46Correcao.EOF = False Then
                    If snpDespesa46Correcao("Nivel4").Value = snpDespesa46("Nivel4").Value Then
                        glfVlOrcadoIni = glfVlOrcadoIni - IIf(IsNull(snpDespesa46Correcao("vlCorrecao").Value) = True, 0, snpDespesa46Correcao("vlCorrecao").Value)
                        glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46Correcao("vlAdicional").Value) = True, 0, snpDespesa46Correcao("vlAdicional").Value)
                        snpDespesa46Correcao.MoveNext()
                    End If
                End If

                If Year(glbDtMovimento) >= 2005 Then
                    ' The subtraction needs snpDespesa76e77 rows, glfDespesaQuartoNivelZero unset
                    ' and glbInd still 0. The level test repeats the enclosing If and is always
                    ' true here.
                    If snpDespesa76e77.RecordCount > 0 And ((glfDespesaQuartoNivelZero = False)) And snpDespesa46("Nivel4").Value = 77 AndAlso glbInd = 0 Then
                        glbInd = 1
                        ' Rewinds before scanning because the header pass above left this
                        ' recordset at EOF.
                        snpDespesa76e77.MoveFirst()

                        Do While Not snpDespesa76e77.EOF
                            ' Only rows whose cdDespesa equals glfdespesaprincipal77 are
                            ' subtracted, and only from commitments and settlements. Example:
                            ' level-77 liquidado 300 with a matching snpDespesa76e77 row of 80
                            ' gives 220.
                            If glfdespesaprincipal77 = snpDespesa76e77("cdDespesa").Value Then
                                glfVlEmpenhadoBim = glfVlEmpenhadoBim - IIf(IsNull(snpDespesa76e77("vlEmpenhadoBim").Value) = True, 0, snpDespesa76e77("vlEmpenhadoBim").Value)
                                glfVlEmpenhadoAno = glfVlEmpenhadoAno - IIf(IsNull(snpDespesa76e77("vlEmpenhadoAno").Value) = True, 0, snpDespesa76e77("vlEmpenhadoAno").Value)
                                glfVlLiquidadoBim = glfVlLiquidadoBim - IIf(IsNull(snpDespesa76e77("vlLiquidadoBim").Value) = True, 0, snpDespesa76e77("vlLiquidadoBim").Value)
                                glfVlLiquidadoAno = glfVlLiquidadoAno - IIf(IsNull(snpDespesa76e77("vlLiquidadoAno").Value) = True, 0, snpDespesa76e77("vlLiquidadoAno").Value)

                                ' The non-processed subtraction shares the accumulation condition
                                ' for level 77, 2007 and December, so it applies only when that
                                ' amount was summed.
                                If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                                    glfVlNaoProcessado = glfVlNaoProcessado - IIf(IsNull(snpDespesa76e77("vlNaoProcessado").Value) = True, 0, snpDespesa76e77("vlNaoProcessado").Value)
                                End If
                            End If
                            snpDespesa76e77.MoveNext()
                        Loop
                    End If
                End If
            End If

            ' Advances after every row, matching or not, so the loop ends at EOF and the next use
            ' of snpDespesa46 must rewind.
            snpDespesa46.MoveNext()
        Loop

        ' Prints the level-77 figures under the label for other debts, in column 3 like the
        ' level-76 row.
        subXLSImprimeCelula("Outras Dívidas", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))

        subXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCredAdic / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

        ' Same layout switch as the other rows, so column 13 appears only for December reports
        ' from 2007 on.
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

            glfPercen = 0
            If glfVlOrcadoAno <> 0 Then
                glfPercen = ((glfVlLiquidadoAno + glfVlNaoProcessado) / glfVlOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , 3)


            glfVlCalculo = glfVlOrcadoAno - (glfVlLiquidadoAno + glfVlNaoProcessado)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

        Else
            glfPercen = 0
            If glfVlOrcadoAno <> 0 Then
                glfPercen = (glfVlLiquidadoAno / glfVlOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , 3)

            glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        End If
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), _
                        XL_BORDAEXTERNA.xlBordaEsqSupDirInf, , , XL_BORDAINTERNA.xlBordaNenhuma)

        'Segunda parte
        glfColuna = 2
        ' The external debt label uses glfFonteXLS as its size argument, where other labels pass
        ' 6.
        subXLSImprimeCelula("Amortização da Dívida Externa", glfLinhaXLS, glfColuna, "E", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)


        ' External debt rows print literal zeros in every value column and read no recordset. The
        ' accumulators still hold the level-77 sums, but nothing below prints them.
        subXLSImprimeCelula(0, glfLinhaXLS, 4, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 5, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 6, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 7, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 8, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 9, "D", glfFonteXLS, _
                IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

        ' The zero rows keep the same column layout rule, so their borders line up with the rows
        ' above.
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(0, glfLinhaXLS, 11, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            ' The percentage is set to 0 directly; no division happens because there is no budget
            ' figure for these rows.
            glfPercen = 0
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            subXLSImprimeCelula(0, glfLinhaXLS, 13, "D", glfFonteXLS, _
                          IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        Else
            glfPercen = 0
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            subXLSImprimeCelula(0, glfLinhaXLS, 12, "D", glfFonteXLS, _
                         IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        End If

        ' Moves past the external debt row so its two detail rows follow it.
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), _
                        XL_BORDAEXTERNA.xlBordaEsqSupDirInf, , , XL_BORDAINTERNA.xlBordaNenhuma)

        ' Column 3 puts the next two zero rows at the detail indent under external debt.
        glfColuna = 3

        subXLSImprimeCelula("Dívida Mobiliária", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        ' The merge range covers column 3 alone, so the label cell keeps its own width.
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 3)

        subXLSImprimeCelula(0, glfLinhaXLS, 4, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 5, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 6, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 7, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 8, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 9, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS, _
                IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        ' Same layout switch; in the else branch the percentage gets mask 3 while the balance
        ' keeps glfMascaraXLS.
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(0, glfLinhaXLS, 11, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            glfPercen = 0
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                      IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            subXLSImprimeCelula(0, glfLinhaXLS, 13, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        Else
            glfPercen = 0
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , 3)
            subXLSImprimeCelula(0, glfLinhaXLS, 12, "D", glfFonteXLS, _
                         IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        End If

        ' Moves past the second zero row before bordering it.
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), _
                        XL_BORDAEXTERNA.xlBordaEsqSupDirInf, , , XL_BORDAINTERNA.xlBordaNenhuma)

        ' Last zero detail row for external debt; glfColuna is still 3 from the row above.
        subXLSImprimeCelula("Outras Dívidas", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 3)

        subXLSImprimeCelula(0, glfLinhaXLS, 4, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 5, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 6, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 7, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 8, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 9, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS, _
                 IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(0, glfLinhaXLS, 11, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            glfPercen = 0
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            subXLSImprimeCelula(0, glfLinhaXLS, 13, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        Else
            glfPercen = 0
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, _
                     IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , 3)
            subXLSImprimeCelula(0, glfLinhaXLS, 12, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        End If
        ' Moves past the final detail row before bordering it and writing the subtotal.
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), _
                        XL_BORDAEXTERNA.xlBordaEsqSupDirInf, , , XL_BORDAINTERNA.xlBordaNenhuma)

        ' Back to column 1, so the subtotal, surplus and total rows use the sub-header style.
        glfColuna = 1
        If Year(glbDtMovimento) >= 2007 Then
            ' The label numbering follows the year switch used for the header: 2007 on gives
            ' XII=(X+XI), earlier years give VIII=(VI+VII).
            subXLSImprimeCelula("SUBTOTAL C/ REFINANCIAMENTO(XII)=(X+XI)", glfLinhaXLS, glfColuna, "E", 6, _
                              IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        Else
            subXLSImprimeCelula("SUBTOTAL C/ REFINANCIAMENTO(VIII)=(VI+VII)", glfLinhaXLS, glfColuna, "E", 6, _
                             IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        End If
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        ' From here the row prints the running glfTotal* fields, which combine earlier sections
        ' with this block's header row.
        subXLSImprimeCelula(glfTotalOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalCredAdic / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalOrcadoAno / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, _
                  IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalEmpenhadoBim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalEmpenhadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        ' December reports from 2008 on show settled plus non-processed as one figure in column
        ' 10, merged across 10 and 11. Percentage and balance then go to 12 and 13.
        If Year(glbDtMovimento) >= 2008 And Val(glfDtMesFinal) = 12 Then
            ' glfTotalLiquidadoAno already includes this block's non-processed amount.
            ' glfTotalNaoProcessado comes from outside this method and is added again when
            ' printing.
            subXLSImprimeCelula((glfTotalLiquidadoAno + glfTotalNaoProcessado) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

            ' Merging 10 and 11 gives the combined settled figure the width of both columns.
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)

            glfPercen = 0
            If glfTotalOrcadoAno <> 0 Then
                ' Example: total liquidado 900, total non-processed 50 and total budget 1000 give
                ' 95, and a balance of 50.
                glfPercen = ((glfTotalLiquidadoAno + glfTotalNaoProcessado) / glfTotalOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , 3)

            glfVlCalculo = glfTotalOrcadoAno - (glfTotalLiquidadoAno + glfTotalNaoProcessado)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        Else
            ' Below that threshold, column 10 shows the settled total alone, and column 11 depends
            ' on the 2007-and-December rule.
            subXLSImprimeCelula(glfTotalLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

            ' For December 2007 only, the non-processed total gets its own column 11 instead of
            ' being merged into column 10.
            If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                subXLSImprimeCelula(glfTotalNaoProcessado / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

                glfPercen = 0
                If glfTotalOrcadoAno <> 0 Then
                    glfPercen = ((glfTotalLiquidadoAno + glfTotalNaoProcessado) / glfTotalOrcadoAno) * 100
                End If
                subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                              IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , 3)

                glfVlCalculo = glfTotalOrcadoAno - (glfTotalLiquidadoAno + glfTotalNaoProcessado)
                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            Else
                ' Outside December or before 2007 there is no non-processed column, so the
                ' percentage goes to 11 and the balance to 12.
                glfPercen = 0
                If glfTotalOrcadoAno <> 0 Then
                    glfPercen = ((glfTotalLiquidadoAno) / glfTotalOrcadoAno) * 100
                End If
                subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, _
                              IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , 3)

                glfVlCalculo = glfTotalOrcadoAno - glfTotalLiquidadoAno
                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            End If
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        ' Top and base borders only, across the full width from column 1, setting the subtotal
        ' apart from the detail rows above it.
        subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), _
                             XL_BORDAEXTERNA.xlBordaTopoBase, -4138, , XL_BORDAINTERNA.xlBordaNenhuma, -4138)

        ' Cleared before the surplus test so that a failed test leaves 0, which prints as a dash.
        glfVlCalculo = 0
        If Year(glbDtMovimento) >= 2007 Then
            subXLSImprimeCelula("SUPERÁVIT(XIII)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        Else
            subXLSImprimeCelula("SUPERÁVIT(IX)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        End If
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
        ' A surplus is computed only when total collected exceeds total settled. Example:
        ' collected 1000, settled 900 and non-processed 50 give 50. Collected 920 with the same
        ' figures gives -30, which prints as a dash and is then clamped.
        If glfTotalArrecadadoAno > glfTotalLiquidadoAno Then
            glfVlCalculo = glfTotalArrecadadoAno - (glfTotalLiquidadoAno + glfTotalNaoProcessado)
        End If
        ' December reports from 2008 on put the surplus in column 11 and merge 10 to 11, matching
        ' the merged settled column of the subtotal row. Otherwise it goes in column 10.
        If Year(glbDtMovimento) >= 2008 And Val(glfDtMesFinal) = 12 Then
            If glfVlCalculo > 0 Then
                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, _
                            IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            Else
                subXLSImprimeCelula("-", glfLinhaXLS, 11, "C", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
            End If
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
        Else
            If glfVlCalculo > 0 Then
                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, _
                            IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            Else
                subXLSImprimeCelula("-", glfLinhaXLS, 10, "C", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
            End If
        End If
        ' Negative results are clamped to 0 after printing, so a shortfall adds nothing to the
        ' settled total below.
        If glfVlCalculo < 0 Then glfVlCalculo = 0
        ' The surplus is folded into the settled total so the total row covers subtotal plus
        ' surplus. Example: 900 plus a surplus of 50 becomes 950.
        glfTotalLiquidadoAno = glfTotalLiquidadoAno + glfVlCalculo
        ' Every other value column of the surplus row shows a centred dash, since only the settled
        ' position holds a figure.
        subXLSImprimeCelula("-", glfLinhaXLS, 4, "C", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSImprimeCelula("-", glfLinhaXLS, 5, "C", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSImprimeCelula("-", glfLinhaXLS, 6, "C", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSImprimeCelula("-", glfLinhaXLS, 7, "C", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSImprimeCelula("-", glfLinhaXLS, 8, "C", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSImprimeCelula("-", glfLinhaXLS, 9, "C", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSImprimeCelula("-", glfLinhaXLS, 11, "C", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        subXLSImprimeCelula("-", glfLinhaXLS, 12, "C", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        ' Column 13 exists only for December from 2007 on, so its dash follows the same rule as
        ' the other rows.
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula("-", glfLinhaXLS, 13, "C", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        ' Only a top border is drawn here, separating the surplus row from the subtotal above.
        subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), _
                             XL_BORDAEXTERNA.xlBordaSuperior, -4138, , XL_BORDAINTERNA.xlBordaNenhuma, -4138)

        ' Total label numbering follows the same year switch: XIV=(XII+XIII) from 2007,
        ' X=(VIII+IX) before.
        If Year(glbDtMovimento) >= 2007 Then
            subXLSImprimeCelula("TOTAL(XIV)=(XII+XIII)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        Else
            subXLSImprimeCelula("TOTAL(X)=(VIII+IX)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal))
        End If
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
        ' Budget and commitment columns repeat the subtotal figures, since the surplus row added
        ' nothing to them.
        subXLSImprimeCelula(glfTotalOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalCredAdic / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalOrcadoAno / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, _
                   IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalEmpenhadoBim / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalEmpenhadoAno / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, _
                 IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfTotalLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        ' Same merged layout as the subtotal for December reports from 2008 on. Column 10 now
        ' includes the surplus added to glfTotalLiquidadoAno.
        If Year(glbDtMovimento) >= 2008 And Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula((glfTotalLiquidadoAno + glfTotalNaoProcessado) / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)

            glfPercen = 0
            If glfTotalOrcadoAno <> 0 Then
                glfPercen = ((glfTotalLiquidadoAno + glfTotalNaoProcessado) / glfTotalOrcadoAno) * 100
            End If
            subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

            ' glfVlCalculo still holds the clamped surplus from the surplus row, and
            ' glfTotalLiquidadoAno already includes it. Example: budget 1200, settled 950 (after
            ' +50), surplus 50 and non-processed 50 give 1200 - 1050 = 150.
            glfVlCalculo = glfTotalOrcadoAno - (glfTotalLiquidadoAno + glfVlCalculo + glfTotalNaoProcessado)
            subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
        Else
            ' Outside the merged layout, column 10 shows the settled total including the surplus.
            subXLSImprimeCelula(glfTotalLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, _
                    IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                subXLSImprimeCelula(glfTotalNaoProcessado / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

                glfPercen = 0
                If glfTotalOrcadoAno <> 0 Then
                    glfPercen = ((glfTotalLiquidadoAno + glfTotalNaoProcessado) / glfTotalOrcadoAno) * 100
                End If
                subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

                ' Same formula as the merged branch, with the separate non-processed column 11
                ' shown for December 2007.
                glfVlCalculo = glfTotalOrcadoAno - (glfTotalLiquidadoAno + glfVlCalculo + glfTotalNaoProcessado)
                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            Else
                glfPercen = 0
                If glfTotalOrcadoAno <> 0 Then
                    glfPercen = ((glfTotalLiquidadoAno) / glfTotalOrcadoAno) * 100
                End If
                subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, _
                       IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)

                ' Here the surplus is added back rather than subtracted. Example: budget 1200,
                ' settled 950 and surplus 50 give 1200 - 950 + 50 = 300.
                glfVlCalculo = glfTotalOrcadoAno - glfTotalLiquidadoAno + glfVlCalculo
                subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, _
                        IIf(glfColuna = 1, XL_ESTILO.xlEsSubCabec, XL_ESTILO.xlEsNormal), , , , , glfMascaraXLS)
            End If
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        ' The last bordered column here depends only on the final month being 12, not on the year
        ' as in the rows above.
        subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, 13, 12), _
                             XL_BORDAEXTERNA.xlBordaEsqSupDirInf, -4138, , XL_BORDAINTERNA.xlBordaNenhuma, -4138)

    End Sub
End Class
