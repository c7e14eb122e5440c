' Writes the debt-amortisation block of an Excel sheet, one row at a time at glfLinhaXLS. The
' block holds the section XI total, its internal-debt row, two detail rows built from the Nivel4 =
' 76 and Nivel4 = 77 records, zero-filled external-debt rows, then the XII subtotal, the XIII
' superávit row and the XIV total row. Amounts come from the open ADO recordsets snpDespesa46,
' snpDespesa76e77 and snpDespesa46Correcao. They are summed into shared glf* accumulators that are
' cleared before each row and divided by glfValor when printed. Section XI is also added into the
' glfTotal* running totals, which feed the XII and XIV rows together with whatever those totals
' held on entry. Year-end runs (final month 12) add the non-processed column 13 and chain the RP
' NP values stored in glfValores from X and XI into XII and XIV.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports ADODB

Imports Microsoft.Office.Interop

Imports GARMETIX.Financeira.Aplicacao

Imports GARMETIX.Financeira.REINF.Aplicacao

Partial Public Class clsSICONFI_RREO_ANEXO01


#Region "IMPRIME AMORTIZACAO DA DIVIDA (XLS)"

    ''' <summary>
    ''' Depends on the cursor positions of all three recordsets. snpDespesa46Correcao must be on its
    ''' first row on entry, because the first correction pass below reads from the current position
    ''' without rewinding. The other two recordsets are rewound here before each pass that needs
    ''' them.
    ''' </summary>
    Private Sub ImprimeAmortizacaoDividaXLS2015()
        Dim wDespesaLinha As String = ""

        ' The section XI heading sits in column 1 and is merged across columns 1 to 3. The last
        ' argument, IIf(glfColuna = 1, 1, 0), is 1 only on rows whose label starts in column 1,
        ' and the same expression is passed for every cell of the row.
        subXLSImprimeCelula("AMORTIZAÇÃO DA DÍVIDA/REFINANCIAMENTO(XI)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0))
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        ' Clears the per-row accumulators before the first pass. These are shared globals that
        ' other report sections also fill, so values left from an earlier row would otherwise be
        ' added into this one. glfVlCredAdic is summed in every pass but never printed here; it
        ' only reaches glfTotalCredAdic.
        glfVlOrcadoIni = 0
        glfVlCredAdic = 0
        glfVlOrcadoAno = 0
        glfVlEmpenhadoBim = 0
        glfVlEmpenhadoAno = 0
        glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0
        glfVlNaoProcessado = 0
        glfVlCalculo = 0
        glfPercen = 0
        glfVlDespesasPagas = 0

        ' MoveFirst is only called when there are rows. With an empty recordset EOF is already
        ' true, so the loop is skipped and every amount stays 0.
        If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()

        While Not snpDespesa46.EOF
            ' Every field is added with Null read as 0, so an empty column in a row contributes
            ' nothing instead of failing the sum. This first pass takes every row whatever its
            ' Nivel4 value, giving the whole-section total printed on the XI and internal-debt
            ' rows.
            glfVlOrcadoIni = glfVlOrcadoIni + IIf(IsNull(snpDespesa46!vlOrcadoInicial.Value), 0, snpDespesa46!vlOrcadoInicial.Value)
            glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46!vlCredAdic.Value), 0, snpDespesa46!vlCredAdic.Value)
            glfVlOrcadoAno = glfVlOrcadoAno + IIf(IsNull(snpDespesa46!VlOrcadoAno.Value), 0, snpDespesa46!VlOrcadoAno.Value)
            glfVlEmpenhadoBim = glfVlEmpenhadoBim + IIf(IsNull(snpDespesa46!vlEmpenhadoBim.Value), 0, snpDespesa46!vlEmpenhadoBim.Value)
            glfVlEmpenhadoAno = glfVlEmpenhadoAno + IIf(IsNull(snpDespesa46!vlEmpenhadoAno.Value), 0, snpDespesa46!vlEmpenhadoAno.Value)
            glfVlLiquidadoBim = glfVlLiquidadoBim + IIf(IsNull(snpDespesa46!vlLiquidadoBim.Value), 0, snpDespesa46!vlLiquidadoBim.Value)
            glfVlLiquidadoAno = glfVlLiquidadoAno + IIf(IsNull(snpDespesa46!vlLiquidadoAno.Value), 0, snpDespesa46!vlLiquidadoAno.Value)
            glfVlDespesasPagas = glfVlDespesasPagas + IIf(IsNull(snpDespesa46!vlDespesasPagas.Value), 0, snpDespesa46!vlDespesasPagas.Value)

            ' Non-processed amounts are only gathered when the period ends in month 12; Val turns
            ' a value such as "12" into 12. In any other month glfVlNaoProcessado stays 0 and
            ' column 13 is never written.
            If Val(glfDtMesFinal) = 12 Then
                glfVlNaoProcessado = glfVlNaoProcessado + IIf(IsNull(snpDespesa46!vlNaoProcessado.Value), 0, snpDespesa46!vlNaoProcessado.Value)
            End If

            snpDespesa46.MoveNext()
        End While

        ' Removes the snpDespesa76e77 amounts from the executed figures (committed, liquidated,
        ' paid, non-processed) but not from the budget figures, unless glfDespesaQuartoNivelZero
        ' is set. For example, two rows with committed-year 800 and 300, less one 76e77 row of
        ' 100, leave glfVlEmpenhadoAno at 1000 while the budget stays untouched.
        If snpDespesa76e77.RecordCount > 0 And Not glfDespesaQuartoNivelZero Then
            snpDespesa76e77.MoveFirst()
            While Not snpDespesa76e77.EOF
                glfVlEmpenhadoBim = glfVlEmpenhadoBim - IIf(IsNull(snpDespesa76e77!vlEmpenhadoBim.Value), 0, snpDespesa76e77!vlEmpenhadoBim.Value)
                glfVlEmpenhadoAno = glfVlEmpenhadoAno - IIf(IsNull(snpDespesa76e77!vlEmpenhadoAno.Value), 0, snpDespesa76e77!vlEmpenhadoAno.Value)
                glfVlLiquidadoBim = glfVlLiquidadoBim - IIf(IsNull(snpDespesa76e77!vlLiquidadoBim.Value), 0, snpDespesa76e77!vlLiquidadoBim.Value)
                glfVlLiquidadoAno = glfVlLiquidadoAno - IIf(IsNull(snpDespesa76e77!vlLiquidadoAno.Value), 0, snpDespesa76e77!vlLiquidadoAno.Value)
                glfVlDespesasPagas = glfVlDespesasPagas - IIf(IsNull(snpDespesa76e77!vlDespesasPagas.Value), 0, snpDespesa76e77!vlDespesasPagas.Value)

                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcessado = glfVlNaoProcessado - IIf(IsNull(snpDespesa76e77!vlNaoProcessado.Value), 0, snpDespesa76e77!vlNaoProcessado.Value)
                End If

                snpDespesa76e77.MoveNext()
            End While
        End If

        ' Walks the correction rows from wherever the cursor currently is; there is no MoveFirst
        ' before this loop. vlCorrecao lowers the initial budget and vlAdicional raises the
        ' additional credits. No other field is corrected.
        While Not snpDespesa46Correcao.EOF
            glfVlOrcadoIni = glfVlOrcadoIni - IIf(IsNull(snpDespesa46Correcao!vlCorrecao.Value), 0, snpDespesa46Correcao!vlCorrecao.Value)
            glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46Correcao!vlAdicional.Value), 0, snpDespesa46Correcao!vlAdicional.Value)

            snpDespesa46Correcao.MoveNext()
        End While
        ' Rewinds the correction cursor so that the Nivel4 = 76 and Nivel4 = 77 passes below can
        ' match correction rows starting from the first one again.
        If snpDespesa46Correcao.RecordCount > 0 Then snpDespesa46Correcao.MoveFirst()

        ' Column layout shared by every amount row: 4 initial budget, 5 updated budget, 6
        ' committed in period, 7 committed in year, 8 budget minus committed, 9 liquidated in
        ' period, 10 liquidated in year, 11 budget minus liquidated, 12 paid, 13 non-processed
        ' (year-end only).
        subXLSImprimeCelula(CDec(glfVlOrcadoIni / glfValor), glfLinhaXLS, CShort(4), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlOrcadoAno / glfValor), glfLinhaXLS, CShort(5), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlEmpenhadoBim / glfValor), glfLinhaXLS, CShort(6), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlEmpenhadoAno / glfValor), glfLinhaXLS, CShort(7), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        ' Column 8 is the updated budget less the year's commitments. For example, a budget of
        ' 1500 with 1000 committed prints 500, after the division by glfValor.
        glfVlCalculo = glfVlOrcadoAno - glfVlEmpenhadoAno
        subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(8), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlLiquidadoBim / glfValor), glfLinhaXLS, CShort(9), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlLiquidadoAno / glfValor), glfLinhaXLS, CShort(10), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        ' Column 11 uses the same budget but subtracts the year's liquidated amount instead of the
        ' committed one.
        glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno
        subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlDespesasPagas / glfValor), glfLinhaXLS, CShort(12), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        If Val(glfDtMesFinal) = 12 Then
            ' The year-end non-processed total is stored under XI_Inscritos_RP_NP so the XII
            ' subtotal can add it to the X value further down.
            glfValores.FieldByName("XI_Inscritos_RP_NP").AsCurrency = glfVlNaoProcessado
            subXLSImprimeCelula(CDec(glfValores.FieldByName("XI_Inscritos_RP_NP").AsCurrency / glfValor), glfLinhaXLS, CShort(13), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        ' subXLSPulaLinha has already advanced glfLinhaXLS, so the borders go on the row just
        ' written. They start at column 3 and end at 13 only when the movement year is past the
        ' threshold in the condition and the period ends in month 12; otherwise they end at 12.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12))

        ' The internal-debt row repeats the XI figures unchanged, because every snpDespesa46
        ' amount is counted as internal here. The external-debt rows further down are printed as
        ' zeros.
        glfColuna = 2
        subXLSImprimeCelula("Amortização da Dívida Interna", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0))
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
        subXLSImprimeCelula(CDec(glfVlOrcadoIni / glfValor), glfLinhaXLS, CShort(4), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlOrcadoAno / glfValor), glfLinhaXLS, CShort(5), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlEmpenhadoBim / glfValor), glfLinhaXLS, CShort(6), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlEmpenhadoAno / glfValor), glfLinhaXLS, CShort(7), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        glfVlCalculo = glfVlOrcadoAno - glfVlEmpenhadoAno
        subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(8), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlLiquidadoBim / glfValor), glfLinhaXLS, CShort(9), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlLiquidadoAno / glfValor), glfLinhaXLS, CShort(10), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno
        subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlDespesasPagas / glfValor), glfLinhaXLS, CShort(12), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(CDec(glfVlNaoProcessado / glfValor), glfLinhaXLS, CShort(13), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12))

        ' The running totals are added to, not reset, so whatever they held on entry is carried
        ' into the XII and XIV rows. The year's liquidated total also absorbs glfVlNaoProcessado,
        ' which is non-zero only in year-end runs, so the subtotal's columns 10 and 11 include it.
        glfTotalOrcadoIni = glfTotalOrcadoIni + glfVlOrcadoIni
        glfTotalCredAdic = glfTotalCredAdic + glfVlCredAdic
        glfTotalOrcadoAno = glfTotalOrcadoAno + glfVlOrcadoAno
        glfTotalEmpenhadoBim = glfTotalEmpenhadoBim + glfVlEmpenhadoBim
        glfTotalEmpenhadoAno = glfTotalEmpenhadoAno + glfVlEmpenhadoAno
        glfTotalLiquidadoBim = glfTotalLiquidadoBim + glfVlLiquidadoBim
        glfTotalLiquidadoAno = glfTotalLiquidadoAno + glfVlLiquidadoAno + glfVlNaoProcessado
        glfTotalDespesasPagas = glfTotalDespesasPagas + glfVlDespesasPagas

        ' Rewinds snpDespesa46 for the per-Nivel4 detail passes; the correction cursor was already
        ' rewound after the first pass.
        If snpDespesa46.RecordCount > 0 Then snpDespesa46.MoveFirst()

        glfVlOrcadoIni = 0
        glfVlCredAdic = 0
        glfVlOrcadoAno = 0
        glfVlEmpenhadoBim = 0
        glfVlEmpenhadoAno = 0
        glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0
        glfVlNaoProcessado = 0
        glfVlCalculo = 0
        glfPercen = 0
        glfVlDespesasPagas = 0
        ' Detail rows put their label in column 3, so the column-1 flag is 0 for them.
        glfColuna = 3

        glbInd = 0
        ' Sums only the rows whose Nivel4 is 76 into the freshly cleared accumulators; rows with
        ' any other value are skipped but still advanced past.
        Do While Not snpDespesa46.EOF

            If snpDespesa46!Nivel4.Value = 76 Then
                glfVlOrcadoIni = glfVlOrcadoIni + IIf(IsNull(snpDespesa46!vlOrcadoInicial.Value), 0, snpDespesa46!vlOrcadoInicial.Value)
                glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46!vlCredAdic.Value), 0, snpDespesa46!vlCredAdic.Value)
                glfVlOrcadoAno = glfVlOrcadoAno + IIf(IsNull(snpDespesa46!VlOrcadoAno.Value), 0, snpDespesa46!VlOrcadoAno.Value)
                glfVlEmpenhadoBim = glfVlEmpenhadoBim + IIf(IsNull(snpDespesa46!vlEmpenhadoBim.Value), 0, snpDespesa46!vlEmpenhadoBim.Value)
                glfVlEmpenhadoAno = glfVlEmpenhadoAno + IIf(IsNull(snpDespesa46!vlEmpenhadoAno.Value), 0, snpDespesa46!vlEmpenhadoAno.Value)
                glfVlLiquidadoBim = glfVlLiquidadoBim + IIf(IsNull(snpDespesa46!vlLiquidadoBim.Value), 0, snpDespesa46!vlLiquidadoBim.Value)
                glfVlLiquidadoAno = glfVlLiquidadoAno + IIf(IsNull(snpDespesa46!vlLiquidadoAno.Value), 0, snpDespesa46!vlLiquidadoAno.Value)
                glfVlDespesasPagas = glfVlDespesasPagas + IIf(IsNull(snpDespesa46!vlDespesasPagas.Value), 0, snpDespesa46!vlDespesasPagas.Value)

                If Val(glfDtMesFinal) = 12 Then
                    glfVlNaoProcessado = glfVlNaoProcessado + IIf(IsNull(snpDespesa46!vlNaoProcessado.Value), 0, snpDespesa46!vlNaoProcessado.Value)
                End If

                ' Merges the two recordsets in step. At most one correction row is applied for
                ' each matching detail row, and the correction cursor advances only when its
                ' Nivel4 equals the current row's. This works only if correction rows come in the
                ' same Nivel4 order. For example, with correction rows ordered 76 then 77, the
                ' first 76 row consumes the 76 correction and leaves the cursor on the 77 row.
                If Not snpDespesa46Correcao.EOF Then
                    If snpDespesa46Correcao!Nivel4.Value = snpDespesa46!Nivel4.Value Then
                        glfVlOrcadoIni = glfVlOrcadoIni - IIf(IsNull(snpDespesa46Correcao!vlCorrecao.Value), 0, snpDespesa46Correcao!vlCorrecao.Value)
                        glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46Correcao!vlAdicional.Value), 0, snpDespesa46Correcao!vlAdicional.Value)
                        snpDespesa46Correcao.MoveNext()
                    End If
                End If
            End If

            snpDespesa46.MoveNext()

        Loop
        ' glfGeracaoRelatorio picks the shorter label; otherwise the label names the internal side
        ' explicitly.
        If glfGeracaoRelatorio Then
            wDespesaLinha = "Dívida Mobiliária"
        Else
            wDespesaLinha = "Dívida Mobiliária Interna"
        End If

        ' This row uses only the Nivel4 = 76 amounts and the corrections matched to them; no 76e77
        ' deduction is made for it.
        subXLSImprimeCelula(wDespesaLinha, glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0))
        subXLSImprimeCelula(CDec(glfVlOrcadoIni / glfValor), glfLinhaXLS, CShort(4), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlOrcadoAno / glfValor), glfLinhaXLS, CShort(5), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlEmpenhadoBim / glfValor), glfLinhaXLS, CShort(6), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlEmpenhadoAno / glfValor), glfLinhaXLS, CShort(7), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        glfVlCalculo = glfVlOrcadoAno - glfVlEmpenhadoAno
        subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(8), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlLiquidadoBim / glfValor), glfLinhaXLS, CShort(9), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlLiquidadoAno / glfValor), glfLinhaXLS, CShort(10), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno
        subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlDespesasPagas / glfValor), glfLinhaXLS, CShort(12), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(CDec(glfVlNaoProcessado / glfValor), glfLinhaXLS, CShort(13), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        End If
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12))
        ' Only snpDespesa46 is rewound. The correction cursor stays where the 76 pass left it, so
        ' the 77 pass can only match correction rows that follow those already consumed.
        If snpDespesa46.RecordCount > 0 Then
            snpDespesa46.MoveFirst()
        End If

        glfVlOrcadoIni = 0
        glfVlCredAdic = 0
        glfVlOrcadoAno = 0
        glfVlEmpenhadoBim = 0
        glfVlEmpenhadoAno = 0
        glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0
        glfVlNaoProcessado = 0
        glfVlCalculo = 0
        glfPercen = 0
        glfVlDespesasPagas = 0
        glfColuna = 3

        ' glbInd makes the 76e77 deduction below run once, on the first Nivel4 = 77 row, even when
        ' several rows carry 77. It is reset here because it is a shared global.
        glbInd = 0
        Do While Not snpDespesa46.EOF

            If snpDespesa46!Nivel4.Value = 77 Then
                glfVlOrcadoIni = glfVlOrcadoIni + IIf(IsNull(snpDespesa46!vlOrcadoInicial.Value), 0, snpDespesa46!vlOrcadoInicial.Value)
                glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46!vlCredAdic.Value), 0, snpDespesa46!vlCredAdic.Value)
                glfVlOrcadoAno = glfVlOrcadoAno + IIf(IsNull(snpDespesa46!VlOrcadoAno.Value), 0, snpDespesa46!VlOrcadoAno.Value)
                glfVlEmpenhadoBim = glfVlEmpenhadoBim + IIf(IsNull(snpDespesa46!vlEmpenhadoBim.Value), 0, snpDespesa46!vlEmpenhadoBim.Value)
                glfVlEmpenhadoAno = glfVlEmpenhadoAno + IIf(IsNull(snpDespesa46!vlEmpenhadoAno.Value), 0, snpDespesa46!vlEmpenhadoAno.Value)
                glfVlLiquidadoBim = glfVlLiquidadoBim + IIf(IsNull(snpDespesa46!vlLiquidadoBim.Value), 0, snpDespesa46!vlLiquidadoBim.Value)
                glfVlLiquidadoAno = glfVlLiquidadoAno + IIf(IsNull(snpDespesa46!vlLiquidadoAno.Value), 0, snpDespesa46!vlLiquidadoAno.Value)
                glfVlDespesasPagas = glfVlDespesasPagas + IIf(IsNull(snpDespesa46!vlDespesasPagas.Value), 0, snpDespesa46!vlDespesasPagas.Value)

                If Val(glfDtMesFinal) = 12 Then
                    ' Same year-end rule as the first pass: non-processed amounts are collected
                    ' only when the final month is 12.
                    glfVlNaoProcessado = glfVlNaoProcessado + IIf(IsNull(snpDespesa46!vlNaoProcessado.Value), 0, snpDespesa46!vlNaoProcessado.Value)
                End If

                If Not snpDespesa46Correcao.EOF Then
                    If snpDespesa46Correcao!Nivel4.Value = snpDespesa46!Nivel4.Value Then
                        glfVlOrcadoIni = glfVlOrcadoIni - IIf(IsNull(snpDespesa46Correcao!vlCorrecao.Value), 0, snpDespesa46Correcao!vlCorrecao.Value)
                        glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa46Correcao!vlAdicional.Value), 0, snpDespesa46Correcao!vlAdicional.Value)
                        snpDespesa46Correcao.MoveNext()
                    End If
                End If

                If snpDespesa76e77.RecordCount > 0 And Not glfDespesaQuartoNivelZero And snpDespesa46!Nivel4.Value = 77 Then
                    If glbInd = 0 Then
                        glbInd = 1

                        ' The whole snpDespesa76e77 recordset is scanned from the start on that
                        ' first 77 row, and it is left at EOF afterwards.
                        snpDespesa76e77.MoveFirst()
                        While Not snpDespesa76e77.EOF
                            ' Only rows whose cdDespesa equals glfdespesaprincipal77 are
                            ' subtracted here, whereas the XI row subtracted every 76e77 row. For
                            ' example, rows A (committed 100) and B (committed 40) with
                            ' glfdespesaprincipal77 = A reduce this row by 100 but reduced the XI
                            ' row by 140.
                            If glfdespesaprincipal77 = snpDespesa76e77!cdDespesa.Value Then
                                glfVlEmpenhadoBim = glfVlEmpenhadoBim - IIf(IsNull(snpDespesa76e77!vlEmpenhadoBim.Value), 0, snpDespesa76e77!vlEmpenhadoBim.Value)
                                glfVlEmpenhadoAno = glfVlEmpenhadoAno - IIf(IsNull(snpDespesa76e77!vlEmpenhadoAno.Value), 0, snpDespesa76e77!vlEmpenhadoAno.Value)
                                glfVlLiquidadoBim = glfVlLiquidadoBim - IIf(IsNull(snpDespesa76e77!vlLiquidadoBim.Value), 0, snpDespesa76e77!vlLiquidadoBim.Value)
                                glfVlLiquidadoAno = glfVlLiquidadoAno - IIf(IsNull(snpDespesa76e77!vlLiquidadoAno.Value), 0, snpDespesa76e77!vlLiquidadoAno.Value)
                                glfVlDespesasPagas = glfVlDespesasPagas - IIf(IsNull(snpDespesa76e77!vlDespesasPagas.Value), 0, snpDespesa76e77!vlDespesasPagas.Value)

                                If Val(glfDtMesFinal) = 12 Then
                                    glfVlNaoProcessado = glfVlNaoProcessado - IIf(IsNull(snpDespesa76e77!vlNaoProcessado.Value), 0, snpDespesa76e77!vlNaoProcessado.Value)
                                End If
                            End If
                            snpDespesa76e77.MoveNext()
                        End While
                    End If
                End If
            End If

            snpDespesa46.MoveNext()

        Loop

        If glfGeracaoRelatorio Then
            wDespesaLinha = "Outras Dívidas"
        Else
            wDespesaLinha = "Outras Dívidas Internas"
        End If

        ' This row prints the Nivel4 = 77 sums after corrections and after the filtered deduction
        ' above.
        subXLSImprimeCelula(wDespesaLinha, glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0))
        subXLSImprimeCelula(CDec(glfVlOrcadoIni / glfValor), glfLinhaXLS, CShort(4), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlOrcadoAno / glfValor), glfLinhaXLS, CShort(5), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlEmpenhadoBim / glfValor), glfLinhaXLS, CShort(6), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlEmpenhadoAno / glfValor), glfLinhaXLS, CShort(7), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        glfVlCalculo = glfVlOrcadoAno - glfVlEmpenhadoAno
        subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(8), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlLiquidadoBim / glfValor), glfLinhaXLS, CShort(9), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlLiquidadoAno / glfValor), glfLinhaXLS, CShort(10), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno
        subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfVlDespesasPagas / glfValor), glfLinhaXLS, CShort(12), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(CDec(glfVlNaoProcessado / glfValor), glfLinhaXLS, CShort(13), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        End If
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, 13, 12))

        ' The external-debt heading and its two detail rows print zeros in every amount column and
        ' add nothing to the running totals.
        glfColuna = 2
        subXLSImprimeCelula("Amortização da Dívida Externa", glfLinhaXLS, glfColuna, "E", glfFonteXLS, IIf(glfColuna = 1, 1, 0))
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(4), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(5), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(6), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(7), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(8), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(9), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(10), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(12), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(0, glfLinhaXLS, CShort(13), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        End If
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12))

        ' The two external detail rows keep their label in column 3.
        glfColuna = 3
        If glfGeracaoRelatorio Then
            wDespesaLinha = "Dívida Mobiliária"
        Else
            wDespesaLinha = "Dívida Mobiliária Externa"
        End If
        subXLSImprimeCelula(wDespesaLinha, glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0))
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 3)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(4), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(5), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(6), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(7), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(8), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(9), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(10), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(12), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(0, glfLinhaXLS, CShort(13), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        End If
        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12))

        If glfGeracaoRelatorio Then
            wDespesaLinha = "Outras Dívidas"
        Else
            wDespesaLinha = "Outras Dívidas Externas"
        End If
        subXLSImprimeCelula(wDespesaLinha, glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0))
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 3)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(4), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(5), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(6), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(7), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(8), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(9), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(10), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(0, glfLinhaXLS, CShort(12), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(0, glfLinhaXLS, CShort(13), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12))

        ' The subtotal row is printed from the glfTotal* running totals rather than from the
        ' per-row accumulators, so it covers everything added into them, including section XI
        ' above.
        glfColuna = 1
        subXLSImprimeCelula("SUBTOTAL C/ REFINANCIAMENTO(XII)=(X+XI)", glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0))
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
        subXLSImprimeCelula(CDec(glfTotalOrcadoIni / glfValor), glfLinhaXLS, CShort(4), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfTotalOrcadoAno / glfValor), glfLinhaXLS, CShort(5), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfTotalEmpenhadoBim / glfValor), glfLinhaXLS, CShort(6), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfTotalEmpenhadoAno / glfValor), glfLinhaXLS, CShort(7), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

        glfVlCalculo = glfTotalOrcadoAno - glfTotalEmpenhadoAno
        subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(8), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfTotalLiquidadoBim / glfValor), glfLinhaXLS, CShort(9), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        ' Column 12 is printed before the year-end branch; columns 10 and 11 are printed inside
        ' it.
        subXLSImprimeCelula(CDec(glfTotalDespesasPagas / glfValor), glfLinhaXLS, CShort(12), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)


        ' Both branches print the same figures for columns 10 and 11. The year-end branch
        ' additionally computes and prints the XII non-processed value in column 13.
        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(CDec(glfTotalLiquidadoAno / glfValor), glfLinhaXLS, CShort(10), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

            glfVlCalculo = glfTotalOrcadoAno - glfTotalLiquidadoAno
            subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
            ' XII is the sum of the stored X and XI values, so X_Inscritos_RP_NP must already have
            ' been set in glfValores before this runs.
            glfValores.FieldByName("XII_Inscritos_RP_NP").AsCurrency = glfValores.FieldByName("X_Inscritos_RP_NP").AsCurrency + glfValores.FieldByName("XI_Inscritos_RP_NP").AsCurrency

            subXLSImprimeCelula(CDec(glfValores.FieldByName("XII_Inscritos_RP_NP").AsCurrency / glfValor), glfLinhaXLS, CShort(13), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        Else
            subXLSImprimeCelula(CDec(glfTotalLiquidadoAno / glfValor), glfLinhaXLS, CShort(10), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)

            glfVlCalculo = glfTotalOrcadoAno - glfTotalLiquidadoAno
            subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        End If


        ' glfVlCalculo now holds the total updated budget less the total liquidated amount. It is
        ' captured here because glfVlCalculo is overwritten by the superávit step before the XIV
        ' row needs that figure again.
        Dim wDeficitOuSuperavitMes11e12 As Decimal = glfVlCalculo  'Este valor vai ser utilizado mais a frente no DEFICIT/SUPERAVIT 

        subXLSPulaLinha(1, glfLinhaXLS)
        ' Borders for the subtotal start at column 1, since its label spans columns 1 to 3, unlike
        ' the detail rows that start at column 3.
        subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, 13, 12), 12)

        glfVlCalculo = 0
        If glfGeracaoRelatorio Then
            wDespesaLinha = "SUPERÁVIT(XIII)"
        Else
            wDespesaLinha = "SUPERÁVIT (XIII)"
        End If
        locLinhaSuperavit = glfLinhaXLS ' Salva Para FAzer Calculo do Do Total (XIV)

        subXLSImprimeCelula(wDespesaLinha, glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0))
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        ' The value from ObterValorSuperavit decides what is printed. A positive value goes to
        ' column 7 for an annual period and to column 10 otherwise. Zero or a negative value
        ' prints a dash instead, in column 7 for a November–December period and in column 10
        ' otherwise.
        glfVlCalculo = ObterValorSuperavit
        If glfVlCalculo > 0 Then
            subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(IIf(glfPeriodoAnual, 7, 10)), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , , , glfMascaraXLS)
        Else
            subXLSImprimeCelula("-", glfLinhaXLS, CShort(IIf(glfDtMesInicial = 11 And glfDtMesFinal = 12, 7, 10)), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))
        End If

        If glfVlCalculo < 0 Then
            glfVlCalculo = 0
        End If

        ' The remaining columns of the superávit row are filled with dashes. Columns 7 and 10 swap
        ' roles with the period: whichever one holds the superávit cell is left out of the dash
        ' set.
        subXLSImprimeCelula("-", glfLinhaXLS, CShort(4), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))
        subXLSImprimeCelula("-", glfLinhaXLS, CShort(5), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))
        subXLSImprimeCelula("-", glfLinhaXLS, CShort(6), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))


        If Not (glfDtMesInicial = 11 And glfDtMesFinal = 12) Then
            subXLSImprimeCelula("-", glfLinhaXLS, CShort(7), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))
        End If

        subXLSImprimeCelula("-", glfLinhaXLS, CShort(8), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))

        subXLSImprimeCelula("-", glfLinhaXLS, CShort(9), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))

        If glfDtMesInicial = 11 And glfDtMesFinal = 12 Then
            subXLSImprimeCelula("-", glfLinhaXLS, CShort(10), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))
        End If
        subXLSImprimeCelula("-", glfLinhaXLS, CShort(11), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))
        subXLSImprimeCelula("-", glfLinhaXLS, CShort(12), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))
        If Val(glfDtMesFinal) = 12 Then

            ' XIII's non-processed value is forced to 0, so XIV's value computed below equals
            ' XII's.
            glfValores.FieldByName("XIII_Inscritos_RP_NP").AsCurrency = 0

            subXLSImprimeCelula("-", glfLinhaXLS, CShort(13), "C", glfFonteXLS, IIf(glfColuna = 1, 1, 0))
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, 13, 12), 8)

        If glfGeracaoRelatorio Then
            wDespesaLinha = "TOTAL(XIV)=(XII+XIII)"
        Else
            wDespesaLinha = "TOTAL (XIV) = (XII + XIII)"
        End If
        locLinhaGeralDespesa = glfLinhaXLS ' Salva Para Fazer Calculo do Deficit / Superavit

        ' The row number of this total was saved just above, before the label is written, so later
        ' code can refer back to it.
        subXLSImprimeCelula(wDespesaLinha, glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, 1, 0))

        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        ' Columns 4 to 6 of the total come straight from the running totals, with no superávit
        ' added.
        subXLSImprimeCelula(CDec(glfTotalOrcadoIni / glfValor), glfLinhaXLS, CShort(4), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfTotalOrcadoAno / glfValor), glfLinhaXLS, CShort(5), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)
        subXLSImprimeCelula(CDec(glfTotalEmpenhadoBim / glfValor), glfLinhaXLS, CShort(6), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)
        'Soma + glfDeficitSuperavit Para que n Seja Exibido o Ultimo Mes do ano do superavit No Total(XIV) o Valor esta na coluna Total(XII) Cor Rosa
        subXLSImprimeCelula(CDec((glfTotalEmpenhadoAno + IIf(glfDeficitSuperavit > 0 And glfPeriodoAnual, glfDeficitSuperavit, 0)) / glfValor), glfLinhaXLS, CShort(7), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)

        'EXERCICIO2016: NAO PODE HAVER DIFERENCA ENTRE "ORCADO" E "EMPENHADO" NA "COLUNA H" (CF.CHAMADO 48050)
        If glbExercicio <= 2016 Then
            ' Column 8 of the total shows the budget-minus-committed balance only for exercises up
            ' to the cutoff tested here. Later exercises get a blank cell rather than a zero.
            glfVlCalculo = glfTotalOrcadoAno - glfTotalEmpenhadoAno
            subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(8), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)
        Else
            subXLSImprimeCelula(" ", glfLinhaXLS, CShort(8), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)
        End If

        ' Columns 9 and 12 are printed from the running totals in every case.
        subXLSImprimeCelula(CDec(glfTotalLiquidadoBim / glfValor), glfLinhaXLS, CShort(9), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)

        subXLSImprimeCelula(CDec(glfTotalDespesasPagas / glfValor), glfLinhaXLS, CShort(12), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)

        glfVlCalculo = 0
        If glfTotalArrecadadoAno > glfTotalLiquidadoAno Then
            glfVlCalculo = glfTotalArrecadadoAno - (glfTotalLiquidadoAno + glfTotalNaoProcessado)
        End If
        ' Column 10 adds glfDeficitSuperavit whenever it is positive, without the annual-period
        ' condition used for column 7. For example, liquidated 9000 with a surplus of 500 prints
        ' 9500; with -200 it prints 9000, before the division by glfValor.
        subXLSImprimeCelula(CDec((glfTotalLiquidadoAno + IIf(glfDeficitSuperavit > 0, glfDeficitSuperavit, 0)) / glfValor), glfLinhaXLS, CShort(10), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)

        If Val(glfDtMesFinal) = 12 Then
            'EXERCICIO2016: NAO PODE HAVER DIFERENCA ENTRE "ORCADO" E "EMPENHADO" NA "COLUNA H" (CF.CHAMADO 48050)
            If glbExercicio <= 2016 Then
                ' Column 11 reuses the figure saved at the subtotal, budget minus liquidated,
                ' because glfVlCalculo was overwritten in between.
                glfVlCalculo = wDeficitOuSuperavitMes11e12
                subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)
            Else
                subXLSImprimeCelula(" ", glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)
            End If

            ' XIV is XII plus XIII; with XIII zeroed above, the value printed in column 13 equals
            ' XII's.
            glfValores.FieldByName("XIV_Inscritos_RP_NP").AsCurrency = glfValores.FieldByName("XII_Inscritos_RP_NP").AsCurrency + glfValores.FieldByName("XIII_Inscritos_RP_NP").AsCurrency
            subXLSImprimeCelula(CDec(glfValores.FieldByName("XIV_Inscritos_RP_NP").AsCurrency / glfValor), glfLinhaXLS, CShort(13), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)
        Else
            'EXERCICIO2016: NAO PODE HAVER DIFERENCA ENTRE "ORCADO" E "EMPENHADO" NA "COLUNA H" (CF.CHAMADO 48050)
            If glbExercicio <= 2016 Then
                glfVlCalculo = wDeficitOuSuperavitMes11e12
                subXLSImprimeCelula(CDec(glfVlCalculo / glfValor), glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)
            Else
                subXLSImprimeCelula(" ", glfLinhaXLS, CShort(11), "D", glfFonteXLS, IIf(glfColuna = 1, 1, 0), , , 15, , glfMascaraXLS)
            End If
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        ' Borders for the total row again start at column 1 and end at 13 only in year-end runs.
        subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, 13, 12), 8)

        ' For exercises past the cutoff, TrataReservaRPPS2015 is called after glfLinhaXLS has
        ' already moved past the total row, so it starts writing on the next row.
        If glbExercicio >= 2017 Then
            TrataReservaRPPS2015(True)
        End If

    End Sub

#End Region

End Class
