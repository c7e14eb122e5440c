' Builds a cash-flow demonstration report (five quadros) for a management unit or a group of
' units, either on screen or as a PDF. GerarRelatorioDemonstrativoFluxoCaixaPdf2021 turns the
' requested unit code into a comma-separated list and hands it to ImprimeRelatoriosAnexo18.
' ImprimeRelatoriosAnexo18 sets the module-level glf* filters, loads current-year containers and,
' optionally, prior-year ones, fills the report variables and quadro containers, and then
' publishes. The funLinhaNN functions build parenthesised SQL filter fragments from
' NaturezaReceitaRegraSRV. They read glfIntraorcamentarias, so they depend on that global being
' set first.
Imports Torravo.UI.BI
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary
Imports SUControls
Imports VisualBasic6_Support
Imports VBLibrary

Partial Module modAnexo18

#Region " Métodos Gerais "


    ''' <summary>
    ''' PDF entry point. It always requests both PCASP flags, quadros P and 1, intra-budget revenue,
    ''' and removal of zero lines, and starts numbering at page 1.
    ''' </summary>
    Public Sub GerarRelatorioDemonstrativoFluxoCaixaPdf2021(parFiltro As RelAnexo18MGDto)
        Dim mySQL As String
        Dim RecCorreto As DAORecordset
        Dim parInGrupoUnidadeGestora As String

        Dim buscaUG As New clsContainer

        Try

            ' Codes from 9000 upward, except 9999, are treated as groups and replaced by their
            ' inGrupoUnidadeGestora list. For example, "9001" queries cdGrupoUnidadeGestora =
            ' 9001. Codes below 9000, and 9999, are kept as given.
            parInGrupoUnidadeGestora = parFiltro.UnidadeGestora
            If Val(parFiltro.UnidadeGestora) >= 9000 AndAlso Val(parFiltro.UnidadeGestora) <> 9999 Then
                mySQL = $"SELECT inGrupoUnidadeGestora FROM grupoUnidadeGestora where cdGrupoUnidadeGestora = {CLng(Val(parFiltro.UnidadeGestora))}"
                ' If the group lookup fails, the report is abandoned silently, since
                ' supConsultaSQL is expected to handle its own messaging.
                If Not supConsultaSQL(mySQL, 0, glbDatabaseMvtoODBC, RecCorreto) Then Exit Sub
                parInGrupoUnidadeGestora = CStr(RecCorreto("inGrupoUnidadeGestora").Value)
            End If

            mySQL = ""
            mySQL = mySQL & "  SELECT DISTINCT cdUnidadeGestora FROM PPAUnidadeGestora "
            mySQL = mySQL & "   WHERE cdUnidadeGestora < 9000 "
            ' A value of 9999 means no unit restriction, so the IN clause is left out and every
            ' active unit below 9000 is listed.
            If parInGrupoUnidadeGestora <> "9999" Then
                mySQL = mySQL & $"AND cdUnidadeGestora In ({parInGrupoUnidadeGestora})"
            End If
            ' The correlated subquery keeps only each unit's latest validity row dated on or
            ' before 1 January of glbExercicio. With glbExercicio 2021, the cutoff is 01/01/2021
            ' in the format funSQLAjustaData produces.
            mySQL = mySQL & "    AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAUnidadeGestora X  "
            mySQL = mySQL & "                       WHERE X.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora "
            mySQL = mySQL & $"                        AND X.dtVigencia <= {funSQLAjustaData($"01/01/{glbExercicio}")}) "
            mySQL = mySQL & $"   AND idSituacao = {0}"

            buscaUG.LoadFromSQL(mySQL, glbDataBasePAODBC)
            buscaUG.MoveFirst()
            ' If no active unit matches, the global falls back to the raw requested code.
            ' Otherwise it becomes the joined list, such as "101,102,205", which is later wrapped
            ' in parentheses for IN clauses.
            If buscaUG.EOF Then
                glfINUnidadeGestora = parFiltro.UnidadeGestora
            Else
                glfINUnidadeGestora = buscaUG.FieldByName("cdUnidadeGestora").Join(",")
            End If

            ImprimeRelatoriosAnexo18(parFiltro.ExercicioAnterior, True, True, buscaUG, $"({glfINUnidadeGestora})", parFiltro.UnidadeGestora, parFiltro.DescUnidadeGestora, "Exercício", False, 1, parFiltro.DataInicial, parFiltro.DataFinal, False, True, True, False, False, False, False, True, enuAnexosTipoGeracao.eGeracaoPDF, False, parFiltro.CaminhoGeracaoPDF, parFiltro.DiretorioExecutavel)

        Catch ex As Exception
            ' Errors are shown in a critical message box and not rethrown, so callers cannot tell
            ' that generation failed.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region " Variáveis e funções de Geração do Anexo "

    ''' <summary>
    ''' Orchestrates the whole report. Filters go into glf* globals, current-year data is loaded,
    ''' prior-year ("EA") data is loaded or copied, report variables are configured, the five
    ''' quadros are built, and the result is shown or written. parBuscaUG is ByRef and may be
    ''' cleared and reloaded here.
    ''' </summary>
    Public Sub ImprimeRelatoriosAnexo18(parValoresAnoAnterior As Boolean, parAnteriorPCASP As Boolean, parAtualPCASP As Boolean, ByRef parBuscaUG As clsContainer, parinGrupoUnidadeGestora As String, parCdUG As String, pardsUnidadegestora As String, pardsMesExtenso As String, parValoresMilhares As Boolean, parNrPaginaInicial As Int16, parDataInicial As Date, parDataFinal As Date, parSemIntraOFSS As Boolean, parQuadro0 As Boolean, parQuadro1 As Boolean, parQuadro2 As Boolean, parQuadro3 As Boolean, parQuadro4 As Boolean, parConsiderarEstornos As Boolean, parIntraorcamentarias As Boolean, Optional ByVal parTipoGeracao As enuAnexosTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela, Optional ByVal parContasSemMovimento As Boolean = True, Optional parCaminhoGeracaoPDF As String = "", Optional parCaminhoAppPath As String = "")
        Dim myTexto As String = ""
        Dim myUG As New clsContainer
        Dim pesquisadeparaug As New clsContainer

        Dim myGraph As clsRelatorioDesenvolvimento
        Dim sql As String = ""
        Dim locRelData As New clsContainer
        Dim locDesembolsos As New clsContainer
        Dim locIntragovernamentais As New clsContainer
        Dim locDesembolsoJurosDividaExterna As New clsContainer
        Dim locDesembolsoJurosDividaInterna As New clsContainer
        Dim locDesembolsoOutrosEncargosDivida As New clsContainer
        Dim locDesembolsoAquisicaoAtivo As New clsContainer
        Dim locDesembolsoConcessaoEmprestimo As New clsContainer
        Dim locIngressosAlienacaoBens As New clsContainer
        Dim locIngressosAmortizacaoEmprestimos As New clsContainer
        Dim locSaldoContasCaixa As New clsContainer

        Dim locRelDataEA As New clsContainer
        Dim locDesembolsosEA As New clsContainer
        Dim locIntragovernamentaisEA As New clsContainer
        Dim locDesembolsoJurosDividaExternaEA As New clsContainer
        Dim locDesembolsoJurosDividaInternaEA As New clsContainer
        Dim locDesembolsoOutrosEncargosDividaEA As New clsContainer
        Dim locDesembolsoAquisicaoAtivoEA As New clsContainer
        Dim locDesembolsoConcessaoEmprestimoEA As New clsContainer
        Dim locIngressosAlienacaoBensEA As New clsContainer
        Dim locIngressosAmortizacaoEmprestimosEA As New clsContainer
        Dim locSaldoContasCaixaEA As New clsContainer
        Dim nrExercicio As Int16
        Dim barraProgresso As New clsProgresso
        Dim RecCorreto As DAORecordset

        Try
            ' Paired with funApagaViewMaterializada at the end. The early Exit Sub paths and the
            ' Catch block bypass that call.
            Call funMaterializaView(parValoresAnoAnterior)

            ' These globals are read by the loading and SQL-building functions called below, so
            ' they must be set before any container is loaded.
            glfDataInicial = parDataInicial
            glfDataFinal = parDataFinal
            glfConsiderarEstornos = parConsiderarEstornos
            glfSemIntraOFSS = parSemIntraOFSS
            glfIntraorcamentarias = parIntraorcamentarias
            ' With intra-budget operations included, the level-1 revenue filters widen from "(1)"
            ' to "(1,7)" and from "(2)" to "(2,8)".
            If parIntraorcamentarias Then
                glfINReceitaNivel1 = "(1,7)"
                glfINReceitaNivel2 = "(2,8)"
            Else
                glfINReceitaNivel1 = "(1)"
                glfINReceitaNivel2 = "(2)"
            End If

            ' The progress window is only used for on-screen generation. PDF and XML runs never
            ' show it, and only the screen branch at the end hides it.
            If parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoPDF Then
                'Exibe tela de Progresso
                barraProgresso.BotaoCancela = False
                barraProgresso.TipoImagem = enuImagemProgresso.quaBarraCurva
                barraProgresso.Titulo = "Aguarde"
                barraProgresso.Mensagem(1) = "Carregando Dados..."
                barraProgresso.MostraJanela()
            End If

            ' The EA counterparts take their names from these by appending "EA", so these names
            ' must be set before that step.
            locRelData.Name = "RelData"
            locIntragovernamentais.Name = "Intragovernamentais"

            ' The year comes from glbExercicio, not from the date parameters. The prior year is
            ' always nrExercicio - 1.
            nrExercicio = glbExercicio
            Call funCarregaContainerReceitas(nrExercicio, locRelData, locIntragovernamentais)

            ' glfContainerDesembolsoPorTipo is reloaded right before each
            ' funCarregaContainerDespesas call, here and again for the prior year, which keeps it
            ' paired with the year being loaded.
            glfContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(nrExercicio, 29, False, True), glbDatabaseMvtoODBC)
            locDesembolsos.Name = "Desembolsos"
            Call funCarregaContainerDespesas(nrExercicio, locDesembolsos, parTipoGeracao)
            ' Each disbursement container gets its SQL from funMontaDesembolso with a different
            ' numeric selector. The container name is what identifies the category downstream.
            locDesembolsoJurosDividaInterna.LoadFromSQL(funMontaDesembolso(nrExercicio, 29, False), glbDatabaseMvtoODBC)
            locDesembolsoJurosDividaInterna.Name = "DesembolsoJurosDividaInterna"
            locDesembolsoJurosDividaExterna.LoadFromSQL(funMontaDesembolso(nrExercicio, 37, False), glbDatabaseMvtoODBC)
            locDesembolsoJurosDividaExterna.Name = "DesembolsoJurosDividaExterna"
            locDesembolsoOutrosEncargosDivida.LoadFromSQL(funMontaDesembolso(nrExercicio, 30, False), glbDatabaseMvtoODBC)
            locDesembolsoOutrosEncargosDivida.Name = "DesembolsoOutrosEncargosDivida"
            locIngressosAlienacaoBens.LoadFromSQL(funMontaIngressos(nrExercicio, 1), glbDatabaseMvtoODBC)
            locIngressosAlienacaoBens.Name = "IngressosAlienacaoBens"
            locIngressosAmortizacaoEmprestimos.LoadFromSQL(funMontaIngressos(nrExercicio, 2), glbDatabaseMvtoODBC)
            locIngressosAmortizacaoEmprestimos.Name = "IngressosAmortizacaoEmprestimos"
            locDesembolsoAquisicaoAtivo.LoadFromSQL(funMontaDesembolso(nrExercicio, 31, False), glbDatabaseMvtoODBC)
            locDesembolsoAquisicaoAtivo.Name = "DesembolsoAquisicaoAtivo"
            locDesembolsoConcessaoEmprestimo.LoadFromSQL(funMontaDesembolso(nrExercicio, 32, False), glbDatabaseMvtoODBC)
            locDesembolsoConcessaoEmprestimo.Name = "DesembolsoConcessaoEmprestimo"
            locSaldoContasCaixa.LoadFromSQL(funMontaSaldoContasCaixa(nrExercicio), glbDatabaseMvtoODBC)
            locSaldoContasCaixa.Name = "SaldoContasCaixa"

            ' Passes total disbursements, the debt-cost sum and total transfers, plus the asset
            ' and loan containers. For example, internal interest 100, external interest 50 and
            ' other charges 25 are passed as 175. Results are written back into locRelData and
            ' locDesembolsos.
            Call subCalculaOutrosIngressosDesembolsosOperacionais(nrExercicio, locDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency, locDesembolsoJurosDividaInterna.FieldByName("vlTotal").AsCurrency + locDesembolsoJurosDividaExterna.FieldByName("vlTotal").AsCurrency + locDesembolsoOutrosEncargosDivida.FieldByName("vlTotal").AsCurrency, locDesembolsos.FieldByName("vlTotalTransferencias").AsCurrency, locDesembolsoAquisicaoAtivo, locDesembolsoConcessaoEmprestimo, locIngressosAlienacaoBens, locIngressosAmortizacaoEmprestimos, locRelData, locDesembolsos, locRelData)

            locRelDataEA.Name = locRelData.Name & "EA"
            locDesembolsosEA.Name = locDesembolsos.Name & "EA"
            locIntragovernamentaisEA.Name = locIntragovernamentais.Name & "EA"
            locDesembolsoJurosDividaInternaEA.Name = locDesembolsoJurosDividaInterna.Name & "EA"
            locDesembolsoJurosDividaExternaEA.Name = locDesembolsoJurosDividaExterna.Name & "EA"
            locDesembolsoOutrosEncargosDividaEA.Name = locDesembolsoOutrosEncargosDivida.Name & "EA"
            locDesembolsoAquisicaoAtivoEA.Name = locDesembolsoAquisicaoAtivo.Name & "EA"
            locDesembolsoConcessaoEmprestimoEA.Name = locDesembolsoConcessaoEmprestimo.Name & "EA"
            locIngressosAlienacaoBensEA.Name = locIngressosAlienacaoBens.Name & "EA"
            locIngressosAmortizacaoEmprestimosEA.Name = locIngressosAmortizacaoEmprestimos.Name & "EA"
            locSaldoContasCaixaEA.Name = locSaldoContasCaixa.Name & "EA"

            ' Real prior-year figures are loaded only when the prior-year column is requested and
            ' both PCASP flags are set. Otherwise the Else branch builds the EA containers from
            ' the current ones.
            If (parValoresAnoAnterior = True) AndAlso (parAnteriorPCASP <> False) AndAlso (parAtualPCASP <> False) Then
                'Verifica se mudou o enquadramento casasml para o exercicio 2015
                If glbExercicio >= 2016 Then
                    myUG.AddField("cdUnidadeGestora", enuContainerDataType.constInteger)
                    ' Clears the caller's container, because parBuscaUG is ByRef.
                    parBuscaUG.DeleteAll()
                    glfINUnidadeGestora = Nothing
                    sql = ""
                    sql = sql & "SELECT DISTINCT cdUnidadeGestora FROM PPAUnidadeGestora "
                    ' For group codes, parinGrupoUnidadeGestora is appended as received. For other
                    ' codes, it is wrapped in parentheses before use in IN.
                    If Val(parCdUG) >= 9000 AndAlso Val(parCdUG) <> 9999 Then
                        sql = sql & " WHERE cdUnidadeGestora < 9000 " & If(parCdUG <> "9999", " AND cdUnidadeGestora IN " & parinGrupoUnidadeGestora, "")
                    Else
                        sql = sql & " WHERE cdUnidadeGestora < 9000 " & If(parCdUG <> "9999", " AND cdUnidadeGestora IN (" & parinGrupoUnidadeGestora & ")", "")
                    End If
                    sql = sql & " AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAUnidadeGestora X"
                    sql = sql & "                    WHERE X.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora"
                    ' The cutoff is 1 January of the previous exercise. For example, glbExercicio
                    ' 2021 uses 01/01/2020.
                    sql = sql & "                      AND X.dtVigencia <= " & funSQLAjustaData("01/01/" & (glbExercicio - 1)) & " )"
                    sql = sql & " AND idSituacao = " & 0
                    parBuscaUG.LoadFromSQL(sql, glbDataBasePAODBC)

                    ' Loads the unit mapping recorded for the previous exercise, such as
                    ' dtExercicio = 2020 when glbExercicio is 2021.
                    pesquisadeparaug.LoadFromSQL("select DISTINCT cdUnidadeGestoraDe, cdUnidadeGestoraPara from PPADeParaUnidadeGestora where dtExercicio = " & glbExercicio - 1, glbDataBasePAODBC)
                    ' For each current unit that Locate finds as a "Para" target, the matching
                    ' "De" code is added before the unit itself. A unit 205 mapped from 105
                    ' therefore contributes 105 and 205 to myUG.
                    Do While parBuscaUG.EOF = False
                        If pesquisadeparaug.Locate("cdUnidadeGestoraPara", parBuscaUG.FieldByName("cdUnidadeGestora").AsInteger) = True Then
                            myUG.Insert()
                            myUG.FieldByName("cdUnidadeGestora").AsInteger = pesquisadeparaug.FieldByName("cdUnidadeGestoraDe").AsInteger
                        End If
                        myUG.Insert()
                        myUG.FieldByName("cdUnidadeGestora").AsInteger = parBuscaUG.FieldByName("cdUnidadeGestora").AsInteger
                        parBuscaUG.MoveNext()
                    Loop
                    myUG.MoveFirst()
                    ' If no unit was found, the IN list falls back to the raw requested code.
                    If parBuscaUG.Count = 0 Then
                        glfINUnidadeGestora = parCdUG
                    Else
                        glfINUnidadeGestora = myUG.FieldByName("cdUnidadeGestora").Join(",")
                    End If
                End If

                ' Shifts the period back one year, for example 01/01/2021–31/12/2021 to
                ' 01/01/2020–31/12/2020. The globals are restored after the prior-year loads.
                glfDataInicial = VB6VariantMethods.DateAdd6("yyyy", -1, parDataInicial)
                glfDataFinal = VB6VariantMethods.DateAdd6("yyyy", -1, parDataFinal)
                Call funCarregaContainerReceitas(nrExercicio - 1, locRelDataEA, locIntragovernamentaisEA)
                ' Prior-year loads read from glfDataBaseMvtoNovoODBC, whereas the current-year
                ' loads read from glbDatabaseMvtoODBC.
                glfContainerDesembolsoPorTipo.LoadFromSQL(funMontaDesembolso(nrExercicio - 1, 29, False, True), glfDataBaseMvtoNovoODBC)
                Call funCarregaContainerDespesas(nrExercicio - 1, locDesembolsosEA, parTipoGeracao)
                locDesembolsoJurosDividaInternaEA.LoadFromSQL(funMontaDesembolso(nrExercicio - 1, 29, False), glfDataBaseMvtoNovoODBC)
                locDesembolsoJurosDividaExternaEA.LoadFromSQL(funMontaDesembolso(nrExercicio - 1, 37, False), glfDataBaseMvtoNovoODBC)
                locDesembolsoOutrosEncargosDividaEA.LoadFromSQL(funMontaDesembolso(nrExercicio - 1, 30, False), glfDataBaseMvtoNovoODBC)
                locIngressosAlienacaoBensEA.LoadFromSQL(funMontaIngressos(nrExercicio - 1, 1), glfDataBaseMvtoNovoODBC)
                locIngressosAmortizacaoEmprestimosEA.LoadFromSQL(funMontaIngressos(nrExercicio - 1, 2), glfDataBaseMvtoNovoODBC)
                locDesembolsoAquisicaoAtivoEA.LoadFromSQL(funMontaDesembolso(nrExercicio - 1, 31, False), glfDataBaseMvtoNovoODBC)
                locDesembolsoConcessaoEmprestimoEA.LoadFromSQL(funMontaDesembolso(nrExercicio - 1, 32, False), glfDataBaseMvtoNovoODBC)
                locSaldoContasCaixaEA.LoadFromSQL(funMontaSaldoContasCaixa(nrExercicio - 1), glfDataBaseMvtoNovoODBC)

                ' Same calculation as for the current year, but fed entirely from the EA
                ' containers, with results written into locRelDataEA and locDesembolsosEA.
                Call subCalculaOutrosIngressosDesembolsosOperacionais(nrExercicio - 1, locDesembolsosEA.FieldByName("vlTotalDesembolsos").AsCurrency, locDesembolsoJurosDividaInternaEA.FieldByName("vlTotal").AsCurrency + locDesembolsoJurosDividaExternaEA.FieldByName("vlTotal").AsCurrency + locDesembolsoOutrosEncargosDividaEA.FieldByName("vlTotal").AsCurrency, locDesembolsosEA.FieldByName("vlTotalTransferencias").AsCurrency, locDesembolsoAquisicaoAtivoEA, locDesembolsoConcessaoEmprestimoEA, locIngressosAlienacaoBensEA, locIngressosAmortizacaoEmprestimosEA, locRelDataEA, locDesembolsosEA, locRelDataEA)
            Else
                ' LoadFieldsFromContainer builds each EA container from its current-year
                ' counterpart, so the quadro functions always receive EA containers with matching
                ' fields.
                locRelDataEA.LoadFieldsFromContainer(locRelData)
                locDesembolsosEA.LoadFieldsFromContainer(locDesembolsos)
                locIntragovernamentaisEA.LoadFieldsFromContainer(locIntragovernamentais)
                locDesembolsoJurosDividaInternaEA.LoadFieldsFromContainer(locDesembolsoJurosDividaInterna)
                locDesembolsoJurosDividaExternaEA.LoadFieldsFromContainer(locDesembolsoJurosDividaExterna)
                locDesembolsoOutrosEncargosDividaEA.LoadFieldsFromContainer(locDesembolsoOutrosEncargosDivida)
                locDesembolsoAquisicaoAtivoEA.LoadFieldsFromContainer(locDesembolsoAquisicaoAtivo)
                locDesembolsoConcessaoEmprestimoEA.LoadFieldsFromContainer(locDesembolsoConcessaoEmprestimo)
                locIngressosAlienacaoBensEA.LoadFieldsFromContainer(locIngressosAlienacaoBens)
                locIngressosAmortizacaoEmprestimosEA.LoadFieldsFromContainer(locIngressosAmortizacaoEmprestimos)
                locSaldoContasCaixaEA.LoadFieldsFromContainer(locSaldoContasCaixa)
            End If

            ' Restores the current period so the report variables and the template show the
            ' requested dates, not the shifted ones.
            glfDataInicial = parDataInicial
            glfDataFinal = parDataFinal

            ' The template depends on the exercise. Before 2020 it is cpre743.mrt, loaded without
            ' the application path. From 2020 it is the IPC08 template, resolved with
            ' parCaminhoAppPath.
            If glbExercicio < 2020 Then
                myGraph = fugCreateDevReport(920, "cpre743.mrt", parCdUG, glfDataInicial, glfDataFinal, "", enuOrientacao.eRETRATO, False)
            Else
                myGraph = fugCreateDevReport(920, "IPC08-Anexo-18-Demonstracao-Fluxos-Caixa.mrt", parCdUG, glfDataInicial, glfDataFinal, parCaminhoAppPath, enuOrientacao.eRETRATO, False)
            End If


            ' This condition is true for every generation type except XML.
            If parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML OrElse parTipoGeracao = enuAnexosTipoGeracao.eGeracaoPDF Then
                ' The text returned by fugPublicaTB is passed to FugPublicarAssinantesRelatorio.
                myTexto = fugPublicaTB(myTexto, glbExercicio, 4, 6, 17, parDataInicial, parDataFinal, parCdUG)

                ' If publishing signatories fails, the method exits without producing the report.
                If Not FugPublicarAssinantesRelatorio(myGraph, 920, parCdUG, myTexto) Then
                    Exit Sub
                End If

                ' Format6 pads the unit code to four digits. For example, "12" with description
                ' "Sede" becomes "0012 - Sede".
                myGraph.ConfiguraVariavel("dsUnidadeGestora", VB6Methods.Format6(parCdUG, "0000") & " - " & pardsUnidadegestora)
                myGraph.ConfiguraVariavel("dsPeriodo", pardsMesExtenso)
                ' Boolean options reach the template as "S"/"N" strings. chkIntraOFFS is inverted:
                ' parSemIntraOFSS = True gives "N".
                myGraph.ConfiguraVariavel("chkValoresMilhares", If(parValoresMilhares, "S", "N"))
                myGraph.ConfiguraVariavel("chkValoresAnoAnterior", If(parValoresAnoAnterior, "S", "N"))
                myGraph.ConfiguraVariavel("nrPaginaInicial", parNrPaginaInicial)
                myGraph.ConfiguraVariavel("cdContaIntegracaoAR", funGetContaIntegracaoAR(glbExercicio))
                myGraph.ConfiguraVariavel("cdRelatorio", CShort(920))
                myGraph.ConfiguraVariavel("inUG", glfINUnidadeGestora)
                myGraph.ConfiguraVariavel("dtMesInicial", glfDataInicial)
                myGraph.ConfiguraVariavel("dtMesFinal", glfDataFinal)
                myGraph.ConfiguraVariavel("chkIntraOFFS", If(parSemIntraOFSS, "N", "S"))
                myGraph.ConfiguraVariavel("chkQuadroP", If(parQuadro0, "S", "N"))
                myGraph.ConfiguraVariavel("chkQuadro1", If(parQuadro1, "S", "N"))
                myGraph.ConfiguraVariavel("chkQuadro2", If(parQuadro2, "S", "N"))
                myGraph.ConfiguraVariavel("chkQuadro3", If(parQuadro3, "S", "N"))
                myGraph.ConfiguraVariavel("chkQuadro4", If(parQuadro4, "S", "N"))
                myGraph.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

                ' The logo path is read from the parameters of report 117, not 920. A failed query
                ' resets the mouse pointer and exits.
                glbSQL = "SELECT dsCaminhoFigura FROM PARAMETROSRELATORIO "
                glbSQL = glbSQL & "WHERE cdRelatorio = 117"
                If supConsultaSQL(glbSQL, 0, glbDatabaseCP, RecCorreto) = False Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    RecCorreto.Close()
                    Exit Sub
                End If

                ' The logo variable is set only when a parameter row exists.
                If Not RecCorreto.EOF Then myGraph.ConfiguraVariavel("dsCaminhoLogoTipo", Trim(CStr(RecCorreto("dsCaminhoFigura").Value)))
            End If

            ' Cria grafico do Demonstrativos dos Fluxos de Caixa

            'QUADRO 1 - FLUXO DE CAIXA DAS ATIVIDADES OPERACIONAIS
            If Not funConfigQuadro1(locQuadro1Colunas, locQuadro1Linhas, locRelData, locRelDataEA, locDesembolsos, locDesembolsosEA, locDesembolsoJurosDividaInterna, locDesembolsoJurosDividaInternaEA, locDesembolsoJurosDividaExterna, locDesembolsoJurosDividaExternaEA, locDesembolsoOutrosEncargosDivida, locDesembolsoOutrosEncargosDividaEA, locIngressosAlienacaoBens, locIngressosAlienacaoBensEA, locIngressosAmortizacaoEmprestimos, locIngressosAmortizacaoEmprestimosEA, locDesembolsoAquisicaoAtivo, locDesembolsoAquisicaoAtivoEA, locDesembolsoConcessaoEmprestimo, locDesembolsoConcessaoEmprestimoEA, locSaldoContasCaixa, locSaldoContasCaixaEA, parTipoGeracao) Then Exit Sub

            'QUADRO 2 - DESVALORIZAÇÃO E VALORIZAÇÃO DA MOEDA NACIONAL
            If Not funConfigQuadro2(locQuadro2Colunas, locQuadro2Linhas, locRelData, locRelDataEA) Then Exit Sub

            'QUADRO 3 - FLUXOS DE CAIXA DAS ATIVIDADES DE INVESTIMENTOS
            If Not funConfigQuadro3(locQuadro3Colunas, locQuadro3Linhas, locRelData, locRelDataEA, locIntragovernamentais, locIntragovernamentaisEA, locDesembolsos, locDesembolsosEA, parTipoGeracao) Then Exit Sub

            'QUADRO 4 - FLUXO DE CAIXA DAS ATIVIDADES DE FINANCIAMENTO
            If Not funConfigQuadro4(locQuadro4Colunas, locQuadro4Linhas, locDesembolsos, locDesembolsosEA) Then Exit Sub

            'QUADRO 5 - OUTROS FLUXOS DE CAIXA DAS COMPENSAÇÕES E DOS PASSIVOS FINANCEIROS
            If Not funConfigQuadro5(locQuadro5Colunas, locQuadro5Linhas, locDesembolsoJurosDividaInterna, locDesembolsoJurosDividaInternaEA, locDesembolsoJurosDividaExterna, locDesembolsoJurosDividaExternaEA, locDesembolsoOutrosEncargosDivida, locDesembolsoOutrosEncargosDividaEA) Then Exit Sub

            If parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML OrElse parTipoGeracao = enuAnexosTipoGeracao.eGeracaoPDF Then

                ' When accounts without movement are not wanted, zero rows are removed from each
                ' quadro. parValoresAnoAnterior is passed so the check can take the prior-year
                ' column into account.
                If Not parContasSemMovimento Then
                    If Not funExcluiLinhasZeradas(locQuadro1Linhas, parValoresAnoAnterior) Then Exit Sub
                    If Not funExcluiLinhasZeradas(locQuadro2Linhas, parValoresAnoAnterior) Then Exit Sub
                    If Not funExcluiLinhasZeradas(locQuadro3Linhas, parValoresAnoAnterior) Then Exit Sub
                    If Not funExcluiLinhasZeradas(locQuadro4Linhas, parValoresAnoAnterior) Then Exit Sub
                    If Not funExcluiLinhasZeradas(locQuadro5Linhas, parValoresAnoAnterior) Then Exit Sub
                End If

                ' Containers are registered under their own Name, which the template must
                ' reference.
                myGraph.AdicionaContainer(locQuadro1Linhas.Name, locQuadro1Linhas)
                myGraph.AdicionaContainer(locQuadro2Linhas.Name, locQuadro2Linhas)
                myGraph.AdicionaContainer(locQuadro3Linhas.Name, locQuadro3Linhas)
                myGraph.AdicionaContainer(locQuadro4Linhas.Name, locQuadro4Linhas)
                myGraph.AdicionaContainer(locQuadro5Linhas.Name, locQuadro5Linhas)

                ' PDF output is written to parCaminhoGeracaoPDF. Screen output first closes and
                ' releases the progress window, then shows the report.
                If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoPDF Then
                    myGraph.GeraRelatorio(parCaminhoGeracaoPDF, "PDF")
                Else
                    barraProgresso.EscondeJanela()
                    barraProgresso = Nothing
                    myGraph.MostraRelatorio()
                End If
            End If

            ' Only reached when every step above succeeded.
            Call funApagaViewMaterializada(parValoresAnoAnterior)

        Catch ex As Exception
            ' As in the entry point, the error is shown and swallowed.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#Region " Linhas do TB "

    'Linha 04 - Receita Tributária
    Private Function funLinha04(parExercicioRef As Short) As String
        ' Every funLinhaNN follows this shape. The service is initialised with 1 January of the
        ' reference year and the PPA database prefix (prefix "Ab" gives "AbPPA.dbo."). The result
        ' is "( filter )", or "( filter OR intraFilter )" when glfIntraorcamentarias is set.
        Dim resultado As String
        Dim naturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV
        naturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "")

        resultado = ""
        resultado = resultado & " ( "
        ' glfIntraorcamentarias is set by ImprimeRelatoriosAnexo18. Calling this function before
        ' that method assigns it uses whatever value the global already holds.
        If glfIntraorcamentarias = True Then
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaTributariaAnexo18 & " OR " & naturezaReceitaRegraSRV.ObterSQLFiltroReceitaTributariaAnexo18Intra
        Else
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaTributariaAnexo18
        End If
        ' The surrounding parentheses keep the OR inside this fragment when the caller combines it
        ' with other conditions using AND.
        resultado = resultado & " ) "
        funLinha04 = resultado
    End Function
    'Linha 05 - Receita de Contribuições
    Private Function funLinha05(parExercicioRef As Short) As String
        Dim resultado As String
        Dim naturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV
        naturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "")

        resultado = ""
        resultado = resultado & " ( "
        If glfIntraorcamentarias = True Then
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaContribuicaoAnexo18 & " OR " & naturezaReceitaRegraSRV.ObterSQLFiltroReceitaContribuicaoAnexo18Intra
        Else
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaContribuicaoAnexo18
        End If
        resultado = resultado & " ) "
        funLinha05 = resultado
    End Function
    'Linha 06 - Receita Patrimonial
    Private Function funLinha06(parExercicioRef As Short) As String
        Dim resultado As String
        Dim naturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV
        naturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "")

        resultado = ""
        resultado = resultado & " ( "
        If glfIntraorcamentarias = True Then
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaPatrimonialAnexo18 & " OR " & naturezaReceitaRegraSRV.ObterSQLFiltroReceitaPatrimonialAnexo18Intra
        Else
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaPatrimonialAnexo18
        End If
        resultado = resultado & " ) "
        funLinha06 = resultado
    End Function
    'Linha 07 - Receita Agropecuária
    Private Function funLinha07(parExercicioRef As Short) As String
        Dim resultado As String
        Dim naturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV
        naturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "")

        resultado = ""
        resultado = resultado & " ( "
        If glfIntraorcamentarias = True Then
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaAgropecuariaAnexo18 & " OR " & naturezaReceitaRegraSRV.ObterSQLFiltroReceitaAgropecuariaAnexo18Intra
        Else
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaAgropecuariaAnexo18
        End If
        resultado = resultado & " ) "
        funLinha07 = resultado
    End Function
    'Linha 08 - Receita Industrial
    Private Function funLinha08(parExercicioRef As Short) As String
        Dim resultado As String
        Dim naturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV
        naturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "")

        resultado = ""
        resultado = resultado & " ( "
        If glfIntraorcamentarias = True Then
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaIndustrialAnexo18 & " OR " & naturezaReceitaRegraSRV.ObterSQLFiltroReceitaIndustrialAnexo18Intra
        Else
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaIndustrialAnexo18
        End If
        resultado = resultado & " ) "
        funLinha08 = resultado
    End Function
    'Linha 09 - Receita de Serviços
    Private Function funLinha09(parExercicioRef As Short) As String
        Dim resultado As String
        Dim naturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV
        naturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "")

        resultado = ""
        resultado = resultado & " ( "
        If glfIntraorcamentarias = True Then
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaServicoAnexo18 & " OR " & naturezaReceitaRegraSRV.ObterSQLFiltroReceitaServicoAnexo18Intra
        Else
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaServicoAnexo18
        End If
        resultado = resultado & " ) "
        funLinha09 = resultado
    End Function
    'Linha 10 - Remuneração das Disponibilidades
    Private Function funLinha10(parExercicioRef As Short) As String
        Dim resultado As String
        Dim naturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV
        naturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "")

        resultado = ""
        resultado = resultado & " ( "
        If glfIntraorcamentarias = True Then
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroRemDispAnexo18 & " OR " & naturezaReceitaRegraSRV.ObterSQLFiltroRemDispAnexo18Intra
        Else
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroRemDispAnexo18
        End If
        resultado = resultado & " ) "
        funLinha10 = resultado
    End Function
    'Linha 11 - Derivada e Originária - DIVERSAS
    Private Function funLinha11(parExercicioRef As Short) As String
        Dim resultado As String
        Dim naturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV
        naturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "")

        resultado = ""
        resultado = resultado & " ( "
        If glfIntraorcamentarias = True Then
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaDerOrigAnexo18 & " Or " & naturezaReceitaRegraSRV.ObterSQLFiltroReceitaDerOrigAnexo18Intra
        Else
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroReceitaDerOrigAnexo18
        End If
        resultado = resultado & "    ) "
        funLinha11 = resultado
    End Function

    'Linha 14 - Receita de Transferêcias da União - INTERGOV
    Private Function funLinha14(parExercicioRef As Short) As String
        Dim resultado As String
        Dim naturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV
        naturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "")

        resultado = ""
        resultado = resultado & " ( "
        ' The intra variant is added only when glbExercicio is before 2020. The year tested is
        ' glbExercicio, not parExercicioRef, so with glbExercicio 2020 a prior-year call for 2019
        ' still omits it.
        If glfIntraorcamentarias = True AndAlso glbExercicio < 2020 Then
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroTransUniaoAnexo18 & " OR " & naturezaReceitaRegraSRV.ObterSQLFiltroTransUniaoAnexo18Intra
        Else
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroTransUniaoAnexo18
        End If
        resultado = resultado & "    ) "
        funLinha14 = resultado
    End Function
    'Linha 15 - Receita de Transferêcias dos Estados
    Private Function funLinha15(parExercicioRef As Short) As String
        Dim resultado As String
        Dim naturezaReceitaRegraSRV As New NaturezaReceitaRegraSRV
        naturezaReceitaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & parExercicioRef), glbPrefixoPPA & "PPA.dbo.", "")

        resultado = ""
        resultado = resultado & " ( "
        If glfIntraorcamentarias = True AndAlso glbExercicio < 2020 Then
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroTransEstadoAnexo18 & " or " & naturezaReceitaRegraSRV.ObterSQLFiltroTransEstadoAnexo18Intra
        Else
            resultado += naturezaReceitaRegraSRV.ObterSQLFiltroTransEstadoAnexo18
        End If
        resultado = resultado & "    ) "
        funLinha15 = resultado
    End Function

#End Region

End Module
