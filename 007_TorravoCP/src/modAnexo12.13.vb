' Builds the revenue part of a budget balance sheet, writing one row at a time through the subXLS
' helpers at the row held in locLinhaXLS. ImprimeRelatoriosAnexo12 zeroes the module totals,
' copies its arguments into glf fields and hands off to one of three model printers.
' ReceitaCorrente reads the shared recordset snpRelatorio, writes one revenue line and adds
' level-1 lines into locvlPrevisto and locvlArrecadado. ResumoReceita uses locvlTotalPrevisto,
' locvlTotalArrecadado, locVlOrcado and locvlEmpenhado, so they must hold their final values
' before it runs. Every row uses column 1 for text, 2 and 4 for forecast and collected, 6 for
' their difference, and 3, 5 and 7 for percentages.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.FM.Dominio

Partial Public Module modAnexo12



    ''' <summary>
    ''' Writes the row for the current snpRelatorio record and may merge the next record into it. On
    ''' exit the cursor is on the last record it used, so the caller must move past it. If both
    ''' amounts are zero, nothing is written and the cursor stays put.
    ''' </summary>
    Private Sub ReceitaCorrente()
        Dim curCodigo As String

        ' Reset first, so a skipped record leaves zeros rather than the previous record's amounts
        ' in these module fields.
        locRecArrecadada = 0

        locRecPrevista = 0

        ' Null and zero are both tested only here. A null amount paired with a nonzero one still
        ' gets through, and is then read as 0.
        If Not snpRelatorio!RecPrevista.Value = 0 OrElse Not snpRelatorio!RecArrecad.Value = 0 Then

            ' -1 means no level-1 category has been seen yet. The first record printed fixes it
            ' for the merge test below.
            If locCatReceita = -1 Then locCatReceita = snpRelatorio!cdCategoriaNivel1.Value

            'Código da conta.

            curCodigo = funQuebraNivel(glfNivelImpressao) & (funBuscaCatEconomica(snpRelatorio!cdCategoriaNivel1.Value, snpRelatorio!cdCategoriaNivel2.Value, snpRelatorio!cdCategoriaNivel3.Value, snpRelatorio!cdCategoriaNivel4.Value, snpRelatorio!cdCategoriaNivel5.Value, snpRelatorio!cdCategoriaNivel6.Value, snpRelatorio!cdCategoriaNivel7.Value, snpRelatorio!cdCategoriaNivel8.Value, False, #12/30/1899#, 0, False))


            subXLSImprimeCelula(curCodigo, locLinhaXLS, 1, "E")


            ' With Option Strict Off, a null from the recordset is replaced by 0 so the sums and
            ' divisions below stay numeric.
            locRecPrevista = If(IsNull(snpRelatorio!RecPrevista.Value), 0, snpRelatorio!RecPrevista.Value)
            locRecArrecadada = If(IsNull(snpRelatorio!RecArrecad.Value), 0, snpRelatorio!RecArrecad.Value)

            ' Looks ahead one record to see whether it belongs on the same row.
            snpRelatorio.MoveNext()


            If Not snpRelatorio.EOF() Then
                ' The next record is merged only if it shares the remembered level-1 category and
                ' its level-2 code equals locCategoria. At most two records are combined into one
                ' row.
                If snpRelatorio!cdCategoriaNivel1.Value = locCatReceita And snpRelatorio!cdCategoriaNivel2.Value = locCategoria Then

                    locRecPrevista = locRecPrevista + If(IsNull(snpRelatorio!RecPrevista.Value), 0, (snpRelatorio!RecPrevista.Value))
                    locRecArrecadada = locRecArrecadada + If(IsNull(snpRelatorio!RecArrecad.Value), 0, (snpRelatorio!RecArrecad.Value))

                Else
                    ' Not merged, so the cursor steps back and the caller's next advance lands on
                    ' this unmerged record.
                    snpRelatorio.MovePrevious()
                End If

            Else
                ' At the end of the data, stepping back keeps the cursor on the record just
                ' printed, so the caller sees EOF only after its own advance.
                snpRelatorio.MovePrevious()

            End If

            'Totais.
            subXLSImprimeCelula(locRecPrevista / locValor, locLinhaXLS, 2, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)
            ' Amounts are divided by locValor before printing, so locValor must not be zero.
            subXLSImprimeCelula(locRecArrecadada / locValor, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)

            ' Forecast minus collected. For forecast 1000 and collected 800, this is 200 in column
            ' 6.
            locvlDiferenca = locRecPrevista - locRecArrecadada

            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)

            If glfPercentual Then

                ' A share is printed only when both the divisor and the row amount are nonzero.
                ' Otherwise a formatted 0 is written. Example: 1000 against a total forecast of
                ' 5000 prints "20.00" in column 3.
                If Val(locvlTotPrevisao) <> 0 And locRecPrevista <> 0 Then
                    subXLSImprimeCelula(VB6Methods.Format6(locRecPrevista / locvlTotPrevisao * 100, "##0.00"), locLinhaXLS, 3, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 3, "D", 0, 0, "", 0, 0, "", locMascara)
                End If

                If Val(locvlTotExecucao) <> 0 And locRecArrecadada <> 0 Then
                    subXLSImprimeCelula(VB6Methods.Format6(locRecArrecadada / locvlTotExecucao * 100, "##0.00"), locLinhaXLS, 5, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 5, "D", 0, 0, "", 0, 0, "", locMascara)
                End If

                ' The difference is shown relative to this row's own forecast. With 200 against
                ' 1000, column 7 shows "20.00".
                If Val(locRecPrevista) <> 0 And locvlDiferenca <> 0 Then
                    subXLSImprimeCelula(VB6Methods.Format6(locvlDiferenca / locRecPrevista * 100, "##0.00"), locLinhaXLS, 7, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 7, "D", 0, 0, "", 0, 0, "", locMascara)
                End If

            Else

                'Agrupa células Percentual.
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                ' Without percentages, each value cell is merged with the empty percentage cell
                ' beside it, so the row still spans seven columns.
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If

            ' Frames the seven columns of the row, then moves locLinhaXLS down one line for the
            ' next writer.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_RETANGULO, 2, , XL_BORDAINTERNA.XL_BORDA_UNICA)
            subXLSPulaLinha(1, locLinhaXLS)

            'Totais de receita.
            If snpRelatorio!cdCategoriaNivel2.Value = 0 Then
                ' The level-2 code is read from the record the cursor is on now, which is the
                ' merged record if a merge took place. Only level-2 code 0 rows add to the revenue
                ' totals.
                locvlPrevisto = locvlPrevisto + locRecPrevista
                locvlArrecadado = locvlArrecadado + locRecArrecadada
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the closing rows of the revenue block: the sum, any deficit, and the total. It can
    ''' raise locvlTotalPrevisto and locvlTotalArrecadado to the budgeted and committed amounts, so
    ''' later readers of these fields see the adjusted values.
    ''' </summary>
    Private Sub ResumoReceita()
        Dim locSuperDeficit As Decimal

        locSuperDeficit = 0
        locImprimeDeficit = False
        ' The sum row and the blank row after it appear only when both totals are nonzero.
        If locvlTotalPrevisto <> 0 And locvlTotalArrecadado <> 0 Then

            ' This row has no column 7 percentage, unlike the revenue rows.
            subXLSImprimeCelula("  Soma .........", locLinhaXLS, 1, "E")

            subXLSImprimeCelula(locvlTotalPrevisto / locValor, locLinhaXLS, 2, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)
            subXLSImprimeCelula(locvlTotalArrecadado / locValor, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)

            locvlDiferenca = locvlTotalPrevisto - locvlTotalArrecadado

            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)

            If glfPercentual Then

                If Val(locvlTotPrevisao) <> 0 And locvlTotalPrevisto <> 0 Then
                    subXLSImprimeCelula(VB6Methods.Format6(locvlTotalPrevisto / locvlTotPrevisao * 100, "##0.00"), locLinhaXLS, 3, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 3, "D", 0, 0, "", 0, 0, "", locMascara)
                End If

                If Val(locvlTotExecucao) <> 0 And locvlTotalArrecadado <> 0 Then
                    subXLSImprimeCelula(VB6Methods.Format6(locvlTotalArrecadado / locvlTotExecucao * 100, "##0.00"), locLinhaXLS, 5, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 5, "D", 0, 0, "", 0, 0, "", locMascara)
                End If

            Else
                'Agrupa células Percentual.
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If


            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_RETANGULO, 2, , XL_BORDAINTERNA.XL_BORDA_UNICA)
            subXLSPulaLinha(1, locLinhaXLS)

            ' This second framed row gets no values and acts as a blank separator. The same
            ' pattern follows the deficit and total rows.
            If Not glfPercentual Then
                'Agrupa células Percentual.
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_RETANGULO, 2, , XL_BORDAINTERNA.XL_BORDA_UNICA)
            subXLSPulaLinha(1, locLinhaXLS)

            'Temos déficit ou superavit?
        End If

        ' If the budgeted amount exceeds the forecast total, the gap is shown as a deficit under
        ' the forecast column. Example: budgeted 1200 against forecast 1000 prints 200.
        If locVlOrcado > locvlTotalPrevisto Then

            'Imprimir superavit ou déficit.
            subXLSImprimeCelula("    Déficit ........", locLinhaXLS, 1, "E")

            locvlDiferenca = locVlOrcado - locvlTotalPrevisto

            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 2, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)

            ' Raises the forecast total to the budgeted amount, 1000 becoming 1200, so the total
            ' row balances. locSuperDeficit adds the gap.
            locvlTotalPrevisto = locvlTotalPrevisto + locvlDiferenca
            locSuperDeficit = locSuperDeficit + locvlDiferenca


            locImprimeDeficit = True

        End If

        'Empenhado x arrecadado.

        If locvlEmpenhado > locvlTotalArrecadado Then

            'Imprimir superavit ou déficit.
            subXLSImprimeCelula("    Déficit ........", locLinhaXLS, 1, "E")

            ' No line has been skipped since the previous deficit, so this writes onto the same
            ' row. Column 1 is written again and the committed gap goes in column 4.
            locvlDiferenca = locvlEmpenhado - locvlTotalArrecadado

            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)

            ' Raises the collected total to the committed amount and subtracts the gap. With gaps
            ' of 200 and 100, the net 100 in column 6 matches the new difference on the total row.
            locvlTotalArrecadado = locvlTotalArrecadado + locvlDiferenca
            locSuperDeficit = locSuperDeficit - locvlDiferenca

            locImprimeDeficit = True

        End If

        ' The deficit row is closed and followed by a blank framed row only if at least one
        ' deficit was written.
        If locImprimeDeficit Then

            ' If the two gaps cancel out, column 6 is left empty rather than showing 0.
            If locSuperDeficit <> 0 Then
                subXLSImprimeCelula(locSuperDeficit / locValor, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)
            End If

            If Not glfPercentual Then
                'Agrupa células Percentual.
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_RETANGULO, 2, , XL_BORDAINTERNA.XL_BORDA_UNICA)
            subXLSPulaLinha(1, locLinhaXLS)

            If Not glfPercentual Then
                'Agrupa células Percentual.
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_RETANGULO, 2, , XL_BORDAINTERNA.XL_BORDA_UNICA)
            subXLSPulaLinha(1, locLinhaXLS)
        End If

        'TOTAL DAS RECEITAS.
        subXLSImprimeCelula("   Total das Receitas", locLinhaXLS, 1, "E")
        ' The totals here already include any deficit adjustments above. When percentages are on,
        ' columns 3, 5 and 7 are left empty on this row.
        subXLSImprimeCelula(locvlTotalPrevisto / locValor, locLinhaXLS, 2, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)
        subXLSImprimeCelula(locvlTotalArrecadado / locValor, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)

        ' Example: after raising the totals to 1200 and 1100, this writes 100.
        locvlDiferenca = locvlTotalPrevisto - locvlTotalArrecadado
        subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "D", locMascara)

        If Not glfPercentual Then
            'Agrupa células Percentual.
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_RETANGULO, 2, , XL_BORDAINTERNA.XL_BORDA_UNICA)
        subXLSPulaLinha(1, locLinhaXLS)

        If Not glfPercentual Then
            'Agrupa células Percentual.
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_RETANGULO, 2, , XL_BORDAINTERNA.XL_BORDA_UNICA)
        subXLSPulaLinha(1, locLinhaXLS)
    End Sub

    ' Imprime Relatório.
    Public Sub ImprimeRelatoriosAnexo12(ByVal parMesInicial As String, _
            ByVal parMesFinal As String, _
            ByVal parGrupoUnidadeGestoras As objGrupoUnidadeGestora, _
            ByVal parPaginaInicial As String, _
            ByVal parCdUG As String, _
            ByVal parValoresEmMilhares As Boolean, _
            ByVal parImprimePercentual As Boolean, _
            ByVal parImprimeRestos As Boolean, _
            ByVal parImprimeTransferencias As Boolean, _
            ByVal parFormaApresentarIntraorcamentarias As Short, _
            ByVal parModeloImprimir As enumAnexo12Modelo,
            Optional ByVal parTipoGeracao As enuAnexosTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela,
            Optional ByVal parNivel As Short = 3,
            Optional ByVal parSeparaQuadroSaldoExercicioAnterior As Boolean = False,
            Optional ByVal parSeparaQuadrosRestosProcENaoProc As Boolean = False,
            Optional ByVal parRetornaNivelNoSQL As Boolean = False,
            Optional ByVal parCodigoMoeda As Integer = 0)

        ' Resets the module accumulators before any model printer runs. locRecPrevista,
        ' locVlOrcado and locvlEmpenhado are not reset here.
        locvlArrecadado = 0
        locvlPrevisto = 0
        locvlDiferenca = 0
        locvlTotalArrecadado = 0
        locvlTotalPrevisto = 0
        locRecArrecadada = 0
        locvlTotExecucao = 0
        locvlTotPrevisao = 0
        locImprimeSuperavit = False
        locImprimeDeficit = False

        locdsTitulo1 = "Anexo 12 - Balanço Orçamentário AUDESP"
        locdsTitulo2 = ""
        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locdsComentario3 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0

        locIndiceLinha = 0
        glfNivel = parNivel
        glfSeparaQuadroSaldoExercicioAnterior = parSeparaQuadroSaldoExercicioAnterior
        glfSeparaQuadrosRestosProcENaoProc = parSeparaQuadrosRestosProcENaoProc
        glfRetornaNivelNoSQL = parRetornaNivelNoSQL

        glfTipoGeracao = parTipoGeracao
        ' XML and container output both set the container flag. Screen and PDF output leave it
        ' off.
        glfUtilizaContainer = (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML OrElse glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoContainer)

        glfModelo = parModeloImprimir
        glfMilhares = parValoresEmMilhares
        glfPercentual = parImprimePercentual
        glfRestos = parImprimeRestos
        glfTransferencias = parImprimeTransferencias
        glfPaginaInicial = parPaginaInicial
        glfCdUG = parCdUG
        glfFormaApresentarIntra = parFormaApresentarIntraorcamentarias

        glfDataInicial = parMesInicial
        glfDataFinal = parMesFinal

        glfPreencheCorFundo = False

        glfCodigoMoeda = parCodigoMoeda

        ' The currency check runs only after every glf option has been stored. So an early exit
        ' still leaves those fields changed, but prints nothing.
        glfMoedaUtilizaCotacao = fugMoedaPossuiCotacao(glfCodigoMoeda)

        If glfMoedaUtilizaCotacao Then
            If fugMoedaPossuiCotacaoPeriodoInformado(glfCodigoMoeda, CDate(glfDataInicial), CDate(glfDataFinal)) Then
                'Obtém a cotação média para conversão dos valores.
                glfCotacaoMoedaMedia = fugCalculaCotacaoMoeda(glfCodigoMoeda, CDate(glfDataInicial), CDate(glfDataFinal))
                ' Formats the average rate to four decimals. With Option Strict Off, the resulting
                ' string is converted back on assignment to the field.
                glfCotacaoMoedaMedia = Format(glfCotacaoMoedaMedia, "0.0000")
            Else
                ' The method stops with only a message when the period has no rate, so no model
                ' printer is called.
                supSMsgBox("A moeda selecionada não possui cotação para o período informado.", vbOKOnly + vbExclamation)
                Exit Sub
            End If
        End If

        clsGrupoUnidadeGestora = parGrupoUnidadeGestoras

        ' Screen output from exercise 2020 onward always uses the 2020 layout, whatever model was
        ' chosen. Other outputs use the 2016 layout for the 2013 or 2016 model, or for XML, PDF or
        ' container output. Everything else gets the layout up to 2012.
        If glbExercicio >= 2020 AndAlso glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela Then
            ImprimeModelo2020()
        ElseIf glfModelo = enumAnexo12Modelo.enmModelo2013 OrElse glfModelo = enumAnexo12Modelo.enmModelo2016 OrElse glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML OrElse glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoPDF OrElse glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoContainer Then
            ImprimeModelo2016()
        Else
            ImprimeModeloAte2012()
        End If

    End Sub

End Module
