' Two routines print the revenue and expense comparison for the budget balance report, one for the
' current layout and one for the older layout. Both first look up the institution type of the
' selected management unit or unit group, and they stop quietly if that lookup fails.
' ImprimeModelo2020 gathers the data into containers through a transfer object and hands them to a
' designer report. ImprimeModelo2016 builds a control string of layout tags and opens a chain of
' revenue and expense recordsets into module-level variables. It then prints through
' ImprimeRelatorio2016 and closes the recordsets afterwards.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Module modAnexo12


    Private Sub ImprimeModelo2020()

        Dim objProgresso As New clsProgresso
        Dim objRelDev As New clsRelatorioDesenvolvimento
        Dim contAssinaturas As New clsContainer
        Dim contReceita As New clsContainer
        Dim contDespesa As New clsContainer
        Dim contRestos As New clsContainer

        Dim lstrAssinaturas As String
        Dim lstrUrlLogo As String
        Dim lstrmsgSimboloMoeda As String

        ' Uses the numeric value of the unit code, so any leading zeros or spaces in glfCdUG do
        ' not reach the query. If no row is found, inGrupo becomes -1.
        Dim tb_codigo As String = "SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = " & Val(glfCdUG)
        inGrupo = supValorSQL(tb_codigo, 0, glbDatabaseMvtoODBC, "inGrupoUnidadeGestora", -1)

        ' Code "9999" takes the institution type from the creation unit. Any other code appends
        ' inGrupo after IN, so inGrupo serves as the list of member unit codes.
        If glfCdUG = "9999" Then
            tb_codigo = "SELECT idTipoInstituicao FROM UnidadeGestora WHERE cdUnidadeGestora = " & glbCdUgCriacao
        Else
            tb_codigo = "SELECT idTipoInstituicao FROM UnidadeGestora WHERE cdUnidadeGestora IN " & inGrupo
        End If

        ' A successful open (True or -1) negates to zero, so the body runs only when the recordset
        ' opened.
        If (Not supCreateRecordset(tb_codigo, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSnapShot, glbPlataforma)) = 0 Then

            ' Only the current row is read, so when a group has several units, the institution
            ' type comes from the first one returned.
            Dim locInstituicao = glbSnapShot("idTipoInstituicao").Value

            glfPeriodo = fugRetornaDescricaoPeriodo(VB6Methods.CDate6(glfDataInicial), VB6Methods.CDate6(glfDataFinal))

            objProgresso.BotaoCancela = False
            objProgresso.TipoImagem = enuImagemProgresso.eOK
            objProgresso.Titulo = "Aguarde"
            objProgresso.Mensagem(1) = "Carregando Dados..."
            objProgresso.MostraJanela()

            sugProcessaEventos()

            ' The group flag here comes from clsGrupoUnidadeGestora, not from the inGrupo value
            ' just queried, and the model is fixed to the current layout.
            Dim objAnexoDto As New RelAnexo12MGDto With {
                .unidadeGestora = glfCdUG,
                .inGrupo = clsGrupoUnidadeGestora.inGrupoUnidadeGestora,
                .cdUgCriacao = glbCdUgCriacao,
                .uFPrefeitura = glbUFPrefeitura,
                .instituicao = locInstituicao,
                .formaApresentarIntra = glfFormaApresentarIntra,
                .exercicio = glbExercicio,
                .prefixoPPA = glbPrefixoPPA,
                .retornaNivelNoSQL = glfRetornaNivelNoSQL,
                .dataMovimento = VariaveisGlobais.glbDtMovimento,
                .dataInicial = glfDataInicial,
                .dataFinal = glfDataFinal,
                .modelo = enumAnexo12Modelo.eAtual,
                .nivel = glfNivel,
                .dataBaseMvtoODBC = glbDatabaseMvtoODBC,
                .dataBaseMvto = glbDatabaseMvtoODBC,
                .dataBase = glbDatabaseMvtoODBC,
                .milhares = glfMilhares,
                .cotacaoMoedaMedia = glfCotacaoMoedaMedia
            }

            Dim objDadosAnexo As RelAnexo12ContainerDto = PreencherContainersQuadrosAnexo12(objAnexoDto)

            ' Adjustment lines are added to each of the four lists before the emptiness test
            ' below, so that test sees the lists as they stand after these calls.
            funGeraLinhaAjusteReceita(objDadosAnexo.DadosReceita)
            funGeraLinhaAjusteDespesa(objDadosAnexo.DadosDespesa)
            funGeraLinhaAjusteRestosPNP(objDadosAnexo.DadosRestosPNP)
            funGeraLinhaAjusteRestosPP(objDadosAnexo.DadosRestosPP)

            ' The report is abandoned only when all four sections are empty. One non-empty list is
            ' enough to continue.
            If objDadosAnexo.DadosReceita.Count <= 0 AndAlso
                objDadosAnexo.DadosDespesa.Count <= 0 AndAlso
                objDadosAnexo.DadosRestosPNP.Count <= 0 AndAlso
                objDadosAnexo.DadosRestosPP.Count <= 0 Then
                supSMsgBox("Não existem informações a serem impressas", 64)
                objProgresso.EscondeJanela()
                Exit Sub
            End If

            Dim locCabecalho = RetornarCabecalhoRelatorio(glfPaginaInicial, glfTipoGeracao)

            lstrUrlLogo = RecuperarCaminhoFiguraRelatorio(103)

            ' The progress window is hidden before the signatures are published and the report is
            ' built, so later prompts are not covered by it.
            objProgresso.EscondeJanela()

            lstrmsgSimboloMoeda = modImpressaoRelatorios.ImprimeSimboloMoeda(glfCodigoMoeda, glfMilhares)

            ' Signatories are published only when the currency does not use a quotation.
            If Not glfMoedaUtilizaCotacao Then
                lstrAssinaturas = fugPublicaTB(lstrAssinaturas, glbExercicio, 4, 6, 11, glfDataInicial, glfDataFinal, glfCdUG)
            End If

            ' The same report code is passed here as to the logo lookup and the signatory
            ' publishing, so all three read the same report configuration.
            objRelDev = fugCreateDevReport(103,
                                              "BalancoOrcamentarioAnexo12.mrt",
                                              glfCdUG,
                                              CDate(glfDataInicial),
                                              CDate(glfDataFinal),
                                              "",
                                              , False, glfCotacaoMoedaMedia, 0, #12/30/1899#)

            ' The variables and containers are set only when publishing the signatories succeeds.
            ' Otherwise the routine ends and no report is shown.
            If modImpressaoRelatorios.FugPublicarAssinantesRelatorio(objRelDev, 103, glfCdUG, lstrAssinaturas) Then

                objRelDev.ConfiguraVariavel("dlTitulo", "Comparativo de Receita e Despesa")
                objRelDev.ConfiguraVariavel("nrPaginaInicial", glfPaginaInicial)
                objRelDev.ConfiguraVariavel("quadroRestosHabilitado", glfRestos)
                objRelDev.ConfiguraVariavel("dsUG", clsGrupoUnidadeGestora.cdGrupoUnidadeGestora & " - " & clsGrupoUnidadeGestora.dsGrupoUnidadeGestora)
                objRelDev.ConfiguraVariavel("dsPeriodo", glfPeriodo)
                objRelDev.ConfiguraVariavel("dsCaminhoLogo", lstrUrlLogo)

                ' The restos flag goes to the template twice: as the boolean above and as the text
                ' "S" or "N" here.
                objRelDev.ConfiguraVariavel("imprimeRestos", IIf(glfRestos, "S", "N"))

                ' Positive values print with group separators, negatives print in parentheses, and
                ' zero prints as a dash. For example, -1234.56 shows as (1,234.56), or without
                ' decimals in thousands mode.
                objRelDev.ConfiguraVariavel("dsMascara", IIf(glfMilhares, "{0:#,##0;(#,##0);- }", "{0:#,##0.00;(#,##0.00);- }"))

                ' When glfFormaApresentarIntra is 3, " não" is inserted, so the note says that
                ' intra-budget items were not counted.
                objRelDev.ConfiguraVariavel("dsComputo", "As Receitas e Despesas Intraorçamentárias" & If(glfFormaApresentarIntra = 3, " não", "") & " foram consideradas para computo dos valores deste anexo")

                objRelDev.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

                objRelDev.ConfiguraVariavel("dsSimboloMoeda", lstrmsgSimboloMoeda)

                'Adicionar os containers necessários
                AdicionarContainersQuadrosAnexo12(objDadosAnexo, objRelDev)

                objRelDev.MostraRelatorio()

            End If

        End If

    End Sub

    Private Sub ImprimeModelo2016()

        Dim lstrAssinaturas As String = ""
        Dim locDe As Date
        Dim locAte As Date
        ' The XML section counter is reset at the start of each run, because it is module-level
        ' state.
        glfQuadroXML = 0

        Dim GeraXML = ""
        ' PDF and container generation add the "<Direto=3>" directive to the control string. Other
        ' output types leave it out.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoPDF Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoContainer Then
            GeraXML = "<Direto=3>"
        End If

        lstrAssinaturas = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:01,00><CI:01,00><ORIENT:2><REPETE:04>" & GeraXML & "<PGINICIAL=" & glfPaginaInicial & ">"
        ' If numbering starts after page 1, the right header shows only the current page.
        ' Otherwise it shows "page X of Y".
        If Val(glfPaginaInicial) > 1 Then
            lstrAssinaturas = lstrAssinaturas & "<CABECALHODIREITO=Página: <@PaginaAtual@>>"
        Else
            lstrAssinaturas = lstrAssinaturas & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>>"
        End If

        ' Both ends are widened to whole months of glbExercicio. For example, day 15 of month 3
        ' through day 10 of month 5 becomes the first day of month 3 through the last day of month
        ' 5.
        locDe = VB6Methods.CDate6("01" & "/" & Month(CDate(glfDataInicial)) & "/" & glbExercicio)
        locAte = VB6Methods.CDate6(fugRetornaUltimoDiaMes(CDate("01" & "/" & Month(CDate(glfDataFinal)) & "/" & glbExercicio)))

        ' Unlike the current layout, signatories here are published for the widened month range,
        ' not the raw dates.
        lstrAssinaturas = fugPublicaTB(lstrAssinaturas, glbExercicio, 4, 6, 11, locDe, locAte, glfCdUG)

        ' Spreadsheet output must register its signatories and initialise the workbook. Either
        ' failure restores the cursor and stops. Container output skips both and fixes the page
        ' length at 78 lines.
        If Not glfUtilizaContainer Then
            If Not FugPublicarAssinantesRelatorio(103, glfCdUG, enuTipoSaidaRelatorio.enuExcel, lstrAssinaturas) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not supXLSInicializaRelatorio(103, lstrAssinaturas, True) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        Else
            glbnrLinhasPorPagina = 78
        End If

        'OBTER A INFORMACAO DA INSTITUICAO
        Dim tb_codigo As String = "SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = " & Val(glfCdUG)
        inGrupo = supValorSQL(tb_codigo, 0, glbDatabaseMvtoODBC, "inGrupoUnidadeGestora", -1)

        If glfCdUG = "9999" Then
            tb_codigo = "SELECT idTipoInstituicao FROM UnidadeGestora WHERE cdUnidadeGestora = " & glbCdUgCriacao
        Else
            tb_codigo = "SELECT idTipoInstituicao FROM UnidadeGestora WHERE cdUnidadeGestora IN " & inGrupo
        End If

        If (Not supCreateRecordset(tb_codigo, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSnapShot, glbPlataforma)) = 0 Then
            ' Declared as Short, so the value read from the recordset is converted to an integer
            ' type.
            Dim locInstituicao As Short

            locInstituicao = glbSnapShot("idTipoInstituicao").Value

            glfPeriodo = fugRetornaDescricaoPeriodo(VB6Methods.CDate6(glfDataInicial), VB6Methods.CDate6(glfDataFinal))

            ' Thousands mode picks a different spreadsheet number format code than full-value
            ' mode.
            If glfMilhares Then
                locMascaraXLS = 1
            Else
                locMascaraXLS = 11
            End If

            glbFuncao = "Anexo 12 - Balanço Orçamentário"
            glbServico = "Relatório: " & glfPeriodo

            ' The report is produced only when the usage log entry is recorded.
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then

                tb_codigo = "SELECT * FROM ConfiguracaoRelatorio "
                tb_codigo = tb_codigo & " WHERE ConfiguracaoRelatorio.cdRelatorio = " & 103
                If Not supCreateRecordset(tb_codigo, 0, glbDatabase, glbDataBaseODBC, enuSnapShot, glbPlataforma, snpConfiguracaoRelatorio) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' If no configuration row exists, the margin, comment and footer variables keep
                ' whatever values they already held. The recordset is closed either way.
                If Not snpConfiguracaoRelatorio.EOF Then
                    locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                    locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
                    locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
                    locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
                    locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
                    locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                    locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
                End If
                snpConfiguracaoRelatorio.Close()

                ' The scale of 1 or 1000 is paired with a mask that shows decimals only when
                ' values are not in thousands.
                locValor = 1
                locMascara = "####,###,###,##0.00"
                If glfMilhares Then
                    locValor = 1000
                    locMascara = "####,###,###,##0"
                End If

                ' XML generation for the "MS" state uses its own revenue query. All other cases
                ' use the standard one.
                If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glbUFPrefeitura = "MS" Then
                    tb_codigo = funMontaSQLModelo2015_Receitas_XML_PCA_MS()
                Else
                    tb_codigo = funMontaSQLModelo2015_Receitas()
                End If

                If (Not supCreateRecordset(tb_codigo, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSnapShot, glbPlataforma, snpReceita)) = 0 Then

                    ' Institution type 1 also loads indirect revenues and records whether any
                    ' exist, and later it loads the expense reduction set.
                    If locInstituicao = 1 Then

                        tb_codigo = funMontaSQLModelo2015_ReceitasIndiretas(locInstituicao)
                        If Not supCreateRecordset(tb_codigo, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSnapShot, glbPlataforma, snpReceitaIndireta) Then
                            Exit Sub
                        Else
                            locPossuiReceitasIndiretas = Not snpReceitaIndireta.EOF
                        End If

                    End If

                    ' The flag is cleared before the Receita211 queries, so a value left by a
                    ' previous run does not carry over.
                    glfExisteReceitaCorrecao = False

                    tb_codigo = funMontaSQLModelo2015_Receita211()

                    If (Not supCreateRecordset(tb_codigo, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSnapShot, glbPlataforma, snpReceita211)) = 0 Then

                        tb_codigo = funMontaSQLModelo2015_Receita211Correcao()

                        If (Not supCreateRecordset(tb_codigo, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSnapShot, glbPlataforma, snpReceita211Correcao)) = 0 Then

                            ' The expense query depends on the institution type. Failure restores
                            ' the cursor and ends the routine.
                            tb_codigo = funMontaSQLModelo2015_Despesas(locInstituicao)

                            If Not supCreateRecordset(tb_codigo, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSnapShot, glbPlataforma, snpDespesa) Then
                                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                Exit Sub
                            End If

                            If locInstituicao = 1 Then

                                tb_codigo = funMontaSQLModelo2015_DespesasReduz()

                                If Not supCreateRecordset(tb_codigo, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuSnapShot, glbPlataforma, snpDespesaReduz) Then
                                    Exit Sub
                                End If

                            End If

                            ' Refinancing data is loaded only when the movement year is after
                            ' 2003. The matching Close below checks the same condition, so that
                            ' recordset is closed only when this path opened it.
                            If Year(VariaveisGlobais.glbDtMovimento) > 2003 Then
                                MontaSQLRefinanciamento(locInstituicao)
                            End If

                            ' Printing reads the module-level recordsets opened above, which is
                            ' why the closing calls come only after it returns.
                            ImprimeRelatorio2016(locInstituicao)

                            ' The revenue references are cleared and the recordsets closed, so the
                            ' next run starts without data left from this one.
                            glfReceita = Nothing
                            glfReceitaIndireta = Nothing
                            snpReceita.Close()

                            snpReceita211.Close()
                            snpDespesa.Close()
                            snpDespesa46.Close()
                            snpDespesa46Correcao.Close()
                            snpReceita211Correcao.Close()
                            If Year(VariaveisGlobais.glbDtMovimento) > 2003 Then
                                snpReceitaRefinan.Close()
                            End If
                        End If

                    End If
                End If

            End If
        End If
    End Sub

End Module
