Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO01

    Private Sub ImprimeLinhaTituloXLS()
        ' Cleared at entry. The first six columns below set it to -1 (the VB value of True) when
        ' their difference is nonzero. Columns 11–13 never set it.
        glfImprimeLinha = 0
        '------------------------------------------------------------------------------------------------------

        'Imprime Coluna 5
        glfVlCalculo = glfVlOrcadoIni - glfVlOrcadoIniR
        ' Every value cell follows this pattern: difference, divided by glfValor, bold when
        ' glfColuna = 1, formatted with glfMascaraXLS. Example: glfVlOrcadoIni 5000,
        ' glfVlOrcadoIniR 1000, glfValor 1000 writes 4 in column 4. In data mode this lands in the
        ' record the earlier label call created.
        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", glfMascaraXLS)
        ' Only a nonzero difference marks the row for printing. Zeros keep the flag at 0.
        If glfVlCalculo <> 0 Then glfImprimeLinha = -1

        'Imprime Coluna 6
        glfVlCalculo = glfVlCredAdic - glfVlCredAdicR
        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", glfMascaraXLS)
        If glfVlCalculo <> 0 Then glfImprimeLinha = -1

        'Imprime Coluna 7
        glfVlCalculo = glfVlOrcadoAno - glfVlOrcadoAnoR
        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", glfMascaraXLS)
        If glfVlCalculo <> 0 Then glfImprimeLinha = -1

        'Imprime Coluna 8
        glfVlCalculo = glfVlEmpenhadoBim - glfVlEmpenhadoBimR
        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", glfMascaraXLS)
        If glfVlCalculo <> 0 Then glfImprimeLinha = -1

        'Imprime Coluna 9
        glfVlCalculo = glfVlEmpenhadoAno - glfVlEmpenhadoAnoR
        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", glfMascaraXLS)
        If glfVlCalculo <> 0 Then glfImprimeLinha = -1

        'Imprime Coluna 10
        glfVlCalculo = glfVlLiquidadoBim - glfVlLiquidadoBimR
        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", glfMascaraXLS)
        If glfVlCalculo <> 0 Then glfImprimeLinha = -1

        'Imprime Coluna 11
        glfVlCalculo = glfVlLiquidadoAno - glfVlLiquidadoAnoR
        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", glfMascaraXLS)
        If glfVlCalculo <> 0 Then glfImprimeLinha = -1

        'Imprime Coluna 12 e 13 para exerc≤cio >= 2007
        If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
            ' This branch runs only when the movement year is 2007 or later and Val(glfDtMesFinal)
            ' is 12. It then fills columns 11–13. The other branch fills columns 11–12, so the
            ' last column shifts by one.
            glfVlCalculo = glfVlNaoProcessado - glfVlNaoProcessadoR
            Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", glfMascaraXLS)

            glfPercen = 0
            ' The percentage stays 0 when the net budget is zero, which avoids dividing by zero.
            ' Example: OrcadoAno 200, LiquidadoAno 120, NaoProcessado 30, all R values 0 gives
            ' (150)/200*100 = 75. The percentage is not scaled by glfValor and uses format 3
            ' instead of the mask.
            If glfVlOrcadoAno - glfVlOrcadoAnoR <> 0 Then glfPercen = ((glfVlLiquidadoAno + glfVlNaoProcessado) - (glfVlLiquidadoAnoR + glfVlNaoProcessadoR)) / (glfVlOrcadoAno - glfVlOrcadoAnoR) * 100
            Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", 3)

            ' The remainder is the budget minus (liquidated + not processed), net of the same R
            ' expression. With the numbers above it is 200 - 150 = 50, written as 50/glfValor.
            glfVlCalculo = (glfVlOrcadoAno - (glfVlLiquidadoAno + glfVlNaoProcessado)) - (glfVlOrcadoAnoR - (glfVlLiquidadoAnoR + glfVlNaoProcessadoR))
            Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", glfMascaraXLS)
        Else
            glfPercen = 0
            ' Same guard as the other branch, but without the NaoProcessado terms. Example:
            ' 120/200*100 = 60.
            If glfVlOrcadoAno - glfVlOrcadoAnoR <> 0 Then glfPercen = (glfVlLiquidadoAno - glfVlLiquidadoAnoR) / (glfVlOrcadoAno - glfVlOrcadoAnoR) * 100
            Call subXLSImprimeCelula(glfPercen, glfLinhaXLS, 11, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", 3)

            ' The remainder here ignores NaoProcessado. With the example values it is 200 - 120 =
            ' 80 before scaling.
            glfVlCalculo = (glfVlOrcadoAno - glfVlLiquidadoAno) - (glfVlOrcadoAnoR - glfVlLiquidadoAnoR)
            Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, IIf(glfColuna = 1, SULibrary.XL_ESTILO.xlNegrito, SULibrary.XL_ESTILO.xlNormal), "", SULibrary.enuIndiceCores.xlAutomatico, SULibrary.enuIndiceCores.xlAutomatico, "", glfMascaraXLS)
        End If

        'Salta a pr≤xima linha para imprimir
        If glfImprimeLinha <> 0 Then
            ' The row advances only when flagged. Otherwise glfLinhaXLS stays put and the next row
            ' is written over the same position. Borders then go on glfLinhaXLS - 1 because the
            ' increment has already happened. They span columns 3 to 13 or 12, using the same year
            ' and month test as the branch above so they match the columns actually filled.
            Call subXLSPulaLinha(1, glfLinhaXLS)

            'Poe Bordas na Linha impressa
            Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, IIf(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12), SULibrary.XL_BORDAEXTERNA.xlNenhum, 0, 0, SULibrary.XL_BORDAINTERNA.xlAutomatico, -4138)
        End If

        ' Every accumulator and its R pair is zeroed, so callers must reload them before the next
        ' call. Otherwise values would be written again or carried into the next row.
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
        glfVlOrcadoIniR = 0
        glfVlCredAdicR = 0
        glfVlOrcadoAnoR = 0
        glfVlEmpenhadoBimR = 0
        glfVlEmpenhadoAnoR = 0
        glfVlLiquidadoBimR = 0
        glfVlLiquidadoAnoR = 0
        glfVlNaoProcessadoR = 0

        ' The flag is left cleared, so no caller sees a stale "print" state.
        glfImprimeLinha = 0
    End Sub

    ''' <summary>
    ''' parLinha is ByRef, so the caller's row counter changes in both modes. In report mode the
    ''' library moves it. In data mode it simply adds the increment, for example 10 with increment 1
    ''' becomes 11, so row numbers stay in step between the two modes.
    ''' </summary>
    Private Sub subXLSPulaLinha(ByVal parIncremento As Short, ByRef parLinha As Integer)

        If glfGeracaoRelatorio = True Then
            Call SULibrary.modSUEXCEL.supXLSPulaLinha(parIncremento, parLinha)
        Else
            parLinha = parLinha + parIncremento
        End If

    End Sub

    ''' <summary>
    ''' In data mode every formatting argument is dropped. Only the content, row and column reach
    ''' subInsereContainer, and the table is chosen by the shared glfQuadroXLS rather than by a
    ''' parameter.
    ''' </summary>
    Private Sub subXLSImprimeCelula(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short, Optional ByVal parAlinhamento As String = "", Optional ByVal parTamFonte As Short = 0, Optional ByVal parEstiloFonte As SULibrary.XL_ESTILO = SULibrary.XL_ESTILO.xlNormal, Optional ByVal parNomeFonte As String = "", Optional ByVal parCorFonte As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.xlAutomatico, Optional ByVal parCorFundo As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.xlAutomatico, Optional ByVal parAlinhaVertical As String = "", Optional ByVal parFormato As SULibrary.XL_FORMATO = SULibrary.XL_FORMATO.xlTexto, Optional ByVal parFormatoPersonalizado As String = "", Optional ByVal parRetornoAutomatico As Boolean = False, Optional ByVal parRecuo As Short = 0)

        If glfGeracaoRelatorio = True Then
            Call SULibrary.modSUEXCEL.supXLSImprimeCelula(parConteudo, parLinha, parColuna, parAlinhamento, parTamFonte, parEstiloFonte, parNomeFonte, parCorFonte, parCorFundo, parAlinhaVertical, parFormato, parFormatoPersonalizado, parRetornoAutomatico, parRecuo)
        Else
            Call subInsereContainer(glfQuadroXLS, parConteudo, parLinha, parColuna)
        End If

    End Sub

    ''' <summary>
    ''' Merging has no effect in data mode. Row and column positions still count in report mode
    ''' only.
    ''' </summary>
    Private Sub subXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parOrientacao As Short = SULibrary.XL_ORIENTACAO_TEXT.xlNaoGirado, Optional ByVal parAutoAjustarAltura As Boolean = False)
        If glfGeracaoRelatorio = True Then
            Call SULibrary.modSUEXCEL.supXLSAgrupaCelulas((parLinhaInicial), parColunaInicial, (parLinhaFinal), parColunaFinal, parOrientacao, parAutoAjustarAltura)
        End If
    End Sub

    ''' <summary>
    ''' Borders are applied only when a spreadsheet is being generated. In data mode the call is a
    ''' no-op.
    ''' </summary>
    Private Sub subXLSPoeBordas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parBeirada As SULibrary.XL_BORDAEXTERNA = SULibrary.XL_BORDAEXTERNA.xlNenhum, Optional ByVal parEspessura As Short = 0, Optional ByVal parEstiloBorda As Short = 0, Optional ByVal parInterna As SULibrary.XL_BORDAINTERNA = SULibrary.XL_BORDAINTERNA.xlNenhum, Optional ByVal parEspessuraInterna As Short = 0, Optional ByVal parEstiloBordaInterna As Short = 0, Optional ByVal parCorBorda As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.xlAutomatico, Optional ByVal parCorBordaInterna As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.xlAutomatico)
        If glfGeracaoRelatorio = True Then
            Call SULibrary.modSUEXCEL.supXLSPoeBordas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parBeirada, parEspessura, parEstiloBorda, parInterna, parEspessuraInterna, parEstiloBordaInterna, parCorBorda, parCorBordaInterna)
        End If
    End Sub

    ''' <summary>
    ''' parLinha is ByRef so the library can reset the row after a page break. In data mode the
    ''' counter is left unchanged.
    ''' </summary>
    Private Sub subXLSNovaPagina(ByRef parLinha As Integer)

        If glfGeracaoRelatorio = True Then
            Call SULibrary.modSUEXCEL.supXLSNovaPagina(parLinha)
        End If

    End Sub

    ''' <summary>
    ''' Column widths matter only to the spreadsheet, so this is skipped in data mode.
    ''' </summary>
    Private Sub subXLSAjustaColuna(ByVal parColuna As Short, Optional ByVal parLargura As Double = 0)
        If glfGeracaoRelatorio = True Then
            Call SULibrary.modSUEXCEL.supXLSAjustaColuna(parColuna, parLargura)
        End If
    End Sub

    ''' <summary>
    ''' Page margins, orientation and scaling are forwarded only in report mode.
    ''' </summary>
    Private Sub subXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, Optional ByVal parMargemDireita As Double = 0, Optional ByVal parMargemSuperior As Double = 0, Optional ByVal parMargemInferior As Double = 0, Optional ByVal parMargemCabecSuperior As Double = 0, Optional ByVal parMargemCabecInferior As Double = 0, Optional ByVal parOrientacao As Short = SULibrary.XL_ORIENTACAO_PAPEL.xlNaoGirado, Optional ByVal parReduzTamanho As Short = 0)
        If glfGeracaoRelatorio = True Then
            Call SULibrary.modSUEXCEL.supXLSAjustaPagina(parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior, parOrientacao, parReduzTamanho)
        End If
    End Sub

    ''' <summary>
    ''' Finishing steps (page breaks, title, header) are only forwarded in report mode. Nothing is
    ''' flushed or closed in data mode.
    ''' </summary>
    Private Sub subXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As String = "", Optional ByVal parTitulo As String = "", Optional ByVal parNomeCliente As String = "", Optional ByVal parCentralizarPagina As Boolean = False, Optional ByVal parImprimirCabecalho As Boolean = True)
        If glfGeracaoRelatorio = True Then
            Call SULibrary.modSUEXCEL.supXLSFinalizaRelatorio(parQuebraPagina, parTitulo, parNomeCliente, parCentralizarPagina, parImprimirCabecalho)
        End If
    End Sub

    ''' <summary>
    ''' This is the only public wrapper, but it follows the same rule: cells are painted only in
    ''' report mode.
    ''' </summary>
    Public Sub subXLSPintaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Short, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Short, Optional ByVal parCorFundo As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.xlAutomatico, Optional ByVal parSombreamento As Short = 0)

        If glfGeracaoRelatorio = True Then
            Call SULibrary.modSUEXCEL.supXLSPintaCelulas(parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal, parCorFundo, parSombreamento)
        End If

    End Sub

    ''' <summary>
    ''' parQuadroXML selects one of four tables. A column of 3 or less starts a new record with
    ''' Insert and stores the label. Any later column writes into field index parColuna - 1 of that
    ''' current record, so column 4 fills field 3. A table that is Nothing is skipped silently.
    ''' </summary>
    Private Sub subInsereContainer(ByVal parQuadroXML As Short, ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Short)
        'variavel parLinha ser≤ usada para ver se o conteudo deve ser salvo na tabla

        Select Case parQuadroXML
            ' The table gets dsLinha and nrLinha from the label call. Values that IsNumeric6
            ' rejects are stored as 0, so a failed division result does not stop the load.
            Case 1  'Adiciona itens no quadro Receitas Orcament†rias
                If Not glfReceitasOrcamentarias Is Nothing Then

                    If parColuna <= 3 Then
                        glfReceitasOrcamentarias.Insert()
                        'Salva o nome da linha
                        glfReceitasOrcamentarias.FieldByName("dsLinha").AsString = parConteudo
                        'Salva o n£mero da linha
                        glfReceitasOrcamentarias.FieldByName("nrLinha").AsString = parLinha
                    Else
                        'Salva os valores da linha
                        If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                            'Ocorreu ainda erro em divisao de valores
                            glfReceitasOrcamentarias.Field(parColuna - 1).AsCurrency = 0
                        Else
                            ' CDec converts the numeric content to Decimal before it is stored as
                            ' currency.
                            glfReceitasOrcamentarias.Field(parColuna - 1).AsCurrency = CDec(parConteudo)
                        End If
                    End If
                End If

            ' This handles the same steps as case 1 for the second table, including storing
            ' nrLinha.
            Case 2 'Adiciona itens no quadro Despesas Orcament†rias
                If Not glfDespesasOrcamentarias Is Nothing Then
                    'Salva o nome da linha
                    If parColuna <= 3 Then
                        glfDespesasOrcamentarias.Insert()
                        'Salva o nome da linha
                        glfDespesasOrcamentarias.FieldByName("dsLinha").AsString = parConteudo
                        'Salva o n£mero da linha
                        glfDespesasOrcamentarias.FieldByName("nrLinha").AsString = parLinha
                    Else
                        'Salva os valores da linha
                        If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                            'Ocorreu ainda erro em divisao de valores
                            glfDespesasOrcamentarias.Field(parColuna - 1).AsCurrency = 0
                        Else
                            glfDespesasOrcamentarias.Field(parColuna - 1).AsCurrency = CDec(parConteudo)
                        End If
                    End If
                End If

            ' Cases 3 and 4 store only dsLinha, so their records carry no row number.
            Case 3  'Adiciona itens no quadro Receitas Intra-OrÁamentatias
                If Not glfReceitasIntra Is Nothing Then
                    'Salva o nome da linha
                    If parColuna <= 3 Then
                        glfReceitasIntra.Insert()
                        'Salva o nome da linha
                        glfReceitasIntra.FieldByName("dsLinha").AsString = parConteudo
                    Else
                        'Salva os valores da linha
                        If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                            'Ocorreu ainda erro em divisao de valores
                            glfReceitasIntra.Field(parColuna - 1).AsCurrency = 0
                        Else
                            glfReceitasIntra.Field(parColuna - 1).AsCurrency = CDec(parConteudo)
                        End If
                    End If
                End If

            ' This follows the same pattern as case 3 for the fourth table.
            Case 4  'Adiciona itens no quadro Despesas Intra-OrÁamentatias
                If Not glfDespesasIntra Is Nothing Then
                    'Salva o nome da linha
                    If parColuna <= 3 Then
                        glfDespesasIntra.Insert()
                        'Salva o nome da linha
                        glfDespesasIntra.FieldByName("dsLinha").AsString = parConteudo
                    Else
                        'Salva os valores da linha
                        If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                            'Ocorreu ainda erro em divisao de valores
                            glfDespesasIntra.Field(parColuna - 1).AsCurrency = 0
                        Else
                            glfDespesasIntra.Field(parColuna - 1).AsCurrency = CDec(parConteudo)
                        End If
                    End If
                End If

            ' Any other glfQuadroXLS value is ignored, so cells for it are discarded without
            ' error.
            Case Else
        End Select

    End Sub

End Class
