' Builds the health-spending blocks of a revenue and expense annex and writes them into an Excel
' sheet. Each printing routine fills or positions a global recordset, walks it from first record
' to EOF, and writes cells at the shared row counter locLinhaXLS. Money values are divided by
' locValor and formatted with locMascaraXLS; percentages are written undivided. While rows are
' written, glfQuadroXML is set to a block number, and it is reset to -1 afterwards. Errors are not
' rethrown; each routine catches them and shows a translated critical message box. The percentage
' routine relies on both apuration recordsets being moved to their last record first.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.clsXLCabecalho

Imports Torravo.CP.clsDespesas
Imports Torravo.CP.clsReceitas

Partial Public Module modAnexo12Receitas

    ''' <summary> 
    ''' Retorna o Fonte e Destinação das Despesas executadas com Recursos de Transferências de Recursos de Outros Entes.
    ''' Como a regra entrou em vigor em 2013 não existe para Exercícios anteriores.
    ''' </summary>
    Private Function FunRetornarFontesDestinacao(parExercicio As Integer) As String

        ' Starts at 0. The loop keeps the last key, in dictionary enumeration order, that is not
        ' greater than parExercicio. If the keys were added in ascending year order, this is the
        ' latest rule in force. For example, with keys 2013 and 2015, year 2014 gives 2013 and
        ' year 2016 gives 2015.
        Dim vnrAnoEncontrado As Integer
        For Each Key As Integer In ContantesModAnexo12Receitas.cntsDicFonteRecursosDespesasExecutadasRecursosTransferênciasRecursosOutrosEntes.Keys
            If Key <= parExercicio Then
                vnrAnoEncontrado = Key
            End If
        Next
        ' Nothing on an Integer is 0, so this branch means no key matched, as for year 2010 with
        ' keys 2013 and 2015. In that case the earliest rule is used, so Item below is always
        ' called with an existing key.
        If vnrAnoEncontrado = Nothing Then
            vnrAnoEncontrado = ContantesModAnexo12Receitas.cntsDicFonteRecursosDespesasExecutadasRecursosTransferênciasRecursosOutrosEntes.Keys.Min
        End If
        Return ContantesModAnexo12Receitas.cntsDicFonteRecursosDespesasExecutadasRecursosTransferênciasRecursosOutrosEntes.Item(vnrAnoEncontrado)

    End Function

    ''' <summary>
    ''' Copies every row of glfDespesaTotaisComSaudeExecutadas into the glfQUADRO_6 container.
    ''' Column 0 gets the description and columns 3 to 8, 10 and 11 get the amounts and percentages;
    ''' column 9 is left untouched.
    ''' </summary>
    Private Sub subGerarContainer_Quadro9()
        Dim vntLinha As Integer

        Try
            ' Paired with LoadIndex after the loop, so the scan with MoveFirst/MoveNext is
            ' bracketed by a save and a restore of the recordset's index.
            glfDespesaTotaisComSaudeExecutadas.SaveIndex()
            glfDespesaTotaisComSaudeExecutadas.MoveFirst()
            Do While Not glfDespesaTotaisComSaudeExecutadas.EOF
                ' Source rows are placed below the container rows already in use, with an offset
                ' of 112: nrLinha 1 lands on container row 113, nrLinha 5 on row 117.
                vntLinha = glfDespesaTotaisComSaudeExecutadas.FieldByName("nrLinha").AsInteger + 112
                subSetaValores(glfQUADRO_6, 0, vntLinha, glfDespesaTotaisComSaudeExecutadas.FieldByName("dsLinha").AsString, True)
                subSetaValores(glfQUADRO_6, 3, vntLinha, glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcado").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 4, vntLinha, glfDespesaTotaisComSaudeExecutadas.FieldByName("vlOrcadoAtualizado").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 5, vntLinha, glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaEmpenhada_l").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 6, vntLinha, glfDespesaTotaisComSaudeExecutadas.FieldByName("Percl").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 7, vntLinha, glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaLiquidada_m").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 8, vntLinha, glfDespesaTotaisComSaudeExecutadas.FieldByName("Percm").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 10, vntLinha, glfDespesaTotaisComSaudeExecutadas.FieldByName("vlDespesaPaga").AsCurrency, False)
                subSetaValores(glfQUADRO_6, 11, vntLinha, glfDespesaTotaisComSaudeExecutadas.FieldByName("PercDespPaga").AsCurrency, False)
                glfDespesaTotaisComSaudeExecutadas.MoveNext()
            Loop
            glfDespesaTotaisComSaudeExecutadas.LoadIndex()
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the "by subfunction" health-expense table. Detail rows are written inside the loop,
    ''' and the total row is written after it with style 1 and a full border.
    ''' </summary>
    Private Sub subImprimeDespesasPorSubfuncao()

        Try
            subXLSPulaLinha(2, locLinhaXLS)
            subCabecalhoDespesa("DESPESAS COM SAÚDE", "(Por Subfunção)")
            ' The container must be filled before MoveFirst, because the loop reads
            ' glfDespesaSubfuncao directly.
            subAlimentaContainerDespesasPorSubfuncao()

            glfDespesaSubfuncao.MoveFirst()
            glfQuadroXML = 6
            Do While Not glfDespesaSubfuncao.EOF

                ' Leaves the loop at the first row flagged as total and keeps the cursor on it.
                ' Lines after the loop read that same record to print the closing total row.
                If glfDespesaSubfuncao.FieldByName("idTotalGeral").AsInteger Then
                    Exit Do
                End If

                subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("dsLinha").AsString, locLinhaXLS, 2, "J", locFonteXLS, 0, "", 0, 0, "E", 0, "", False, 0)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

                ' Monetary columns are scaled by locValor. The Percl and Percm columns below are
                ' written as stored, with the percentage format.
                subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
                subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
                subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
                subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("Percl").AsCurrency, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", XL_FORMATO.Percentual, "", False, 0)
                subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency / locValor, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
                subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("Percm").AsCurrency, locLinhaXLS, 9, "D", locFonteXLS, 0, "", 0, 0, "", XL_FORMATO.Percentual, "", False, 0)
                ' Only when the report ends in month 12 is vlInscricaoRP written into column 10,
                ' merged with column 11, and column 9 given an extra border.
                If Val(glfnrMesFinal) = 12 Then

                    subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency, locLinhaXLS, 10, "D", locFonteXLS, 0, "", 0, 0, "", XL_FORMATO.Percentual, "", False, 0)
                    subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11, 0, False)
                    subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, XL_SIMPLES, -4138, 0, 0, 0, 0, 0, 0)
                End If
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_INTERNO, -4138, 0, 0, 0)
                ' The row counter advances after each detail row. The total row printed after the
                ' loop therefore lands on the next free row.
                subXLSPulaLinha(1, locLinhaXLS)

                glfDespesaSubfuncao.MoveNext()

            Loop

            ' Total row: centered, style 1 and a fixed height of 20, with the same column layout
            ' as the detail rows.
            subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("dsLinha").AsString, locLinhaXLS, 1, "J", locFonteXLS, 1, "", 0, 0, "C", 0, "", False, 0)
            subXLSAjustaLinha(locLinhaXLS, 20)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
            subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("Percl").AsCurrency, locLinhaXLS, 7, "D", locFonteXLS, 1, "", 0, 0, "", XL_FORMATO.Percentual, "", False, 0)
            subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency / locValor, locLinhaXLS, 8, "D", locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("Percm").AsCurrency, locLinhaXLS, 9, "D", locFonteXLS, 1, "", 0, 0, "", XL_FORMATO.Percentual, "", False, 0)
            If Val(glfnrMesFinal) = 12 Then

                subXLSImprimeCelula(glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency, locLinhaXLS, 10, "D", locFonteXLS, 1, "", 0, 0, "", XL_FORMATO.Percentual, "", False, 0)
                subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11, 0, False)
                subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, XL_SIMPLES, -4138, 0, 0, 0, 0, 0, 0)
                subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, XL_DIREITA, -4138, 0, 0, 0, 0, 0, 0)
                subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, XL_ESQUERDA, -4138, 0, 0, 0, 0, 0, 0)
            End If

            glfQuadroXML = -1
            ' External and internal borders on columns 1 to 9 of the total row close the table.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_EXTERNO, -4138, 0, XL_INTERNO, -4138, 0, 0, 0)

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the table of differences from an unmet limit. The routine fills the recordset, prints
    ''' its header, skips four rows, then writes one row per record into a layout of description in
    ''' columns 1–4, initial balance in 5, expenses in 6–7 and final balance in 8–9.
    ''' </summary>
    Private Sub subImprimeDifLimiteNaoCumprido()
        Dim vnuEstilo As XL_ESTILO

        Try
            subAlimentaDifLimiteNaoCumprido()
            subCabecalhoDifLimiteNaoCumprido()
            subXLSPulaLinha(4, locLinhaXLS)

            glfDifLimiteNaoCumprido.MoveFirst()
            glfQuadroXML = 5
            Do While Not glfDifLimiteNaoCumprido.EOF
                ' Unlike the subfunction table, the row is advanced before writing. When the loop
                ' ends, locLinhaXLS still points at the last written row, which is the row the
                ' closing border at the end uses.
                subXLSPulaLinha(1, locLinhaXLS)

                ' Rows flagged as total get style 1 and the others style 0. The style is applied
                ' to every cell of the row.
                If glfDifLimiteNaoCumprido.FieldByName("idTotalGeral").AsInteger = True Then
                    vnuEstilo = 1
                Else
                    vnuEstilo = 0
                End If
                subXLSImprimeCelula(glfDifLimiteNaoCumprido.FieldByName("dsLinha").AsString, locLinhaXLS, 2, "E", locFonteXLS, vnuEstilo, "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4, 0, False)

                subXLSImprimeCelula(glfDifLimiteNaoCumprido.FieldByName("vlSaldoInicial").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, vnuEstilo, "", 0, 0, "", locMascaraXLS, "", False, 0)
                subXLSImprimeCelula(glfDifLimiteNaoCumprido.FieldByName("vlDespesas").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, vnuEstilo, "", 0, 0, "", locMascaraXLS, "", False, 0)
                subXLSImprimeCelula(glfDifLimiteNaoCumprido.FieldByName("vlSaldoFinal").AsCurrency / locValor, locLinhaXLS, 8, "D", locFonteXLS, vnuEstilo, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9, 0, False)

                ' Inner borders cover columns 3 to 9 of each row. The final border call after the
                ' loop adds the outer right-hand edge on the last row only.
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_INTERNO, -4138, 0, 0, 0)

                glfDifLimiteNaoCumprido.MoveNext()
            Loop
            glfQuadroXML = -1
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_DIREITA, -4138, 0, XL_INTERNO, -4138, 0, 0, 0)

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Same layout and row-advance pattern as the unmet-limit table, applied to the cancelled RAP
    ''' control recordset after filling it and printing its header.
    ''' </summary>
    Private Sub subImprimeControleRAPCancelados()
        Dim vnuEstilo As XL_ESTILO
        Try
            subAlimentaControleRAPCancelados()
            subCabecalhoControleRAPCancelados()
            subXLSPulaLinha(4, locLinhaXLS)

            glfControleRAPCancelados.MoveFirst()
            glfQuadroXML = 5
            Do While Not glfControleRAPCancelados.EOF
                subXLSPulaLinha(1, locLinhaXLS)

                ' Total rows print with style 1 and the others with style 0, as in the unmet-limit
                ' table.
                If glfControleRAPCancelados.FieldByName("idTotalGeral").AsInteger = True Then
                    vnuEstilo = 1
                Else
                    vnuEstilo = 0
                End If
                subXLSImprimeCelula(glfControleRAPCancelados.FieldByName("dsLinha").AsString, locLinhaXLS, 2, "E", locFonteXLS, vnuEstilo, "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4, 0, False)

                subXLSImprimeCelula(glfControleRAPCancelados.FieldByName("vlSaldoInicial").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, vnuEstilo, "", 0, 0, "", locMascaraXLS, "", False, 0)
                subXLSImprimeCelula(glfControleRAPCancelados.FieldByName("vlDespesas").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, vnuEstilo, "", 0, 0, "", locMascaraXLS, "", False, 0)
                subXLSImprimeCelula(glfControleRAPCancelados.FieldByName("vlSaldoFinal").AsCurrency / locValor, locLinhaXLS, 8, "D", locFonteXLS, vnuEstilo, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9, 0, False)

                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, XL_INTERNO, -4138, 0, 0, 0)

                glfControleRAPCancelados.MoveNext()
            Loop
            glfQuadroXML = -1
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_DIREITA, -4138, 0, XL_INTERNO, -4138, 0, 0, 0)

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Computes the percentage of health spending over the apuration revenue from the current
    ''' record of each recordset. Callers must position both recordsets before the call.
    ''' </summary>
    Public Function funRetornaPercentualMinimoSaude() As Decimal
        Try
            ' When revenue is zero or negative, the division is skipped and the function returns
            ' the Decimal default 0. It also returns 0 when an error is caught.
            If glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency > 0 Then
                ' In month 12 the committed amount (column h) is used; in other months the settled
                ' amount (column i) is used. For example, 1,800,000 spent over 10,000,000 revenue
                ' gives 18, rounded with 2 decimals to 18.00.
                If glfnrMesFinal = 12 Then
                    funRetornaPercentualMinimoSaude = funArredondarPerc((glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency / glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency) * 100, 2)
                Else
                    funRetornaPercentualMinimoSaude = funArredondarPerc((glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_i").AsCurrency / glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency) * 100, 2)
                End If
            End If
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Prints two highlighted two-row blocks: the applied percentage against the 15% constitutional
    ''' floor, and the money difference from that floor. Both values are also stored in globals for
    ''' later use.
    ''' </summary>
    Private Sub subImprimePercentuaisDiferencas()

        Try

            glfQuadroXML = -1
            subXLSPulaLinha(2, locLinhaXLS)
            ' Moves both recordsets to their last record, because funRetornaPercentualMinimoSaude
            ' and the difference below read only the current record.
            glfReceitaApuracaoSaude.MoveLast()
            glfDespesaSaudeNaoComp.MoveLast()
            glfPercentualLimiteConstitucional = funRetornaPercentualMinimoSaude()

            ' Each block spans two sheet rows, with the label merged over columns 1–7 and the
            ' value merged over columns 8–9.
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 7, 0, False)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS + 1, 9, 0, False)
            glfQuadroXML = 3

            ' The printed formula names the same column the calculation uses: VIi before December
            ' and VIh in month 12.
            If glfnrMesFinal <> 12 Then
                subXLSImprimeCelula("PERCENTUAL DE APLICAÇÃO EM AÇÕES E SERVIÇOS PÚBLICOS DE SAÚDE SOBRE A RECEITA DE IMPOSTOS LÍQUIDA E TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS (VII%) = (VIi / IIIb x 100)" & funNumeroSobrescrito(6) & " - LIMITE CONSTITUCIONAL 15% " & funNumeroSobrescrito(4) & " e " & funNumeroSobrescrito(5), locLinhaXLS, 1, "J", locFonteXLS, 1, "", 0, XL_CINZA, "C", 0, "", False, 0)
            Else
                subXLSImprimeCelula("PERCENTUAL DE APLICAÇÃO EM AÇÕES E SERVIÇOS PÚBLICOS DE SAÚDE SOBRE A RECEITA DE IMPOSTOS LÍQUIDA E TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS (VII%) = (VIh / IIIb x 100)" & funNumeroSobrescrito(6) & " - LIMITE CONSTITUCIONAL 15% " & funNumeroSobrescrito(4) & " e " & funNumeroSobrescrito(5), locLinhaXLS, 1, "J", locFonteXLS, 1, "", 0, XL_CINZA, "C", 0, "", False, 0)
            End If

            subXLSImprimeCelula(glfPercentualLimiteConstitucional, locLinhaXLS, 8, "D", locFonteXLS, 1, "", 0, 0, "C", locMascaraXLS, "", False, 0)

            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 9, XL_EXTERNO, -4138, 0, XL_INTERNO, -4138, 0, 0, 0)


            ' The difference is spending minus 15% of revenue. For example, 1,800,000 − (15 ×
            ' 10,000,000) / 100 = 300,000. A negative result means the floor was not reached. If
            ' revenue is not positive, the global keeps whatever value it held before.
            If glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency > 0 Then

                If glfnrMesFinal = 12 Then
                    glfVlDifExecutadoLimiteMinConst = funArredondarPerc((glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency - (((15 * glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency) / 100))), 2)
                Else
                    glfVlDifExecutadoLimiteMinConst = funArredondarPerc((glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency - (((15 * glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency) / 100))), 2)
                End If
            End If

            ' Skipping three rows from the first block's top row leaves one blank row between the
            ' two-row blocks.
            subXLSPulaLinha(3, locLinhaXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 7, 0, False)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS + 1, 9, 0, False)

            If glfnrMesFinal = 12 Then
                subXLSImprimeCelula("VALOR REFERENTE À DIFERENÇA ENTRE O VALOR EXECUTADO E O LIMITE MÍNIMO CONSTITUCIONAL [VIh - (15 x IIIb) /100]" & funNumeroSobrescrito(6), locLinhaXLS, 1, "J", locFonteXLS, 1, "", 0, XL_CINZA, "C", 0, "", False, 0)
            Else
                subXLSImprimeCelula("VALOR REFERENTE À DIFERENÇA ENTRE O VALOR EXECUTADO E O LIMITE MÍNIMO CONSTITUCIONAL [VIi - (15 x IIIb) /100]" & funNumeroSobrescrito(6), locLinhaXLS, 1, "J", locFonteXLS, 1, "", 0, XL_CINZA, "C", 0, "", False, 0)
            End If

            subXLSImprimeCelula(glfVlDifExecutadoLimiteMinConst, locLinhaXLS, 8, "D", locFonteXLS, 1, "", 0, 0, "C", locMascaraXLS, "", False, 0)


            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 9, XL_EXTERNO, -4138, 0, XL_INTERNO, -4138, 0, 0, 0)

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Module
