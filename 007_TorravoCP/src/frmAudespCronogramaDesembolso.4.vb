' Writes the subtotal rows of a spreadsheet report: one routine closes a fonte group and the other
' closes a unidade gestora group and opens the next group on a fresh page. Which columns are
' filled depends on which of the four optOpcao buttons is selected, each a different layout. Both
' routines read and then clear running totals held in form-level fields, so they must run after
' the detail rows that add to those totals and before the next group adds to them. Each printed
' row is followed by supXLSPulaLinha and an increment of locLinhaAtualXLS.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    'Contadora deve ser zerada a cada N linhas

    ' ... transformar codigo da aplicação pai para filho

    '=========================================================================
    'DESCRIÇÃO: IMPRIME OS TOTAIS DA FONTE
    '=========================================================================
    Private Sub ImprimeTotalFonte()

        'VERIFICA SE HÁ VALORES NOS TOTAIS DA FONTE
        If optOpcao(0).Value Or optOpcao(1).Value Then
            ' Layouts 0 and 1 show only locvlFonte, so a zero total means there is nothing to
            ' print; returning here also leaves the accumulators and locImprimeFonte_Aplicacao
            ' untouched.
            If locvlFonte = 0 Then Exit Sub

        ElseIf optOpcao(2).Value Then

            ' Layout 2 is skipped only when both budgeted and released totals are zero; one
            ' nonzero value is enough to print the row.
            If locVlFonteOrcado = 0 And locVlFonteLiberado = 0 Then Exit Sub

        ElseIf optOpcao(3).Value Then

            ' If none of the four buttons is set, there is no early exit, and the row is printed
            ' by the final Else branch below.
            If locvlEmpenhado = 0 And locvlReservado = 0 And locvlDisponivel = 0 Then Exit Sub
        End If

        'IMPRIME TOTALIZAÇÃO DA FONTE
        Call supXLSImprimeCelula("     Total da Fonte", locLinhaXLS, 1, "E")

        'IMPRIME CÓDIGO DE FONTE, DESCRIÇÃO DE FONTE E EMENDA SE HOUVER
        If optOpcao(0).Value Then
            ' Layout 0 puts the total in column 5 and gives columns 1 to 5 left and right borders
            ' only, so consecutive rows read as one framed block.
            Call supXLSImprimeCelula(locvlFonte, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.numero)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.esquerda + XL_BORDAEXTERNA.direita)
        ElseIf optOpcao(1).Value Then
            Call supXLSImprimeCelula(locvlFonte, locLinhaXLS, 6, "D", locFonte, , , , , "C", XL_FORMATO.numero)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.esquerda + XL_BORDAEXTERNA.direita)
        ElseIf optOpcao(2).Value Then
            Call supXLSImprimeCelula(locVlFonteOrcado, locLinhaXLS, 4, "D", locFonte, , , , , "C", XL_FORMATO.numero)
            Call supXLSImprimeCelula(locVlFonteLiberado, locLinhaXLS, 5, "D", locFonte, , , , , "C", XL_FORMATO.numero)
            ' Column 6 is the remainder: for example, orcado 1000 and liberado 400 print 600, and
            ' the value is negative when more was released than budgeted.
            Call supXLSImprimeCelula(locVlFonteOrcado - locVlFonteLiberado, locLinhaXLS, 6, "D", locFonte, , , , , "C", XL_FORMATO.numero)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.esquerda + XL_BORDAEXTERNA.direita)

        Else
            ' Merging columns 1 to 3 lets the label span the description columns; this layout uses
            ' the header style and a full border instead of side borders.
            Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            Call supXLSImprimeCelula(locvlEmpenhado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.cabecalho, , , , , XL_FORMATO.numero)
            Call supXLSImprimeCelula(locvlReservado, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.cabecalho, , , , , XL_FORMATO.numero)
            Call supXLSImprimeCelula(locvlDisponivel, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.cabecalho, , , , , XL_FORMATO.numero)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6)
        End If

        'PULA LINHA
        Call supXLSPulaLinha(1, locLinhaXLS)
        ' locLinhaAtualXLS counts rows on the current page so that subVerificaQuebraDePagina can
        ' break the page before the next row if needed.
        locLinhaAtualXLS += 1
        subVerificaQuebraDePagina()

        ' Clearing the fonte accumulators keeps the next fonte's totals from including this one;
        ' the UG totals are left alone and are cleared in ImprimeTotalUG.
        locContador = 0
        locvlFonte = 0
        locVlFonteOrcado = 0
        locVlFonteLiberado = 0
        locvlEmpenhado = 0
        locvlReservado = 0
        locvlDisponivel = 0

        'SINALIZA QUE JÁ FOI IMPRESSA FONTE E APLICAÇÃO
        locImprimeFonte_Aplicacao = True

    End Sub

    '=========================================================================
    'DESCRIÇÃO: IMPRIME OS TOTAIS DA UG
    '=========================================================================
    Private Sub ImprimeTotalUG()

        ' Each layout prints its own total row and clears only the accumulators it uses; all
        ' branches then reach the same new-page step below.
        If optOpcao(0).Value Then

            'IMPRIME TOTAIS
            Call supXLSImprimeCelula("     Total da Unidade Gestora", locLinhaXLS, 1, "E")
            Call supXLSImprimeCelula(locvlTotalUG, locLinhaXLS, 5, "D", , , , , , , XL_FORMATO.numero)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5)
            Call supXLSPulaLinha(1, locLinhaXLS)
            locLinhaAtualXLS += 1

            locvlAplicacao = 0
            locvlFonte = 0
            locvlTotalUG = 0

        ElseIf optOpcao(1).Value Then

            'IMPRIME TOTAIS
            Call supXLSImprimeCelula("     Total da Unidade Gestora", locLinhaXLS, 1, "E")
            ' The border spans two rows because the label and the value land on separate rows: the
            ' label goes on this row, and the value goes in column 6 of the next.
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6)
            Call supXLSPulaLinha(1, locLinhaXLS)
            locLinhaAtualXLS += 1
            subVerificaQuebraDePagina()
            Call supXLSImprimeCelula(locvlTotalUG, locLinhaXLS, 6, "D", locFonte, , , , , "C", XL_FORMATO.numero)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.esquerda + XL_BORDAEXTERNA.direita)
            Call supXLSPulaLinha(1, locLinhaXLS)
            locLinhaAtualXLS += 1

            locvlAplicacao = 0
            locvlFonte = 0
            locContador = 0
            locvlTotalUG = 0
            loccdGrupo = 0

        ElseIf optOpcao(2).Value Then

            'IMPRIME SOMA UG
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6)
            ' Layout 2 first closes the framed block with an empty row. It then prints the label
            ' with the budgeted and released totals and their difference, and a bottom border ends
            ' the block.
            Call supXLSPulaLinha(1, locLinhaXLS)
            locLinhaAtualXLS += 1
            subVerificaQuebraDePagina()
            Call supXLSImprimeCelula("     Total da Unidade Gestora", locLinhaXLS, 1, "E")
            Call supXLSImprimeCelula(locvlOrcadoUG, locLinhaXLS, 4, "D", locFonte, , , , , , XL_FORMATO.numero)
            Call supXLSImprimeCelula(locvlLiberadoUG, locLinhaXLS, 5, "D", locFonte, , , , , , XL_FORMATO.numero)
            Call supXLSImprimeCelula(locvlOrcadoUG - locvlLiberadoUG, locLinhaXLS, 6, "D", locFonte, , , , , , XL_FORMATO.numero)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.esquerda + XL_BORDAEXTERNA.baixo + XL_BORDAEXTERNA.direita)
            Call supXLSPulaLinha(1, locLinhaXLS)
            locLinhaAtualXLS += 1

            locvlAplicacao = 0
            locvlFonte = 0
            locContador = 0
            loccdGrupo = 0
            locvlOrcadoUG = 0
            locvlLiberadoUG = 0
            locVlOrcado = 0
            locvlLiberado = 0

        Else
            ' Layout 3 names the UG in the label by looking up locCdUG through funBuscaUG, and
            ' merges columns 1 to 3 under it.
            Call supXLSImprimeCelula("Total da Unidade Gestora " & modIAFinanceiro.funBuscaUG(locCdUG, False, ""), locLinhaXLS, 1, "E", , XL_ESTILO.cabecalho)
            Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            Call supXLSImprimeCelula(locvlTotalEmpenhadoUG, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.cabecalho, , , , , XL_FORMATO.numero)
            Call supXLSImprimeCelula(locvlTotalReservadoUG, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.cabecalho, , , , , XL_FORMATO.numero)
            Call supXLSImprimeCelula(locvlTotalDisponivelUG, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.cabecalho, , , , , XL_FORMATO.numero)
            Call supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, , , , XL_BORDAINTERNA.abaixo)
            Call supXLSPulaLinha(1, locLinhaXLS)
            locLinhaAtualXLS += 1
            subVerificaQuebraDePagina()
            locLinhaAtualXLS = locLinhaAtualXLS

            locvlEmpenhado = 0
            locvlReservado = 0
            locvlDisponivel = 0
            locvlTotalEmpenhadoUG = 0
            locvlTotalReservadoUG = 0
            locvlTotalDisponivelUG = 0
            locContador = 0
            loccdGrupo = 0
        End If

        'IMPRESSAO DE UNIDADE ESPECIFICA
        Call supXLSNovaPagina(locLinhaXLS)
        ' The row count restarts at zero because every UG begins on a new page, whichever layout
        ' is selected.
        locLinhaAtualXLS = 0

        ' The institutional header is built from the codes of the record currently under
        ' snpRelatorio.
        If chkClassifInstitucional.Value = 1 Then
            locCdUnidade = snpRelatorio("cdUnidade").Value
            locCdDepartamento = snpRelatorio("cdDepartamento").Value
            locCdOrgao = snpRelatorio("cdOrgao").Value
            locUG = snpRelatorio("cdUnidadeGestora").Value

            'IMPRIME CABEÇALHO DA UG
            ImprimeCabecalhoUE("COMPLETO", locUG, Val(locCdOrgao), locCdUnidade, locCdDepartamento)
        End If

        'IMPRIME CABEÇALHO DA UNIDADE
        If Not snpRelatorio.EOF And chkPorUG.Value = 1 Then locCdUG = snpRelatorio("cdUnidadeGestora").Value
        ' The header row is followed by the held fonte and aplicacao codes, with their
        ' descriptions, in columns 1 and 2.
        Call subImprimeCabecalho()
        Call supXLSImprimeCelula(loccdFonteRecurso & "  " & modFuncoesGerais.funBuscaFonteRecurso(loccdFonteRecurso, False, False, 0, ""), locLinhaXLS, 1, "J", locFonte, , , , , "C", , , True)
        Call supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", locFonte, , , , , "C", , , True)
        ' The held fonte and aplicacao codes are replaced only while records remain; at end of
        ' data they keep their values.
        If Not snpRelatorio.EOF Then
            loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value
            LocCdAplicacao = glfCdAplicacaoAtual
        End If

    End Sub

End Class
