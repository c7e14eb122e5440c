' Builds the spreadsheet version of the disbursement schedule (model I) from the snpRelatorio
' recordset, one row per record. Column 1 holds the funding source, column 2 the application code,
' column 3 the expense group, column 4 the record's fixed value and column 5 the running
' application subtotal. A single pass compares each record's management unit, organ, unit,
' department, source and application codes with the last values seen and, on a change, writes the
' pending subtotals through the ImprimeTotal* helpers before printing new headers. At the end it
' writes the closing totals, an optional summary, the closing comment and the page setup.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    Private Sub subImprimeModeloI()
        locvlFonte = 0
        locVlOrgao = 0
        locVlUnidadeExecutora = 0
        locLinhaAtualXLS = 0
        locVlUnidade = 0
        locImprimeFonte_Aplicacao = True

        locImprimeCabecalhoUE = False
        locImprimeCabecalhoUnidade = False

        locLinhaAtualXLS = 0
        locContadorPagina = 1

        ' Columns 1 and 2 get width 30 and column 3 gets width 50; columns 4 and 5 are adjusted
        ' again at the end.
        supXLSAjustaColuna(1, 30)
        supXLSAjustaColuna(2, 30)
        supXLSAjustaColuna(3, 50)

        ' The management unit comes from the typed field unless the per-unit option is checked, in
        ' which case the first record's unit is used.
        locUG = Val(mskcdUG.Text)
        If chkPorUG.Value = VBRUN.CheckBoxConstants.vbChecked Then
            locUG = snpRelatorio("cdUnidadeGestora").Value
        End If

        locCdUG = locUG

        ' The full header uses the first record's organ, unit and department, so the recordset
        ' must already be positioned on its first row.
        If chkClassifInstitucional.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ImprimeCabecalhoUE("COMPLETO", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
        End If

        Call subImprimeCabecalho()

        Do While snpRelatorio.EOF = False
            ' The application ID is worked out again for each record and compared below with
            ' LocCdAplicacao to detect a change of application.
            glfCdAplicacaoAtual = fugRetornaCdAplicacaoID(snpRelatorio("cdAplicacao").Value)

            If chkPorUG.Value = VBRUN.CheckBoxConstants.vbChecked Then
                If locCdUG <> snpRelatorio("cdUnidadeGestora").Value Then
                    ' The pending application subtotal goes one row up (locLinhaXLS - 1), onto the
                    ' last detail row already written, because column 5 is filled only once an
                    ' application group closes.
                    If locvlAplicacao <> 0 Then

                        supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 5, "D", Nothing, , , , , , XL_FORMATO.MOEDA)

                    End If

                    If locContador > 1 Then
                        Call ImprimeTotalFonte()
                    End If

                    Call ImprimeTotalFonte()

                    Call ImprimeTotalUnidadeExecutora()

                    Call ImprimeTotalUnidade()

                    Call ImprimeTotalOrgao()

                    locImprimeFonte_Aplicacao = True
                    Call ImprimeTotalUG()
                End If
                locCdUG = snpRelatorio("cdUnidadeGestora").Value
                locUG = snpRelatorio("cdUnidadeGestora").Value
            End If

            'Imprimi o Cabeçalho por Orgão.
            If chkClassifInstitucional.Value = VBRUN.CheckBoxConstants.vbChecked Then
                ' The Nothing test keeps this break from firing while no organ code has been
                ' remembered yet, so the first record prints no empty totals.
                If locCdOrgao <> snpRelatorio("cdOrgao").Value And locCdOrgao <> Nothing Then

                    supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 5, "D", locFonte, , , , , "C", XL_FORMATO.MOEDA)

                    locvlAplicacao = 0

                    ImprimeTotalFonte()

                    ImprimeTotalUnidadeExecutora()

                    ImprimeTotalUnidade()

                    ImprimeTotalOrgao()

                    ' The page line counter is set to 500 just before the page-break check, so a
                    ' change of organ is checked against that value rather than the running row
                    ' count.
                    locLinhaAtualXLS = 500
                    Call subVerificaQuebraDePagina()

                    locImprimeFonte_Aplicacao = True
                    locImprimeCabecalhoUE = True
                End If
                locCdOrgao = snpRelatorio("cdOrgao").Value

                'Imprimi o Cabeçalho por Unidade.
                If (glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgao) And _
                   ((locCdUnidade <> snpRelatorio("cdUnidade").Value) And locCdUnidade <> Nothing) Then

                    supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 5, "D", locFonte, , , , , "C", XL_FORMATO.MOEDA)

                    locvlAplicacao = 0
                    ImprimeTotalFonte()
                    ImprimeTotalUnidadeExecutora()
                    ImprimeTotalUnidade()
                    locImprimeFonte_Aplicacao = True
                    locImprimeCabecalhoUnidade = True
                End If
                locCdUnidade = snpRelatorio("cdUnidade").Value

                'Imprimi o Cabeçalho por Departamento.
                If (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento) And _
                   ((locCdDepartamento <> snpRelatorio("cdDepartamento").Value) And locCdDepartamento <> Nothing) Then

                    'Print departamento:

                    If locvlAplicacao <> 0 Then

                        supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 5, "D", locFonte, , , , , "C", XL_FORMATO.MOEDA)
                        locvlAplicacao = 0

                    End If

                    ImprimeTotalFonte()

                    ImprimeTotalUnidadeExecutora()

                    locImprimeFonte_Aplicacao = True
                    locImprimeCabecalhoUE = True
                End If
                locCdDepartamento = snpRelatorio("cdDepartamento").Value

                ' A pending unit header also clears the executing-unit flag, so only one header is
                ' printed when both are set.
                If locImprimeCabecalhoUnidade = True Then
                    ImprimeCabecalhoUE("UNIDADE", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    locImprimeCabecalhoUE = False
                    locImprimeCabecalhoUnidade = False
                End If

                If locImprimeCabecalhoUE Then
                    ImprimeCabecalhoUE("UE", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    locImprimeCabecalhoUE = False
                End If

                If chkPorUG.Value = VBRUN.CheckBoxConstants.vbChecked Then locUG = snpRelatorio("cdUnidadeGestora").Value

            End If

            ' On a new funding source the last application subtotal is written first. The source
            ' total is printed only when the closing source had more than one detail row. Then the
            ' current and next rows get borders and the counters are reset before the new source
            ' and application are printed.
            If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then

                If locvlAplicacao <> 0 Then
                    supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 5, "D", locFonte, , , , , "C", XL_FORMATO.MOEDA)
                End If

                If locContador > 1 Then
                    Call ImprimeTotalFonte()
                End If

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 5, XL_BORDAEXTERNA.MoldurarTudo, , , XL_BORDAINTERNA.Todas)

                supXLSPulaLinha(1, locLinhaXLS)
                locLinhaAtualXLS += 1

                subVerificaQuebraDePagina()

                locvlAplicacao = 0
                locvlFonte = 0

                locContador = 0

                loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value

                supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "J", , , , , , "C", , , True)

                LocCdAplicacao = glfCdAplicacaoAtual

                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", , , , , , "C", , , True)

                locImprimeFonte_Aplicacao = False

            End If

            'Colocado por Fonte para evitar que saia num tam diferente o de baixo - 17/11/2005
            If LocCdAplicacao <> glfCdAplicacaoAtual Then
                If locvlAplicacao <> 0 Then
                    ' When the page line counter is 0, the subtotal goes on the current row, which
                    ' is bordered and skipped. Otherwise it goes on the previous detail row.
                    If locLinhaAtualXLS = 0 Then
                        supXLSImprimeCelula(locvlAplicacao, locLinhaXLS, 5, "D", locFonte, , , , , "C", XL_FORMATO.MOEDA)
                        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.MoldurarTudo, , , XL_BORDAINTERNA.Todas)
                        supXLSPulaLinha(1, locLinhaXLS)
                    Else
                        supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 5, "D", locFonte, , , , , "C", XL_FORMATO.MOEDA)
                    End If
                End If
                locvlAplicacao = 0

                LocCdAplicacao = glfCdAplicacaoAtual
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", , , , , , "C", , , True)
            End If

            ' After any break, or on the first record, this flag repeats the source and
            ' application on the first detail row of the new group.
            If locImprimeFonte_Aplicacao Then
                supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "J", , , , , , "C", , , True)
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", , , , , , "C", , , True)
                locImprimeFonte_Aplicacao = False
            End If

            'Descrição
            locIndice = 1
            ' This scans the group table from index 1 and stops at the first code greater than the
            ' record's, so the table must be in ascending order. For codes 1, 3, 4, a record with
            ' group 3 matches at index 2 and prints "3  name". Group 2 stops at index 2 with no
            ' description.
            Do Until glbarrayGrupoDespesa(locIndice).cdGrupoDespesa > snpRelatorio("cdGrupo").Value
                If glbarrayGrupoDespesa(locIndice).cdGrupoDespesa = snpRelatorio("cdGrupo").Value Then
                    supXLSImprimeCelula(snpRelatorio("cdGrupo").Value & "  " & glbarrayGrupoDespesa(locIndice).nmGrupoDespesa, locLinhaXLS, 3, "J", , , , , , "C", , , True)
                    Exit Do
                End If
                locIndice += 1
            Loop

            supXLSImprimeCelula(snpRelatorio("vlFixado"), locLinhaXLS, 4, "D", locFonte, , , , , "C", XL_FORMATO.MOEDA)

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.MoldurarTudo, , , XL_BORDAINTERNA.Todas)

            supXLSPulaLinha(1, locLinhaXLS)

            ' With institutional classification each row adds 1 to the page counter. Otherwise it
            ' adds 1.7 on page 2 and 1.25 on other pages.
            If chkClassifInstitucional.Value = VBRUN.CheckBoxConstants.vbChecked Then
                locLinhaAtualXLS += 1
            Else
                If locContadorPagina = 2 Then
                    locLinhaAtualXLS += 1.7
                Else
                    locLinhaAtualXLS += 1.25
                End If
            End If

            ' Each record's fixed value is added to all seven running totals: application, source,
            ' grand total, management unit, organ, unit and executing unit.
            locContador += 1
            locvlAplicacao += snpRelatorio("vlFixado").Value
            locvlFonte += snpRelatorio("vlFixado").Value
            locvlTotalFonte += snpRelatorio("vlFixado").Value

            locvlTotalUG += snpRelatorio("vlFixado").Value
            'Aqui na linha abaixo soma os valores da Classificação por Orgão
            locVlOrgao += snpRelatorio("vlFixado").Value
            locVlUnidade += snpRelatorio("vlFixado").Value
            locVlUnidadeExecutora += snpRelatorio("vlFixado").Value

            snpRelatorio.MoveNext()
            ' The page-break check runs only while records remain, so the last detail row does not
            ' start a page before the totals.
            If snpRelatorio.EOF = False Then
                subVerificaQuebraDePagina()
            End If
        Loop

        ' This leaves the recordset on its first record after the pass.
        snpRelatorio.MoveFirst()

        ' The last application subtotal is never written inside the loop, so it is written here on
        ' the last detail row.
        supXLSImprimeCelula(locvlAplicacao, locLinhaXLS - 1, 5, "D", locFonte, , , , , "C", XL_FORMATO.MOEDA)

        subVerificaQuebraDePagina()
        ' As inside the loop, the final source total is printed only when the last source had more
        ' than one row.
        If locContador > 1 Then
            supXLSImprimeCelula("     Total da Fonte", locLinhaXLS, 1, "E")

            supXLSImprimeCelula(locvlFonte, locLinhaXLS, 5, "D", locFonte, , , , , , XL_FORMATO.MOEDA)
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.MoldurarTudo, , , XL_BORDAINTERNA.Todas)
            supXLSPulaLinha(1, locLinhaXLS)
            locLinhaAtualXLS += 1
        End If

        subVerificaQuebraDePagina()
        ' These close the executing-unit, unit and organ totals that the loop opened only on
        ' breaks.
        If chkClassifInstitucional.Value = VBRUN.CheckBoxConstants.vbChecked Then
            locvlAplicacao = 0
            locContador = 0
            Call ImprimeTotalUnidadeExecutora()
            Call ImprimeTotalUnidade()
            Call ImprimeTotalOrgao()
        End If


        ' The management unit total needs both the per-unit option and a typed unit code above
        ' 9000.
        If Val(mskcdUG.Text) > 9000 And chkPorUG.Value = VBRUN.CheckBoxConstants.vbChecked Then
            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("     Total da Unidade Gestora", locLinhaXLS, 1, "E")

            supXLSImprimeCelula(locvlTotalUG, locLinhaXLS, 5, "D", locFonte, , , , , , XL_FORMATO.MOEDA)
            supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.Baixo + XL_BORDAEXTERNA.Cima, , , XL_BORDAINTERNA.Todas)

            supXLSPulaLinha(1, locLinhaXLS)
            locLinhaAtualXLS += 2
            subVerificaQuebraDePagina()
        End If

        supXLSPulaLinha(1, locLinhaXLS)
        locLinhaAtualXLS += 1
        subVerificaQuebraDePagina()

        ' The grand total is locvlTotalFonte, which collected the value of every record.
        supXLSImprimeCelula("Total Geral", locLinhaXLS, 1, "E")
        supXLSImprimeCelula(locvlTotalFonte, locLinhaXLS, 5, "D", locFonte, , , , , , XL_FORMATO.MOEDA)
        supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.Baixo + XL_BORDAEXTERNA.Cima, , , XL_BORDAINTERNA.Todas)
        supXLSPulaLinha(1, locLinhaXLS)

        ' The summary is printed when the source filter holds the "all sources" value, or the
        ' application filter holds "all codes", or the first group entry is selected.
        If Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso Or Val(mskcdAplicacao.Text) = locTodosCodigosAplicacao Or _
           cmbGrupoDespesa.ListIndex = 0 Then
            Call subImprimeResumo()
        End If

        Call ImprimeComentarioFinal()

        ' locLinhaXLS is reused here as a column index from 1 to 5. Only columns 4 and 5 are
        ' passed width 0, while columns 1 to 3 keep the widths set at the start.
        For locLinhaXLS = 1 To 5
            If locLinhaXLS <> 1 And locLinhaXLS <> 2 And locLinhaXLS <> 3 Then
                Call supXLSAjustaColuna(locLinhaXLS, 0)
            End If
        Next

        ' Margins and orientation come from the global settings, and finalising applies the global
        ' page-break option.
        Call supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)

        Call supXLSFinalizaRelatorio(glbQuebraPagina)

    End Sub

End Class
