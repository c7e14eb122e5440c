' Builds the simplified fiscal management report as an Excel sheet for a four-month or six-month
' period. GerarRelatorio copies its arguments into class fields, checks the period and saves the
' computed personnel expenses. It then calls ImprimeXLS and afterwards deletes the consolidated
' personnel rows. ImprimeXLS writes the title block and then the sections in a fixed order: net
' current revenue, personnel expense, debt, guarantees and credit operations by fiscal year,
' remaining payables for December, then the closing text. Every section writes at the shared row
' cursor locLinhaXLS and advances it, and glfQuadroXLS names the block being written. When no
' report is being generated, CalculaReceitaCorrenteLiquida records the revenue figures in
' glfDivergenciasRCL for comparison.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RGF_ANEXO06



    ''' <summary>
    ''' Entry point. The arguments are copied into glf fields because ImprimeXLS and the other
    ''' methods of this partial class read only the fields. The period must span exactly three
    ''' months ending in 4, 8 or 12 (a four-month period) or five months ending in 6 or 12 (a
    ''' semester). For example, 5 to 8 gives "2º Quadrimestre", 7 to 12 gives "2º Semestre", and 2
    ''' to 7 is rejected with a message before any data is saved.
    ''' </summary>
    Public Sub GerarRelatorio(ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByVal parUGRPPS As String, ByVal parUG As Short, ByVal parMilhares As Boolean, ByVal parCdRelatorio As Short, ByVal parGeraRelatorio As Boolean, Optional ByVal parReceitasCorrentes As clsContainer = Nothing, Optional ByVal parResumoLimites As clsContainer = Nothing, Optional ByVal parRestoAPagar As clsContainer = Nothing, Optional ByVal parOpcaoListar As Short = 0, Optional ByVal parOpcaoModoGeracao As Short = 1, Optional ByVal parnrSaltoLinhas As Short = 0, Optional ByVal pardsComentario1 As String = "", Optional ByVal pardsComentario2 As String = "", Optional ByVal pardsComentario3 As String = "", Optional ByVal paridImprimeRodape As String = "", Optional ByVal parDivergenciaRCL As clsContainer = Nothing, Optional ByVal parSICONFI As Boolean = False)
        glfDsComentario1 = pardsComentario1
        glfDsComentario2 = pardsComentario2
        glfDsComentario3 = pardsComentario3
        glfNrSaltoLinhas = parnrSaltoLinhas
        glfIdImprimeRodape = paridImprimeRodape
        glfOpcaoModoGeracao = parOpcaoModoGeracao
        glfOpcaoListar = parOpcaoListar
        glfDtMesInicial = pardtMesInicial
        glfDtMesFinal = pardtMesFinal
        glfUGRPPS = parUGRPPS
        glfUG = parUG
        glfGeracaoRelatorio = parGeraRelatorio
        glfCdRelatorio = parCdRelatorio
        glfMilhares = parMilhares
        glfReceitasCorrentes = parReceitasCorrentes
        glfResumoLimites = parResumoLimites
        glfRestoAPagar = parRestoAPagar
        glfDivergenciasRCL = parDivergenciaRCL
        glfContadorLinha = 0
        ' locValor is the divisor for the amounts in column 2 of ImprimeDespesaPessoal and is set
        ' to 1 here whatever the thousands option is; glfLocMilhares separately holds 1000 or 1.
        locValor = 1

        ' In thousands mode, whole-number masks and Excel format 1 are used; otherwise two
        ' decimals and format 3. ImprimeDespesaPessoal passes locMascaraXLS as the cell format.
        If glfMilhares Then
            glfLocMilhares = 1000
            locMascara = "###,###,###,###,##0"
            locMascaraXLS = 1
        Else
            glfLocMilhares = 1
            locMascara = "####,###,###,##0.00"
            locMascaraXLS = 3
        End If

        ' End month 13, end month 0, or an end month before the start month (for example 3 with a
        ' start of 4) stops here.
        If Val(glfDtMesFinal) < 1 Or Val(glfDtMesFinal) > 12 Or Val(glfDtMesFinal) < Val(glfDtMesInicial) Then
            modSULIB.supSMsgBox("Mês final inválido!", 48)
            Exit Sub
        End If

        ' Only the span and the end month are tested, so the start month is implied. For example,
        ' 9 to 12 is the third four-month period, and 1 to 4 is the first.
        If Val(glfDtMesFinal) - Val(glfDtMesInicial) = 3 Then
            If Val(glfDtMesFinal) = 4 Then
                glfdsMesExtenso = "1º Quadrimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            ElseIf Val(glfDtMesFinal) = 8 Then
                glfdsMesExtenso = "2º Quadrimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            ElseIf Val(glfDtMesFinal) = 12 Then
                glfdsMesExtenso = "3º Quadrimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            Else
                modSULIB.supSMsgBox("Mês final inválido, não é um quadrimestre!", 48)
                Exit Sub
            End If
        ElseIf Val(glfDtMesFinal) - Val(glfDtMesInicial) = 5 Then
            If Val(glfDtMesFinal) = 6 Then
                glfdsMesExtenso = "1º Semestre de " & Year(VariaveisGlobais.glbDtMovimento)
            ElseIf Val(glfDtMesFinal) = 12 Then
                glfdsMesExtenso = "2º Semestre de " & Year(VariaveisGlobais.glbDtMovimento)
            Else
                modSULIB.supSMsgBox("M1174 - Mês final inválido, não é um semestre!", 48)
                Exit Sub
            End If
        Else
            modSULIB.supSMsgBox("Mês final inválido, não é um quadrimestre ou semestre.", 48)
            Exit Sub
        End If

        ' A non-empty RPPS unit list from the shared function replaces the parUGRPPS argument.
        If VBLibrary.VB6Methods.Len6(modFuncoesGerais.funRetornaUGsRPPS()) > 0 Then
            glfUGRPPS = modFuncoesGerais.funRetornaUGsRPPS()
        End If

        ' glfOpcaoListar selects the branch: 0 executive, 1 legislative, 2 all. Any other value
        ' leaves Poder at its default. The expenses for the movement year are loaded and written
        ' to the database before the sheet is built.
        Dim objGastos As New objGastosPessoal
        If glfOpcaoListar = 0 Then
            objGastos.Poder = enumPoder.Executivo
        ElseIf glfOpcaoListar = 1 Then
            objGastos.Poder = enumPoder.Legislativo
        ElseIf glfOpcaoListar = 2 Then
            objGastos.Poder = enumPoder.Todos
        End If
        objGastos.Ano = CShort(Year(VariaveisGlobais.glbDtMovimento))
        objGastos.CarregarDadosMemoria()
        objGastos.GravarValoresBanco(True)
        objGastos = Nothing

        ' An early Exit Sub inside ImprimeXLS returns here, so the deletion below still runs. A
        ' rejected period never reaches this point, so nothing was saved to delete.
        ImprimeXLS(parSICONFI)

        ' Removes the consolidated personnel-expense rows, all accounts, for glbExercicio, which
        ' were written by GravarValoresBanco above.
        modFuncoesRelacionamentos.subExcluirGastosPessoal(CStr(0), CShort(Val(modConstantesGerais.glbExercicio)), ConstantesRGFAnexo01.EnumTipoDespesaComPessoal.Consolidado, ConstantesRGFAnexo01.EnumContaGastosComPessoal.Todas)
    End Sub

    ''' <summary>
    ''' Writes the sheet from the fields set by GerarRelatorio and must run after them. The title
    ''' block and page setup are written only when glfGeracaoRelatorio is True, but the data load
    ''' and revenue calculation always run.
    ''' </summary>
    Public Sub ImprimeXLS(Optional ByVal parSICONFI As Boolean = False)
        Dim locDsPoder As String = ""
        Dim locParametros As String = ""

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        locDsPoder = ""
        ' Institution type 2 always gets the legislative suffix. Otherwise option 1 gives
        ' legislative, option 0 gives executive, and option 2 gives no suffix.
        If modConstantesGerais.glbTipoInstituicao = 2 Then
            locDsPoder = "  -  Poder Legislativo"
        ElseIf glfOpcaoListar = 1 Then
            locDsPoder = "  -  Poder Legislativo"
        ElseIf glfOpcaoListar = 0 Then
            locDsPoder = "  -  Poder Executivo"
        End If

        ' The period runs from the first day of the start month to the last day of the end month
        ' of glbExercicio. For example, 5 to 8 covers the whole of months 5 through 8.
        Dim locDtInicial As Date = VBLibrary.VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & modConstantesGerais.glbExercicio)
        Dim locDtFinal As Date = modCalendario.fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & modConstantesGerais.glbExercicio))

        ' The page header shows "page X of Y" with the date and time, and the left footer comes
        ' from ObterInformacoesRodape. fugPublicaTB then extends the string with the exercise, the
        ' period dates and the unit.
        locParametros = "<ME:01,50><MD:00,50><MS:01,50><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:07>"
        locParametros &= "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"
        locParametros = locParametros & "<RODAPEESQUERDO=" & modImpressaoRelatorios.ObterInformacoesRodape() & ">>"
        locParametros = modImpressaoRelatorios.fugPublicaTB(locParametros, CShort(modConstantesGerais.glbExercicio), 4, 4, 7, CStr(locDtInicial), CStr(locDtFinal), glfUG)

        If glfGeracaoRelatorio Then
            ' If either publishing the signatories or starting the workbook fails, nothing is
            ' written. Because OrElse is used, the workbook is not started when the first call
            ' fails.
            If Not modImpressaoRelatorios.FugPublicarAssinantesRelatorio(glfCdRelatorio, glfUG, enuTipoSaidaRelatorio.Excel, locParametros) OrElse Not modSUEXCEL.supXLSInicializaRelatorio(glfCdRelatorio, locParametros, False) Then
                Exit Sub
            End If

            modSUEXCEL.supXLSTratadorEventos(New clsXLSTrataEventos())

            ' The title lines start at row 2. Each is merged across columns 1 to 3 and advances
            ' one row. The period line advances two rows, which leaves a blank row before the
            ' legal reference.
            locLinhaXLS = 2
            subXLSImprimeCelula(UCase(glbGenericas.NomeCliente & " - " & modConstantesGerais.glbUFPrefeitura & locDsPoder), locLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("RELATÓRIO DE GESTÃO FISCAL", locLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("DEMONSTRATIVO SIMPLIFICADO DO RELATÓRIO DE GESTÃO FISCAL", locLinhaXLS, 1, "E", 0, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", locLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula(UCase(glfdsMesExtenso), locLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
            subXLSPulaLinha(2, locLinhaXLS)

            ' The legal reference text depends on the fiscal year. The unit label below goes on
            ' the same row, in column 3.
            If modConstantesGerais.glbExercicio >= 2015 Then
                subXLSImprimeCelula("LRF, Art. 48 - Anexo 6", locLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "")
            Else
                subXLSImprimeCelula("LRF, Art. 48 - Anexo VII", locLinhaXLS, 1, "E", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "")
            End If

            If glfMilhares Then
                subXLSImprimeCelula("R$ Milhares", locLinhaXLS, 3, "D", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "")
            Else
                subXLSImprimeCelula("R$ 1,00", locLinhaXLS, 3, "D", 0, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "")
            End If
            subXLSPulaLinha(1, locLinhaXLS)
        End If

        ' The data must be loaded before the revenue calculation, and the revenue must be computed
        ' before any section that prints percentages of it.
        BuscaDadosAnexo03RGF(parSICONFI)
        CalculaReceitaCorrenteLiquida(True)

        glfQuadroXLS = 1
        ' From 2015 onward, and outside the IARO system, printing follows glfGeracaoRelatorio and
        ' glfValoresRCLPadrao. Otherwise the revenue block is always printed with the second flag
        ' set to False.
        If modConstantesGerais.glbExercicio >= 2015 And Not glfEhSistemaIARO Then
            ImprimeReceitaCorrenteLiquida(glfGeracaoRelatorio, glfValoresRCLPadrao, 0)
        Else
            ImprimeReceitaCorrenteLiquida(True, False, 0)
        End If

        glfQuadroXLS = 2
        ImprimeDespesaPessoal()

        ' Debt, guarantees and credit operations appear only for institution type 1 and when the
        ' legislative branch alone is not selected. The credit operations version depends on the
        ' year: 2017 uses _2017, 2018 and 2019 use _2018, 2020 and 2021 use _2020 (for example
        ' 2021 fails both the <2020 and the >=2022 tests), and 2022 onward uses _2022.
        If modConstantesGerais.glbTipoInstituicao = 1 AndAlso glfOpcaoListar <> 1 Then
            If modConstantesGerais.glbExercicio >= 2017 Then
                ImprimeDivida_2017()
                ImprimeGarantias()
                If modConstantesGerais.glbExercicio = 2017 Then
                    ImprimeOperacoesCredito_2017()
                ElseIf modConstantesGerais.glbExercicio < 2020 Then
                    ImprimeOperacoesCredito_2018(parSICONFI)
                ElseIf modConstantesGerais.glbExercicio >= 2022 Then
                    ImprimeOperacoesCredito_2022(parSICONFI)
                Else
                    ImprimeOperacoesCredito_2020(parSICONFI)
                End If
            Else
                ImprimeDivida()
                ImprimeGarantias()
                ImprimeOperacoesCredito()
            End If
        End If

        ' Remaining payables are printed only when the period ends in December. With option 2,
        ' both executive and legislative flags are False.
        If Val(glfDtMesFinal) = 12 Then
            glfQuadroXLS = 3
            subImprimeRestosAPagar(locLinhaXLS, glfDtMesFinal, glfOpcaoListar = 0, glfOpcaoListar = 1)
        End If

        subXLSPulaLinha(1, locLinhaXLS)

        ' Unified or centralized databases use glbCdUgCriacao as the unit, and others use 9999.
        ' When no additional information is printed (False is returned), the final comments are
        ' printed instead.
        If Not modImpressaoRelatorios.fugImprimeInformacaoAdicionalRelatorio(CShort(If(modConstantesGerais.glbFormaContabilizacao = enuTipoBaseDados.Unificada Or modConstantesGerais.glbFormaContabilizacao = enuTipoBaseDados.Centralizada, modConstantesGerais.glbCdUgCriacao, CObj(9999))), glfCdRelatorio, enuTipoSaidaRelatorio.Excel, VBLibrary.VB6Methods.CDate6("01/" & glfDtMesInicial & "/" & modConstantesGerais.glbExercicio), modCalendario.fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & modConstantesGerais.glbExercicio)), locLinhaXLS, 3, Nothing, 80, enuOrientacao.Retrato, False, 0, 0, #12/30/1899#) Then
            ImprimeComentarioFinal()
        End If

        modSUEXCEL.supXLSAjustaColuna(1, 55)
        ' Column 2 is 40 wide from 2021 onward and 18 before that.
        If modConstantesGerais.glbExercicio >= 2021 Then
            modSUEXCEL.supXLSAjustaColuna(2, 40)
        Else
            modSUEXCEL.supXLSAjustaColuna(2, 18)
        End If
        modSUEXCEL.supXLSAjustaColuna(3, 18)

        ' Page margins and orientation come from the modSUEXCEL globals. The workbook is then
        ' finalized.
        modSUEXCEL.supXLSAjustaPagina(modSUEXCEL.glbnrMargemEsquerda, modSUEXCEL.glbnrMargemDireita, modSUEXCEL.glbnrMargemSuperior, modSUEXCEL.glbnrMargemInferior, modSUEXCEL.glbnrMargemCabecSuperior, modSUEXCEL.glbnrMargemCabecInferior, modSUEXCEL.glbnrOrientacao, 0)
        modSUEXCEL.supXLSFinalizaRelatorio(modSUEXCEL.glbQuebraPagina, "", "", False, True)

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' In comparison mode (glfGeracaoRelatorio False), the revenue is first computed with the last
    ''' flag True and stored as an "RF" row. If glfValoresRCLPadrao is set, the method stops there.
    ''' Otherwise it is computed again and stored as a "SICONFI" row. In report mode, only the
    ''' second computation runs and nothing is recorded. glfDivergenciasRCL must therefore be
    ''' supplied whenever glfGeracaoRelatorio is False.
    ''' </summary>
    Private Sub CalculaReceitaCorrenteLiquida(Optional ByVal parGeraRelatorio As Boolean = True)
        If Not glfGeracaoRelatorio Then
            modAnexo03_RREO.subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, locVlReceitaAtu, locVlReceitaAnt, locVlReceitaAno, True)
            ImprimeReceitaCorrenteLiquida(True, True, 0)
            glfDivergenciasRCL.Insert()
            glfDivergenciasRCL.FieldByName("TipoDado").Value = "RF"
            glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF06"
            glfDivergenciasRCL.FieldByName("Valor1").Value = glfValorRCL
            If glfValoresRCLPadrao Then
                Exit Sub
            End If
        End If

        modAnexo03_RREO.subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, locVlReceitaAtu, locVlReceitaAnt, locVlReceitaAno, glfGeracaoRelatorio)
        ImprimeReceitaCorrenteLiquida(glfGeracaoRelatorio, True, 0)

        If Not glfGeracaoRelatorio Then
            glfDivergenciasRCL.Insert()
            glfDivergenciasRCL.FieldByName("TipoDado").Value = "SICONFI"
            glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF06"
            glfDivergenciasRCL.FieldByName("Valor1").Value = glfValorRCL
        End If
    End Sub

    ''' <summary>
    ''' Writes a gray header row followed by one row each for the total, the maximum limit, the
    ''' prudential limit and, from 2018, the alert limit. Each finished row gets vertical inner
    ''' borders, and the last row written also gets a bottom border. Amounts in column 2 are divided
    ''' by locValor, and the percentages go in column 3.
    ''' </summary>
    Public Sub ImprimeDespesaPessoal()
        subXLSImprimeCelula("DESPESA COM PESSOAL", locLinhaXLS, 1, "C", 8, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0, "")
        subXLSImprimeCelula("VALOR", locLinhaXLS, 2, "C", 8, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0, "")
        If modConstantesGerais.glbExercicio <= 2017 Then
            subXLSImprimeCelula("% SOBRE A RCL", locLinhaXLS, 3, "C", 8, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0, "")
        Else
            subXLSImprimeCelula("% SOBRE A RCL AJUSTADA", locLinhaXLS, 3, "C", 8, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Cinza, "", XL_FORMATO.Geral, "", False, 0, "")
        End If
        modSUEXCEL.supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 3, XL_BORDAEXTERNA.SuperiorInferior, 0, 0, XL_BORDAINTERNA.Vertical, 0, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
        subXLSPulaLinha(1, locLinhaXLS)

        subXLSImprimeCelula("Despesa Total com Pessoal DTP", locLinhaXLS, 1, "E", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "20")
        subXLSImprimeCelula(locValorRCLDespesaComPessoalValorDTP / locValor, locLinhaXLS, 2, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", CType(locMascaraXLS, XL_FORMATO), "", False, 0, "")
        ' The total percentage is sent as text formatted to two decimals, while the limit rows
        ' pass their raw percentage values.
        subXLSImprimeCelula(VBLibrary.VB6Methods.Format6(locValorDespesaComPessoalPercentualDTP, "##0.00", 0, 0), locLinhaXLS, 3, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Valor, "", False, 0, "")
        subXLSPulaLinha(1, locLinhaXLS)
        modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 0, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

        subXLSImprimeCelula("Limite Máximo (incisos I,II e III, art. 20 da LRF) - " & VBLibrary.VB6Methods.Format6(locValorDespesaComPessoalPercentualLimiteMaximo, "##0.00", 0, 0) & "%", locLinhaXLS, 1, "E", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "30")
        subXLSImprimeCelula(locValorDespesaComPessoalValorLimiteMaximo / locValor, locLinhaXLS, 2, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", CType(locMascaraXLS, XL_FORMATO), "", False, 0, "")
        subXLSImprimeCelula(locValorDespesaComPessoalPercentualLimiteMaximo, locLinhaXLS, 3, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Valor, "", False, 0, "")
        subXLSPulaLinha(1, locLinhaXLS)
        modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 0, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

        subXLSImprimeCelula("Limite Prudencial (" & Chr(167) & " único, art. 22 da LRF) - " & VBLibrary.VB6Methods.Format6(locValorRCLDespesaComPessoalPercentualLimitePrudencial, "##0.00", 0, 0) & "%", locLinhaXLS, 1, "E", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "40")
        subXLSImprimeCelula(locValorDespesaComPessoalValorLimitePrudencial / locValor, locLinhaXLS, 2, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", CType(locMascaraXLS, XL_FORMATO), "", False, 0, "")
        subXLSImprimeCelula(locValorRCLDespesaComPessoalPercentualLimitePrudencial, locLinhaXLS, 3, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Valor, "", False, 0, "")
        subXLSPulaLinha(1, locLinhaXLS)

        ' The prudential row gets its vertical borders here only when the alert row follows.
        ' Before 2018, the prudential row is the last row and gets its borders from the final call
        ' below.
        If modConstantesGerais.glbExercicio >= 2018 Then
            modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Vertical, 0, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
            subXLSImprimeCelula("Limite de Alerta (inciso II do §1º do art. 59 da LRF) - " & VBLibrary.VB6Methods.Format6(locValorDespesaComPessoalPercentualLimiteAlerta, "##0.00", 0, 0) & "%", locLinhaXLS, 1, "E", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0, "400")
            subXLSImprimeCelula(locValorRCLDespesaComPessoalValorLimiteAlerta / locValor, locLinhaXLS, 2, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", CType(locMascaraXLS, XL_FORMATO), "", False, 0, "")
            subXLSImprimeCelula(locValorDespesaComPessoalPercentualLimiteAlerta, locLinhaXLS, 3, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Valor, "", False, 0, "")
            subXLSPulaLinha(1, locLinhaXLS)
        End If

        ' locLinhaXLS - 1 is always the last row written, whether that is the alert row or the
        ' prudential row.
        modSUEXCEL.supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.Inferior, 0, 0, XL_BORDAINTERNA.Vertical, 0, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
    End Sub

End Class
