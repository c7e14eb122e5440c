' Writes the second model of the disbursement schedule to a spreadsheet by reading the report
' recordset once and writing one row per record. Each row holds the resource source in column 1,
' the application in column 2, the expense group in column 3, the month in column 4 and the fixed
' value in column 5; the application total goes in column 6 of that application's last row.
' Control breaks compare each record with codes kept from the previous one, from cdUnidadeGestora
' down through cdOrgao, cdUnidade, cdDepartamento, source and application. When one changes, the
' code calls the total routines for that level and those below it before writing the new row.
' After the loop it writes the last totals, the optional summary and the closing comment, then
' fits the columns and finalizes the sheet.
Imports VBLibrary
Imports VBLibrary.DB
Imports SULibrary
Imports SULibrary.modSUEXCEL

Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    '
    '----------------------------------------------------------------------------------
    '| Imprime o Modelo 2 do cronograma de Desembolso.                                |
    '----------------------------------------------------------------------------------
    '

    Private Sub subImprimeModeloII()
        ' locLinhaAtualXLS is the page-fill counter that subVerificaQuebraDePagina reads;
        ' locLinhaXLS is the row being written.
        locLinhaAtualXLS = 0

        ' Columns 1 to 3 hold the text labels and keep this fixed width; the loop at the end
        ' auto-fits only columns 4 to 6.
        supXLSAjustaColuna(1, 30)
        supXLSAjustaColuna(2, 30)
        supXLSAjustaColuna(3, 30)

        '
        '| Inicializa as variáveis totalizadoras
        '

        locvlAplicacao = 0
        locvlFonte = 0
        locvlTotalFonte = 0
        locvlTotalUG = 0
        locVlOrgao = 0
        locVlUnidade = 0
        locVlUnidadeExecutora = 0

        ' The code -1 means no previous record yet, so the first record never triggers a órgão,
        ' unidade or departamento break.
        locCdOrgao = -1
        locCdUnidade = -1
        locCdDepartamento = -1
        locImprimeCabecalhoUE = False
        locImprimeCabecalhoUnidade = False
        '
        '| Inicializa a variável de UG
        '
        locUG = Val(mskcdUG.Text)
        ' With the per-UG option on, the UG comes from the current record rather than the typed
        ' field, so the recordset must already be positioned on a record.
        If chkPorUG.Value = 1 Then locUG = snpRelatorio("cdUnidadeGestora").Value

        locCdUG = locUG
        '
        '| Imprime pela classificação institucional
        '
        If chkClassifInstitucional.Value = 1 Then
            ' The full header for the first record's órgão, unidade and departamento is written
            ' once before the column header; later headers come from the break logic below.
            ImprimeCabecalhoUE("COMPLETO", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
        End If
        subImprimeCabecalho()

        '
        '| Varre o recordset
        '
        Do While Not snpRelatorio.EOF
            glfCdAplicacaoAtual = fugRetornaCdAplicacaoID(snpRelatorio("cdAplicacao").Value)
            '
            '| Verifica se imprime por UG
            '
            If chkPorUG.Value = 1 Then
                '
                '| Imprime o total da UE
                '
                If locCdUG <> snpRelatorio("cdUnidadeGestora").Value Then
                    '
                    '| Imprime o total da aplicação
                    '
                    If locvlAplicacao <> 0 Then supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 6, "D", locFonte, , , , , , XL_FORMATO.XLFORMATO_VALOR, , , )
                    '
                    '| imprime o total da fonte
                    '
                    If locContador > 1 Then
                        ' The source total is written only when the source had more than one row.
                        ' The saved source is then moved to the current record, so the source
                        ' check below does not fire and write the totals again.
                        ImprimeTotalFonte()
                        loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value
                    End If
                    '
                    '| Imprime o total da unidade executora, unidade, órgao e unidade gestora
                    '
                    ImprimeTotalUnidadeExecutora()
                    ImprimeTotalUnidade()
                    ImprimeTotalOrgao()
                    ' Setting this flag makes the block further down repeat the source,
                    ' application and group labels on the first row after the UG total.
                    locImprimeFonte_Aplicacao = True
                    ImprimeTotalUG()
                End If
                '
                '| Guarda a Unidade Gestora
                '
                locCdUG = snpRelatorio("cdUnidadeGestora").Value

                locUG = snpRelatorio("cdUnidadeGestora").Value
            End If
            '
            '| Verifica se imprimi a unidade executora
            '
            If chkClassifInstitucional.Value = 1 Then
                '
                '| Imprime o total da unidade
                '
                If locCdOrgao <> snpRelatorio("cdOrgao").Value And locCdOrgao <> -1 Then
                    '
                    '| Imprime o total do programa de trabalho
                    '
                    supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 6, "D", locFonte, , , , , "C", XL_FORMATO.XLFORMATO_VALOR, , , )
                    locvlAplicacao = 0
                    '
                    '| Imprime o total da fonte
                    '
                    ImprimeTotalFonte()
                    '
                    '| Imprime o total da unidade executora, unidade, órgao e unidade gestora
                    '
                    ImprimeTotalUnidadeExecutora()
                    ImprimeTotalUnidade()
                    ImprimeTotalOrgao()
                    ' The page-break check then runs with the counter at 500, far above the 1.1
                    ' added per row, so each new órgão follows that check with an inflated count.
                    locLinhaAtualXLS = 500
                    subVerificaQuebraDePagina()
                    locImprimeFonte_Aplicacao = True
                    locImprimeCabecalhoUE = True
                    ' The lower-level codes are set to the current record so that the unidade,
                    ' departamento and source checks later in this pass see no change and do not
                    ' write their totals a second time.
                    loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value
                    locCdDepartamento = snpRelatorio("cdDepartamento").Value
                    locCdUnidade = snpRelatorio("cdUnidade").Value

                End If
                '
                '| Guarda o departamento para o teste do próximo registro
                '
                locCdOrgao = snpRelatorio("cdOrgao").Value
                '
                '| Imprime o total da unidade executora
                '
                If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgao And
                    locCdUnidade <> snpRelatorio("cdUnidade").Value And locCdUnidade <> -1 Then
                    '
                    '| Imprime o total do programa de trabalho
                    '
                    supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 6, "D", locFonte, , , , , "C", XL_FORMATO.XLFORMATO_VALOR, , , )
                    locvlAplicacao = 0
                    '
                    '| Imprime o total da fonte
                    '
                    ImprimeTotalFonte()
                    '
                    '| Imprime o total da unidade executora e da unidade
                    '
                    ImprimeTotalUnidadeExecutora()
                    ImprimeTotalUnidade()

                    locImprimeFonte_Aplicacao = True
                    locImprimeCabecalhoUnidade = True
                    loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value
                    locCdDepartamento = snpRelatorio("cdDepartamento").Value

                End If
                '
                '| Guarda o departamento para o teste do próximo registro
                '
                locCdUnidade = snpRelatorio("cdUnidade").Value
                '
                '| Imprime o total da unidade executora
                '
                If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And
                    locCdDepartamento <> snpRelatorio("cdDepartamento").Value And locCdDepartamento <> -1 Then
                    '
                    '| Imprime o total do programa de trabalho
                    '
                    If locvlAplicacao <> 0 Then
                        ' The application total is written to the previous row's column 6, which
                        ' is the last detail row of that application, because supXLSPulaLinha has
                        ' already moved locLinhaXLS on.
                        supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 6, "D", locFonte, , , , , "C", XL_FORMATO.XLFORMATO_VALOR, , , )
                        locvlAplicacao = 0
                    End If
                    '
                    '| Imprime o total da fonte
                    '
                    ImprimeTotalFonte()
                    '
                    '| Imprime o total da unidade executora
                    '
                    ImprimeTotalUnidadeExecutora()

                    locImprimeFonte_Aplicacao = True
                    locImprimeCabecalhoUE = True
                End If
                '
                '| Guarda o departamento para o teste do próximo registro
                '
                locCdDepartamento = snpRelatorio("cdDepartamento").Value

                LocCdAplicacao = glfCdAplicacaoAtual

                '
                '| Verifica se imprime o cabeçalho da unidade executora para o caso de UE > 1 UG
                '
                If locImprimeCabecalhoUnidade = True Then
                    ' The "UNIDADE" header takes precedence and clears the UE flag, so a unidade
                    ' change gets one header rather than two.
                    ImprimeCabecalhoUE("UNIDADE", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    locImprimeCabecalhoUE = False
                    locImprimeCabecalhoUnidade = False
                End If
                '
                '| Verifica se imprime a unidade executora
                '
                If locImprimeCabecalhoUE = True Then
                    ImprimeCabecalhoUE("UE", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    locImprimeCabecalhoUE = False
                End If
                If chkPorUG.Value = 1 Then locUG = snpRelatorio("cdUnidadeGestora").Value
            End If
            '
            '| Verifica se imprime a fonte
            '
            If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                If locvlAplicacao <> 0 Then supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 6, "D", locFonte, , , , , , XL_FORMATO.XLFORMATO_VALOR, , , )
                If locContador > 1 Then ImprimeTotalFonte()

                locvlAplicacao = 0
                locvlFonte = 0
                locContador = 0
                loccdGrupo = 0

                loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value
                supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso, False, False, 0, ""), locLinhaXLS, 1, "J", , , , , , "C", , , True)
                LocCdAplicacao = glfCdAplicacaoAtual
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", , , , , , "C", , , True)
                locImprimeFonte_Aplicacao = False
            End If
            '
            '| Verifica se imprime a aplicacao
            '
            If LocCdAplicacao <> glfCdAplicacaoAtual Then
                supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 6, "D", locFonte, , , , , "C", XL_FORMATO.XLFORMATO_VALOR, , , )
                locvlAplicacao = 0

                LocCdAplicacao = glfCdAplicacaoAtual
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", , , , , , "C", , , True)
                locImprimeFonte_Aplicacao = False
            End If

            If locImprimeFonte_Aplicacao = True Then
                supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso, False, False, 0, ""), locLinhaXLS, 1, "J", , , , , , "C", , , True)
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", , , , , , "C", , , True)
                ' locIndice still holds the position found by the last group lookup, so this label
                ' names the group of the previous lookup.
                supXLSImprimeCelula(snpRelatorio("cdGrupo").Value & "  " & glbarrayGrupoDespesa(locIndice).nmGrupoDespesa, locLinhaXLS, 3, "J", , , , , , "C", , , True)
                locImprimeFonte_Aplicacao = False
            End If

            ' A linear scan finds the group name. It starts at index 1 and stops at the first
            ' entry whose code exceeds the record's, so glbarrayGrupoDespesa must be in ascending
            ' code order.
            If loccdGrupo <> snpRelatorio("cdGrupo").Value Then
                loccdGrupo = snpRelatorio("cdGrupo").Value
                locIndice = 1
                Do While glbarrayGrupoDespesa(locIndice).cdGrupoDespesa <= snpRelatorio("cdGrupo").Value
                    If glbarrayGrupoDespesa(locIndice).cdGrupoDespesa = snpRelatorio("cdGrupo").Value Then
                        supXLSImprimeCelula(snpRelatorio("cdGrupo").Value & "  " & glbarrayGrupoDespesa(locIndice).nmGrupoDespesa, locLinhaXLS, 3, "J", , , , , , "C", , , True)

                        Exit Do
                    Else
                        locIndice = locIndice + 1
                    End If
                Loop
            End If

            supXLSImprimeCelula(snpRelatorio("dtMes"), locLinhaXLS, 4, "C", , , , , , "C")
            supXLSImprimeCelula(snpRelatorio("vlFixado"), locLinhaXLS, 5, "D", locFonte, , , , , "C", XL_FORMATO.XLFORMATO_VALOR, , , )

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6)
            supXLSPulaLinha(1, locLinhaXLS)
            ' Each detail row counts 1.1 toward page fill rather than 1.
            locLinhaAtualXLS = locLinhaAtualXLS + 1.1

            locContador = locContador + 1
            ' The same value is added to seven sums. Only the application and source sums are
            ' cleared in this method's loop; locvlTotalFonte is never cleared here, so it ends as
            ' the grand total.
            locvlAplicacao = locvlAplicacao + snpRelatorio("vlFixado").Value
            locvlFonte = locvlFonte + snpRelatorio("vlFixado").Value
            locvlTotalFonte = locvlTotalFonte + snpRelatorio("vlFixado").Value
            locvlTotalUG = locvlTotalUG + snpRelatorio("vlFixado").Value
            locVlOrgao = locVlOrgao + snpRelatorio("vlFixado").Value
            locVlUnidade = locVlUnidade + snpRelatorio("vlFixado").Value
            locVlUnidadeExecutora = locVlUnidadeExecutora + snpRelatorio("vlFixado").Value

            subVerificaQuebraDePagina()

            snpRelatorio.MoveNext()
        Loop

        ' The recordset is rewound to its first record for whatever reads it next, such as the
        ' summary.
        snpRelatorio.MoveFirst()
        '
        '| Imprime o total da aplicação
        '
        supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 6, "D", locFonte, , , , , "C", XL_FORMATO.XLFORMATO_VALOR, , , )
        '
        '| imprime o total da fonte
        '
        If locContador > 1 Then
            ' The last source total is written inline here rather than through ImprimeTotalFonte.
            ' As inside the loop, it is skipped when the source had a single row.
            supXLSImprimeCelula("     Total da Fonte", locLinhaXLS, 1, "E", , , , , , , , , , )
            supXLSImprimeCelula(locvlFonte, locLinhaXLS, 6, "D", locFonte, , , , , , XL_FORMATO.XLFORMATO_VALOR, , , )
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6)
            supXLSPulaLinha(1, locLinhaXLS)
        End If

        subVerificaQuebraDePagina()

        '
        '| Verifica se a impressão é por classificação institucional
        '
        If chkClassifInstitucional.Value = 1 Then
            ' The application sum and the row count are zeroed before the closing unidade
            ' executora, unidade and órgão totals are written.
            locvlAplicacao = 0
            locContador = 0
            ImprimeTotalUnidadeExecutora()
            ImprimeTotalUnidade()
            ImprimeTotalOrgao()
        End If
        '
        '| Verifica se a impressão é por UG
        '
        If chkPorUG.Value = 1 And Val(mskcdUG.Text) > 9000 Then
            supXLSPulaLinha(1, locLinhaXLS)
            supXLSImprimeCelula("     Total da Unidade Gestora", locLinhaXLS, 1, "E", , , , , , , , , , )
            supXLSImprimeCelula(locvlTotalUG, locLinhaXLS, 6, "D", locFonte, , , , , , XL_FORMATO.XLFORMATO_VALOR, , , )
            supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 6)
            supXLSPulaLinha(1, locLinhaXLS)
            ' The counter advances by 2 for the blank row and the UG total row just written.
            locLinhaAtualXLS = locLinhaAtualXLS + 2
        End If

        '
        '| Imprime o total geral
        '
        supXLSPulaLinha(1, locLinhaXLS)
        supXLSImprimeCelula("Total Geral", locLinhaXLS, 1, "E", , , , , , , , , , )
        supXLSImprimeCelula(locvlTotalFonte, locLinhaXLS, 6, "D", locFonte, , , , , , XL_FORMATO.XLFORMATO_VALOR, , , )
        ' The double outer border spans from the blank row above down to the grand-total row.
        supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.XLBORDA_DUPLA)
        supXLSPulaLinha(1, locLinhaXLS)

        '
        '| Verifica se imprime o resumo

        If Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso Or Val(mskcdAplicacao.Text) = locTodosCodigosAplicacao _
            Or cmbGrupoDespesa.ListIndex = 0 Then
            subImprimeResumo()
        End If

        '
        '| Imprime o comentário final
        '
        ImprimeComentarioFinal()
        ' locLinhaXLS is reused here as a column index. Columns 4 to 6 are auto-fitted, while 1 to
        ' 3 keep the width of 30 set at the start.
        For locLinhaXLS = 1 To 6
            If locLinhaXLS <> 1 And locLinhaXLS <> 2 And locLinhaXLS <> 3 Then supXLSAjustaColuna(locLinhaXLS)
        Next
        ' The global margins, header margins and orientation are applied to the page setup before
        ' the report is finalized with the page-break setting.
        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 95)
        supXLSFinalizaRelatorio(glbQuebraPagina)
    End Sub

End Class
