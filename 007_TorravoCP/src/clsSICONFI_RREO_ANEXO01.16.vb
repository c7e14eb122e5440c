' Writes the expense section of the SICONFI RREO annex 1 into the spreadsheet. It first prints a
' total row for expenses excluding intra-budget items, then one heading per change of category
' level read from snpDespesa. Every value is divided by glfValor before printing. The loop keeps
' the last printed level in sNivel and compares it digit by digit with each record's code, calling
' the matching totalizing routine and ImprimeLinhaTituloXLS2015 on each break, and glfLinhaXLS
' advances as rows are finished.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO01


    Private Sub ImprimeDespesaXLS2015()

        ' Last level code printed, two characters; starting at "00" makes a first record such as
        ' 31 break at both levels.
        Dim sNivel As VB6FixedString = New VB6FixedString(2)
        sNivel.Value = "00"

        ' The label spans columns 1 to 3 (merged next); the totals go in columns 4 onward, one
        ' measure per column as the trailing comments tag them.
        subXLSImprimeCelula("DESPESAS (EXCETO INTRA-ORÇAMENTÁRIAS)(VIII)", glfLinhaXLS, 1, "E", 6, XL_ESTILO.Negrito, "", enuIndiceCores.Automatica, 0, "", XL_FORMATO.xlGeral, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

        ' Bold only when glfColuna is 1; here glfColuna still holds its value on entry, since it
        ' is only set inside the loop below.
        subXLSImprimeCelula(glfTotalOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", glfMascaraXLS, "", False, 0) 'DOTAÇÃO INICIAL
        subXLSImprimeCelula(glfTotalOrcadoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", glfMascaraXLS, "", False, 0) 'DOTAÇÃO ATUALIZADA (c) = (a + b)
        subXLSImprimeCelula(glfTotalEmpenhadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", glfMascaraXLS, "", False, 0) 'DESPESAS EMPENHADAS NO BIMESTRE
        subXLSImprimeCelula(glfTotalEmpenhadoAno / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", glfMascaraXLS, "", False, 0) 'DESPESAS EMPENHADAS ATÉ O BIMESTRE (d)
        ' The balance is worked out on unscaled totals and divided only when printed: 1,000,000
        ' updated minus 600,000 committed gives 400,000, shown as 400 when glfValor is 1000.
        glfVlCalculo = glfTotalOrcadoAno - glfTotalEmpenhadoAno
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", glfMascaraXLS, "", False, 0) 'SALDO (e) = (c - d)
        subXLSImprimeCelula(glfTotalLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", glfMascaraXLS, "", False, 0) 'DESPESAS LIQUIDADAS NO BIMESTRE
        subXLSImprimeCelula(glfTotalLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", glfMascaraXLS, "", False, 0) 'DESPESAS LIQUIDADAS ATÉ O BIMESTRE (g)
        glfVlCalculo = glfTotalOrcadoAno - glfTotalLiquidadoAno
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", XL_FORMATO.xlPercentual, "", False, 0) 'SALDO (i) = (c - g)
        subXLSImprimeCelula(glfTotalDespesasPagas / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", glfMascaraXLS, "", False, 0) 'DESPESAS PAGAS ATÉ O BIMESTRE(f)
        ' Column 13 is filled only when Val of the final month gives 12.
        If Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(glfTotalNaoProcessado / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", glfMascaraXLS, "", False, 0) 'INSCRITAS EM RESTOS A PAGAR NÃO PROCESADO
        End If
        subXLSPulaLinha(1, glfLinhaXLS)
        ' Borders the row just finished (glfLinhaXLS - 1 after the skip) from column 3 to 13 in
        ' month 12, else to 12, matching whether column 13 was written.
        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Val(glfDtMesFinal) = 12, 13, 12), XL_BORDAEXTERNA.Todas, 0, 0, XL_BORDAINTERNA.Todas, -4138, 0, 0, 0)

        ' Page numbers of the current row and of the row three further on, by truncated division;
        ' with 50 rows per page and row 48 they are 0 and 1. Neither is read in this method.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        While Not snpDespesa.EOF

            ' A cancel request stops output at once, leaving the sheet partly written and the
            ' cursor on the current record.
            If glbRelatorioCancelado Then
                glfCancelado = True
                Exit Sub
            End If

            ' Per-record amounts are zeroed so nothing from the previous record carries over.
            glfVlOrcadoIni = 0
            glfVlOrcadoAno = 0
            glfVlEmpenhadoBim = 0
            glfVlEmpenhadoAno = 0
            glfVlLiquidadoBim = 0
            glfVlLiquidadoAno = 0
            glfVlNaoProcessado = 0
            glfVlCalculo = 0

            glfPercen = 0

            glfVlOrcadoIniR = 0
            glfVlOrcadoAnoR = 0
            glfVlEmpenhadoBimR = 0
            glfVlEmpenhadoAnoR = 0
            glfVlLiquidadoBimR = 0
            glfVlLiquidadoAnoR = 0
            glfVlDespesasPagas = 0

            ' Level code by concatenation: Nivel1 3 and Nivel2 1 give 31.
            glfNivel = snpDespesa!Nivel1.Value & snpDespesa!Nivel2.Value

            ' Trace from 00: record 31 breaks here and sets sNivel to 30, which then also breaks
            ' the second-digit test below, leaving 31; a following 32 breaks only that test; 41
            ' breaks both again.
            If Mid(glfNivel, 1, 1) <> Mid(sNivel.Value, 1, 1) Then
                glfColuna = 1
                TotalizaNivel1Direta()
                ' Category 9 prints its description whatever the report mode.
                If snpDespesa("Nivel1").Value = 9 Then
                    subXLSImprimeCelula(snpDespesa("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", XL_FORMATO.xlGeral, "", False, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
                Else
                    ' The LRF report prints the description; otherwise the numeric code such as
                    ' 3.1.
                    If glfGeracaoRelatorio Then 'Relatório LRF 
                        subXLSImprimeCelula(snpDespesa("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", XL_FORMATO.xlGeral, "", False, 0)
                    Else
                        subXLSImprimeCelula(snpDespesa!Nivel1.Value & "." & (snpDespesa!Nivel2.Value), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", XL_FORMATO.xlGeral, "", False, 0)
                    End If
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
                End If
                ImprimeLinhaTituloXLS2015()
                sNivel.Value = Mid(glfNivel, 1, 1) & "0"

                ' Category 9 ends the section after its heading and title line, before MoveNext,
                ' so the cursor stays on that record and no row skip is done for it.
                If snpDespesa("Nivel1").Value = 9 Then
                    Exit While
                End If
            End If

            If Mid(glfNivel, 2, 1) <> Mid(sNivel.Value, 2, 1) Then
                glfColuna = 2
                TotalizaNivel2Direta()
                If glfGeracaoRelatorio Then 'Relatório LRF 
                    subXLSImprimeCelula(snpDespesa("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", XL_FORMATO.xlGeral, "", False, 0)
                Else
                    subXLSImprimeCelula(snpDespesa!Nivel1.Value & "." & (snpDespesa!Nivel2.Value), glfLinhaXLS, glfColuna, "E", 6, IIf(glfColuna = 1, XL_ESTILO.Negrito, XL_ESTILO.Normal), "", enuIndiceCores.Automatica, 0, "", XL_FORMATO.xlGeral, "", False, 0)
                End If
                ' Second-level labels are indented by merging only columns 2 to 3.
                subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)
                ImprimeLinhaTituloXLS2015()
                sNivel.Value = Mid(glfNivel, 1, 2)
            End If


            ' Advanced before the row skip so the next pass reads a fresh record, and EOF ends the
            ' loop.
            snpDespesa.MoveNext()

            ' The row is closed and bordered only when the flag was set during this pass; it is
            ' cleared right after, so each record must set it anew. The border reaches column 13
            ' only from 2007 on and in month 12.
            If glfImprimeLinha Then
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), XL_BORDAEXTERNA.Todas, 0, 0, XL_BORDAINTERNA.Todas, -4138, 0, 0, 0)
            End If
            glfImprimeLinha = False
        End While
    End Sub
End Class
