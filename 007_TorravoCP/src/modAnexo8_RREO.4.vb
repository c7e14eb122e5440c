' Resets the sheet's print settings and writes the three-row column header for the tax revenue
' block. The module-level row cursor locLinhaXLS is shared state: the header starts at its current
' value and leaves it on the row after the header, where the data rows follow.
Imports SULibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.modCP_FacadeBO
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio.Relatorios.Anexo8

Partial Public Module modAnexo8_RREO

    ''' <summary>
    ''' Restores defaults: no line skips, blank comment lines, footer flag "S" and zero top and left
    ''' margins.
    ''' </summary>
    Private Sub subLimpaParametros()

        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locdsComentario3 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0

    End Sub

    Private Sub ImprimeCabecalhoReceita()

        '---- imprime o cabecalho do relatorio ----------------------------
        Call subXLSImprimeCelula("RECEITA RESULTANTE DE IMPOSTOS (caput do art. 212 da Constituição)", locLinhaXLS, 1, "C", locFonteXLS, , , , , "C")

        ' The title cell spans columns 1 to 3 over all three header rows.
        Call subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 3)

        Call subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 4, "C", locFonteXLS)
        Call subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 5, "C", locFonteXLS)
        Call subXLSImprimeCelula("RECEITAS REALIZADAS", locLinhaXLS, 6, "C", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)

        Call subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, XL_BORDAEXTERNA.xlAlinhamentoBordaLinhaBaixo, -4138)
        Call subXLSPulaLinha(1, locLinhaXLS)

        Call subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS)
        Call subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS)
        Call subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS)
        Call subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS)
        Call subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS)
        ' The percentage column spans columns 8 and 9, matching the four-column "RECEITAS
        ' REALIZADAS" span above.
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPulaLinha(1, locLinhaXLS)

        Call subXLSImprimeCelula("(a)", locLinhaXLS, 5, "C", locFonteXLS)
        Call subXLSImprimeCelula("(b)", locLinhaXLS, 7, "C", locFonteXLS)
        Call subXLSImprimeCelula("(c)=(b/a)x100", locLinhaXLS, 8, "C", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' After three row advances, locLinhaXLS - 3 to locLinhaXLS - 1 are exactly the header
        ' rows. Adding or removing a header row means changing these offsets.
        Call subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, 9, XL_BORDAEXTERNA.xlAlinhamentoBordaTotal, -4138, 0, XL_BORDAINTERNA.xlAlinhamentoBordaGrossa, -4138)

    End Sub

End Module
