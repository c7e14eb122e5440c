' Writes one detail row of the spreadsheet report, dividing each amount by glfMilhares, bordering
' the filled cells, then moving down one row and starting a new page with its header when the next
' rows would cross a page boundary.
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO06

    Private Sub ImprimeDetalheXLS()

        subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlBimestre / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        subXLSImprimeCelula(glfVlPeriodo / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        ' Only when glfReceitaDespesa is 2, the movement year is 2007 or later and the final month
        ' is 12 does the row use columns 7 to 9; otherwise glfVlAnterior goes in column 7.
        If glfReceitaDespesa = 2 And
           Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2007 And
           Val(glfDtMesFinal) = 12 Then
            subXLSImprimeCelula(glfVlNaoProcAtu / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(glfVlAnterior / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            subXLSImprimeCelula(glfVlNaoProcAnt / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 9, 0, 0, 0, 1, -4138, 0, 0, 0)
        Else
            subXLSImprimeCelula(glfVlAnterior / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)
        ' Example: with 50 lines per page and glfLinhaXLS at 48, Int gives page 0 now but 1 three
        ' lines ahead, so a new page and header start.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then
            subXLSNovaPagina(glfLinhaXLS)
            ImprimeCabecalhoXLS()
        End If

    End Sub

End Class
