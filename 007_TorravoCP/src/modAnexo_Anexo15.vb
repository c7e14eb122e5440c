' Builds the variations-in-equity report (DVP) by configuring a report object, filling
' module-level data containers and then either showing the report or writing it to a PDF. Each
' builder creates a report from a template into the shared field locRel and publishes the signers.
' It then pushes its filter values as report variables, calls sugGeraDadosAnx15 and attaches the
' locclsFonte_* containers under XML_* names before output. Order matters: report variables such
' as inUGAnoAnt take the module field's value at the moment they are configured, so a field
' changed later in the same call only reaches the data step. GerarRelatorio_DVP2021 is a
' fixed-option wrapper that checks the prior-year base, calls sugInicializaQuadrosAnx15 and
' delegates to sugGeraRelatorioAnexo15 in file mode.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports Microsoft.Office.Interop.Excel
Partial Public Module modAnexo_Anexo15

#Region " Objetos de Classes do SIAFI "

    'Relatório
    Private locRel As SULibrary.clsRelatorioDesenvolvimento
    Private locDataBaseExercAntCPC As VBLibrary.DAODatabase
    Private locDataBaseExercAntCPE As VBLibrary.DAODatabase
    ''' <summary>
    ''' Read but not assigned by the builders here. When True, and the exercise is 2014 or later and
    ''' is not the SC/2015 case, the report's idGeraExercAnterior is raised from 0 to 1.
    ''' </summary>
    Private locGeraExercAnterior As Boolean


    ''' <summary>
    ''' Containers handed to the report by name after sugGeraDadosAnx15 runs. The four VPQ ones are
    ''' used by both builders, while VPA, VPD and Quadros are attached only by
    ''' sugGeraRelatorioAnexo15.
    ''' </summary>
    Private locclsFonte_VPA As New SULibrary.clsContainer
    Private locclsFonte_VPD As New SULibrary.clsContainer
    Private locclsFonte_Quadros As New SULibrary.clsContainer
    Private locclsFonte_VPQ_IA As New SULibrary.clsContainer
    Private locclsFonte_VPQ_DP As New SULibrary.clsContainer
    Private locclsFonte_VPQ_IP As New SULibrary.clsContainer
    Private locclsFonte_VPQ_DA As New SULibrary.clsContainer

    Private locPrefixoExercAnterior As String = ""
    Private locDiretorioINIExercAnterior As String = ""
    ''' <summary>
    ''' Sent as dsDataBaseExercicioAnterior both by default and in the prior-year branch, so the
    ''' report gets the same prefix whether idGeraExercAnterior ends as 0 or 1.
    ''' </summary>
    Private locDataBasePrefixoSQL As String = ""
    Private locSQLAn15 As String = ""

    ''' <summary>
    ''' Unit group for the prior year. It persists between calls because it is overwritten with the
    ''' current group only when prior-year values are not listed.
    ''' </summary>
    Private locinUGAnoAnt As String = ""


    Public glfclsDadosQuadrosAnx15 As New SULibrary.clsContainer


    Public glfclsContainerAnexo15 As New SULibrary.clsContainer

    Private locCount As Short
    ''' <summary>
    ''' Detail level: the caller's level when breakdown is enabled, otherwise 3. It is set before
    ''' sugGeraDadosAnx15 is called.
    ''' </summary>
    Private locCdNivel As Short
    Private locDataInicial As Date
    Private locDataFinal As Date

#End Region

    ''' <summary>
    ''' Analytic version built from CPRE533Analitico.mrt. It configures the report variables,
    ''' generates data and attaches only the four VPQ containers, padding any that come back empty,
    ''' then displays the report or saves it as PDF. Nothing is produced when
    ''' FugPublicarAssinantesRelatorio returns False.
    ''' </summary>
    Public Sub sugGeraRelatorioAnexo15Analitico(ByVal parCdRelatorio As Short, _
                                                ByVal parConsolidado As Boolean, _
                                                ByVal parCdUG As String, _
                                                ByVal parinGrupoUG As String, _
                                                ByVal pardsUnidadegestora As String, _
                                                ByVal parDataInicial As Date, _
                                                ByVal parDataFinal As Date, _
                                                ByVal parAnoAntNaoListar As Boolean, _
                                                ByVal parListarValAnoAntAnual As Boolean, _
                                                ByVal parListarValAnoAntPeriodo As Boolean, _
                                                ByVal parChkDesincorp As Boolean, _
                                                ByVal parchkListarVPQ As Boolean, _
                                                ByVal parchkListarIntreOFS As Boolean, _
                                                ByVal parTpModelo As EnumModeloAnx15, _
                                                ByVal parMesExtenso As String, _
                                                ByVal parChkMilhares As Boolean, _
                                                ByVal parNrPaginaInicial As Short, _
                                                ByVal parchkUtilizaDesdobram As Boolean, _
                                                ByVal parmskcdNivel As Short, _
                                                ByVal parListarQuadroPrincipal As Boolean, _
                                                ByVal parchkContasSemMovto As Boolean, _
                                                ByVal parCaminhoGeracao As String, _
                                                ByVal parEhGeracaoArquivo As Boolean)

        Dim xInListarVPQ As String = ""
        Dim xPeriodoExtenso As String = ""
        Dim xParam As String = ""

        ' The window is shown and then hidden again before fugPublicaTB and report creation run,
        ' so it is not visible while data loads.
        Dim fProgresso As New SULibrary.clsProgresso
        fProgresso.BotaoCancela = False
        fProgresso.TipoImagem = enuImagemProgresso.Ampulheta
        fProgresso.Titulo = "Aguarde"

        'Mensagem
        fProgresso.Mensagem(1) = "Carregando Dados..."

        'Mostra formulário
        fProgresso.MostraJanela()

        'Executa parametrização do relatório
        xParam = ""

        'Esconde o formulário de progresso
        fProgresso.EscondeJanela()

        ' Starts from an empty string. The returned text is used for signer publishing and later
        ' assigned to locRel.Parametros.
        xParam = modImpressaoRelatorios.fugPublicaTB(xParam, CType(glbExercicio, Short), 4, 6, 14, parDataInicial, parDataFinal, parCdUG)

        'Cria objeto relatório
        locRel = fugCreateDevReport(parCdRelatorio, "CPRE533Analitico.mrt", CShort(parCdUG), parDataInicial, parDataFinal)

        'Monta a lista de assinantes;
        If FugPublicarAssinantesRelatorio(locRel, parCdRelatorio, CShort(parCdUG), xParam) Then

            ' The default is 0, meaning no prior-year base. The block below raises it to 1 only
            ' when every condition holds.
            locRel.ConfiguraVariavel("dsDataBaseExercicioAnterior", locDataBasePrefixoSQL)
            locRel.ConfiguraVariavel("idGeraExercAnterior", 0)

            ' (06072015) - Ano Seguinte Foi Alterado no Rel para 2012 e acrescentado 2015
            ' One inUGAnoAnt recebe grupo de UGs de acordo com o ano exercico I, S, I-S, S-I
            '   Selecteditem.Tag 0 o Ano Anterior com grupo de UGs ano impar -> smallint in_anoAnt = smallint ano -1
            '   Selecteditem.Tag 1 o Ano Seguinte deixar comentado pois nao e usado. Nota: Coluna tambem nAo existe no rel
            '   Selecteditem.Tag 2 o Ano Anterior com grupo de UGs ano par -> smallint in_AnoAnt = smallint ano -1
            '   Selecteditem.Tag 3 o Ano Anterior com grupo de UGs ano impar
            ' Fim (06072015)
            locRel.ConfiguraVariavel("inUGAnoAnt", locinUGAnoAnt)

            ' With locGeraExercAnterior True, SC in 2015 keeps 0, while SC in 2016 or any other
            ' state in 2015 gets 1. And evaluates every operand here.
            If locGeraExercAnterior And glbExercicio >= 2014 And Not (glbUFPrefeitura = "SC" And glbExercicio = 2015) Then
                locRel.ConfiguraVariavel("dsDataBaseExercicioAnterior", locDataBasePrefixoSQL)
                locRel.ConfiguraVariavel("idGeraExercAnterior", 1)
            End If


            'Carrega os Parâmetros do Relatório
            locRel.ConfiguraVariavel("cdUG", CStr(Val(parCdUG)))

            ' inUG is a SQL fragment. A consolidated report uses a subquery over every unit coded
            ' below 9998; otherwise the caller's group string is inserted as given.
            If parConsolidado Then
                'Consolida todas as UGs
                locRel.ConfiguraVariavel("inUG", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)")
            Else
                locRel.ConfiguraVariavel("inUG", parinGrupoUG)
            End If

            ' The year comes from the global movement date, not from the period. The month comes
            ' from parDataFinal, so a period ending on 30/06 sends 6.
            locRel.ConfiguraVariavel("dtAnoMovimento", CStr(Year(glbDtMovimento)))
            locRel.ConfiguraVariavel("dtMesFinal", Month(parDataFinal))
            locRel.ConfiguraVariavel("inTotalizarVPD", If(parChkDesincorp, "1", "0"))
            locRel.ConfiguraVariavel("chkListarVPQ", If(parchkListarVPQ, "1", "0"))
            locRel.ConfiguraVariavel("chkListarIntraOFSS", If(parchkListarIntreOFS, "1", "0"))

            ' Not listing beats annual, and annual beats period. If none of the three is set, the
            ' value stays "" and is still sent to both the report and sugGeraDadosAnx15.
            If parAnoAntNaoListar Then
                xInListarVPQ = "0"
            ElseIf parListarValAnoAntAnual Then
                xInListarVPQ = "1"
            ElseIf parListarValAnoAntPeriodo Then
                xInListarVPQ = "2"
            End If

            locRel.ConfiguraVariavel("chkListarAnoAnterior", xInListarVPQ)

            ' The analytic model always lists the main frame; other models follow the caller's
            ' choice.
            If parTpModelo = EnumModeloAnx15.Analitico Then ' Verifica se é Anual
                locRel.ConfiguraVariavel("chkListarQdPrincipal", "1")
            Else
                locRel.ConfiguraVariavel("chkListarQdPrincipal", If(parListarQuadroPrincipal, "1", "0"))
            End If

            ''' Acrescentado em 20110530
            '' Variável usada pra identificar a base do PPA no DataBase do PPA
            locRel.ConfiguraVariavel("PrefixoPPA", glbPrefixoPPA & "PPA")

            xPeriodoExtenso = modCalendario.fugRetornaDescricaoPeriodo(parDataInicial, parDataFinal)


            'Demais parâmetros
            locRel.ConfiguraVariavel("dsPeriodoRel", xPeriodoExtenso)
            ' Sends 1000 when thousands are requested, 1 otherwise.
            locRel.ConfiguraVariavel("chkMilhares", CStr(If(parChkMilhares, 1000, 1)))
            locRel.ConfiguraVariavel("dsUnidadeGestora", "Unidade Gestora: " & Format6(parCdUG, "0000") & " - " & pardsUnidadegestora)

            locRel.ConfiguraVariavel("nrPaginaInicial", parNrPaginaInicial)

            locRel.Parametros = xParam
            locRel.ConfiguraVariavel("cbModelo", parTpModelo)

            locRel.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape)

            If parchkUtilizaDesdobram Then
                locCdNivel = parmskcdNivel
            Else
                locCdNivel = 3
            End If

            ' inUGAnoAnt was already sent to the report above, so the report keeps the earlier
            ' field value. Only sugGeraDadosAnx15 and later calls see the current group.
            If parAnoAntNaoListar Then
                locinUGAnoAnt = parinGrupoUG
            End If

            ' Here the eighth argument is parchkListarVPQ and the last two are True and False;
            ' sugGeraRelatorioAnexo15 passes parchkListarIntreOFS, False and the 2020 flag
            ' instead.
            sugGeraDadosAnx15(parConsolidado, parinGrupoUG, locinUGAnoAnt, parDataInicial, parDataFinal, xInListarVPQ, parChkDesincorp, parchkListarVPQ, parTpModelo, parChkMilhares, parchkContasSemMovto, True, False)

            ' Only the four VPQ containers are attached in this version. The empty-container
            ' padding below runs after they are attached.
            locRel.AdicionaContainer("XML_Fonte_VPQ_IA", locclsFonte_VPQ_IA)
            locRel.AdicionaContainer("XML_Fonte_VPQ_DP", locclsFonte_VPQ_DP)
            locRel.AdicionaContainer("XML_Fonte_VPQ_IP", locclsFonte_VPQ_IP)
            locRel.AdicionaContainer("XML_Fonte_VPQ_DA", locclsFonte_VPQ_DA)

            '' Acrescentado em 20101129
            '' Garante que o Anexo 15 não dê erro na geração do qudro DRA - Demonstrativo das variações Patrimoniais Qualitativas  nos casos onde não exitem movimentos
            If locclsFonte_VPQ_IA.Count = 0 Then
                ' The placeholder row has an empty NREMPENHO, TIPOMOVIMENTO 1, a fixed label and
                ' zero in all four amount fields, so the container holds exactly one zero-valued
                ' row.
                locclsFonte_VPQ_IA.Insert()
                locclsFonte_VPQ_IA.FieldByName("NREMPENHO").AsString = ""
                locclsFonte_VPQ_IA.FieldByName("Descricao").AsString = "Incorporação do Ativo"
                locclsFonte_VPQ_IA.FieldByName("TIPOMOVIMENTO").AsInteger = 1
                locclsFonte_VPQ_IA.FieldByName("VLDEDRENUNCIA").AsCurrency = 0
                locclsFonte_VPQ_IA.FieldByName("VLEMLIQUIDACAO").AsCurrency = 0
                locclsFonte_VPQ_IA.FieldByName("APAGAR").AsCurrency = 0
                locclsFonte_VPQ_IA.FieldByName("VLPAGO").AsCurrency = 0
            End If
            ' Same single zero row, labelled as asset desincorporation.
            If locclsFonte_VPQ_DP.Count = 0 Then
                locclsFonte_VPQ_DP.Insert()
                locclsFonte_VPQ_DP.FieldByName("NREMPENHO").AsString = ""
                locclsFonte_VPQ_DP.FieldByName("TIPOMOVIMENTO").AsInteger = 1
                locclsFonte_VPQ_DP.FieldByName("Descricao").AsString = "Desincorporação do Ativo"
                locclsFonte_VPQ_DP.FieldByName("VLDEDRENUNCIA").AsCurrency = 0
                locclsFonte_VPQ_DP.FieldByName("VLEMLIQUIDACAO").AsCurrency = 0
                locclsFonte_VPQ_DP.FieldByName("APAGAR").AsCurrency = 0
                locclsFonte_VPQ_DP.FieldByName("VLPAGO").AsCurrency = 0
            End If
            ' Same single zero row, labelled as liability incorporation.
            If locclsFonte_VPQ_IP.Count = 0 Then
                locclsFonte_VPQ_IP.Insert()
                locclsFonte_VPQ_IP.FieldByName("NREMPENHO").AsString = ""
                locclsFonte_VPQ_IP.FieldByName("TIPOMOVIMENTO").AsInteger = 1
                locclsFonte_VPQ_IP.FieldByName("Descricao").AsString = "Incorporação do Passivo"
                locclsFonte_VPQ_IP.FieldByName("VLDEDRENUNCIA").AsCurrency = 0
                locclsFonte_VPQ_IP.FieldByName("VLEMLIQUIDACAO").AsCurrency = 0
                locclsFonte_VPQ_IP.FieldByName("APAGAR").AsCurrency = 0
                locclsFonte_VPQ_IP.FieldByName("VLPAGO").AsCurrency = 0
            End If
            ' Same single zero row, labelled as liability desincorporation.
            If locclsFonte_VPQ_DA.Count = 0 Then
                locclsFonte_VPQ_DA.Insert()
                locclsFonte_VPQ_DA.FieldByName("NREMPENHO").AsString = ""
                locclsFonte_VPQ_DA.FieldByName("TIPOMOVIMENTO").AsInteger = 1
                locclsFonte_VPQ_DA.FieldByName("Descricao").AsString = "Desincorporação do Passivo"
                locclsFonte_VPQ_DA.FieldByName("VLDEDRENUNCIA").AsCurrency = 0
                locclsFonte_VPQ_DA.FieldByName("VLEMLIQUIDACAO").AsCurrency = 0
                locclsFonte_VPQ_DA.FieldByName("APAGAR").AsCurrency = 0
                locclsFonte_VPQ_DA.FieldByName("VLPAGO").AsCurrency = 0
            End If
            If parEhGeracaoArquivo = False Then
                locRel.MostraRelatorio()
            Else
                ' The file name is fixed per exercise: folder "Saida" and exercise 2021 give
                ' "Saida\DVP_2021.PDF". Both builders write to this same name.
                locRel.GeraRelatorio(supFormataString("{0}\{1}_{2}.PDF", parCaminhoGeracao, "DVP", CStr(glbExercicio)), "PDF")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fixed-option PDF generation of the synthetic model from the filters DTO. It is consolidated,
    ''' in units rather than thousands, at level 3 from page 1, with intra-OFSS, the main frame and
    ''' accounts without movement enabled.
    ''' </summary>
    Public Sub GerarRelatorio_DVP2021(parFiltros As RelAnexo15MGDto)
        Dim vlExercicioAnterior As Boolean = False

        Dim parCdUG As String = parFiltros.parCdUG
        Dim parMesFinal As Short = CShort(Month(parFiltros.parDataFinal))
        Dim parOrdenaUnidadeGestora As Boolean = True
        Dim parInGrupoUG As String = parFiltros.parinGrupoUG
        Dim parIncluirUGAnoAnt As Boolean = True
        Dim parExcluirEstados As Boolean = False
        Dim vlExerAnterior As Boolean
        Dim parDataBaseExerAnt As String = ""

        ' If the prior-year base check fails, prior-year values are not listed and the mode
        ' becomes "0". If it passes, all three prior-year flags stay False and the mode sent is
        ' "". vlExerAnterior is False on both paths.
        If Not (fugValidaBaseExercicioAnterior(parCdUG, parMesFinal, parOrdenaUnidadeGestora, parInGrupoUG, parIncluirUGAnoAnt, parExcluirEstados, parDataBaseExerAnt)) Then
            vlExercicioAnterior = True
            vlExerAnterior = False
        End If

        ' Runs before the builder so that its effects are in place when data is generated.
        sugInicializaQuadrosAnx15()
        sugGeraRelatorioAnexo15(parFiltros.parCdRelatorio, True, parFiltros.parCdUG, parFiltros.parinGrupoUG, parFiltros.pardsUnidadeGestora, parFiltros.parDataInicial, parFiltros.parDataFinal, vlExercicioAnterior, vlExerAnterior, False, False, False, True, EnumModeloAnx15.Sintetico, "", False, 1, False, 3, True, True, parFiltros.parCaminhoGeracao, True, True)

    End Sub

    ''' <summary>
    ''' General builder. It picks the template by exercise, configures the same variables as the
    ''' analytic version plus the title, generates data and attaches all seven containers. Unlike
    ''' the analytic version, it does not pad empty VPQ containers.
    ''' </summary>
    Public Sub sugGeraRelatorioAnexo15(ByVal parCdRelatorio As Short, _
                                          ByVal parConsolidado As Boolean, _
                                          ByVal parCdUG As String, _
                                          ByVal parinGrupoUG As String, _
                                          ByVal pardsUnidadegestora As String, _
                                          ByVal parDataInicial As Date, _
                                          ByVal parDataFinal As Date, _
                                          ByVal parAnoAntNaoListar As Boolean, _
                                          ByVal parListarValAnoAntAnual As Boolean, _
                                          ByVal parListarValAnoAntPeriodo As Boolean, _
                                          ByVal parChkDesincorp As Boolean, _
                                          ByVal parchkListarVPQ As Boolean, _
                                          ByVal parchkListarIntreOFS As Boolean, _
                                          ByVal parTpModelo As EnumModeloAnx15, _
                                          ByVal parMesExtenso As String, _
                                          ByVal parChkMilhares As Boolean, _
                                          ByVal parNrPaginaInicial As Short, _
                                          ByVal parchkUtilizaDesdobram As Boolean, _
                                          ByVal parmskcdNivel As Short, _
                                          ByVal parListarQuadroPrincipal As Boolean, _
                                          ByVal parchkContasSemMovto As Boolean, _
                                          ByVal parCaminhoGeracao As String, _
                                          ByVal parEhGeracaoArquivo As Boolean, ByVal parConsiderarApenasMesData As Boolean)

        Dim xInListarVPQ As String = ""
        Dim xPeriodoExtenso As String = ""
        Dim xParam As String = ""
        Dim fProgresso As New SULibrary.clsProgresso()
        ' True from exercise 2020 on. It selects the cpre533_IPC05 template and is passed as the
        ' last argument to sugGeraDadosAnx15.
        Dim glbExerc2020 As Boolean = glbExercicio >= 2020

        ' Reads this report code's figure path from PARAMETROSRELATORIO, falling back to "". Only
        ' the 2020+ template receives it.
        Dim caminhoFigura As String = CStr(supValorSQL($"SELECT dsCaminhoFigura FROM PARAMETROSRELATORIO WHERE cdRelatorio = {parCdRelatorio}", 512, glbDataBaseCPODBC, "dsCaminhoFigura", ""))

        ' The progress window is shown only for on-screen display. EscondeJanela below is called
        ' in both modes, including when the window was never shown.
        If Not parEhGeracaoArquivo Then
            'Executa parametrização do relatório
            With fProgresso
                .BotaoCancela = False
                .TipoImagem = enuImagemProgresso.Ampulheta
                .Titulo = "Aguarde"

                'Mensagem
                .Mensagem(1) = "Carregando Dados..."

                'Mostra formulário
                .MostraJanela()
            End With
        End If
        xParam = ""

        ' Builds the same parameter text as the analytic version; it goes to signer publishing and
        ' to locRel.Parametros.
        xParam = modImpressaoRelatorios.fugPublicaTB(xParam, CType(glbExercicio, Short), 4, 6, 14, parDataInicial, parDataFinal, parCdUG)
        'Esconde o formulário de progresso
        fProgresso.EscondeJanela()
        ' From 2020 the template also gets the prior-year column flag "S" and the figure path.
        ' Earlier exercises use cpre533.mrt without these variables.
        If glbExerc2020 Then
            'Cria objeto relatório
            locRel = fugCreateDevReport(parCdRelatorio, "cpre533_IPC05.mrt", CShort(parCdUG), parDataInicial, parDataFinal)
            locRel.ConfiguraVariavel("inListarColunaAnoAnt", "S")
            locRel.ConfiguraVariavel("dsCaminhoFigura", caminhoFigura)

        Else
            'Cria objeto relatório
            locRel = fugCreateDevReport(parCdRelatorio, "cpre533.mrt", CShort(parCdUG), parDataInicial, parDataFinal)

        End If

        'Monta a lista de assinantes;
        If FugPublicarAssinantesRelatorio(locRel, parCdRelatorio, CShort(parCdUG), xParam) Then
            ' The title comes from fugRelatorioTitulo, with the DVP title as the default text.
            locRel.ConfiguraVariavel("nmRelatorio", modFuncoesGerais.fugRelatorioTitulo(parCdRelatorio, "DEMONSTRAÇÃO DAS VARIAÇÕES PATRIMONIAIS"))

            locRel.ConfiguraVariavel("dsDataBaseExercicioAnterior", locDataBasePrefixoSQL)
            locRel.ConfiguraVariavel("idGeraExercAnterior", 0)

            ' (06072015) - Ano Seguinte Foi Alterado no Rel para 2012 e acrescentado 2015
            ' One inUGAnoAnt recebe grupo de UGs de acordo com o ano exercico I, S, I-S, S-I
            '   Selecteditem.Tag 0 o Ano Anterior com grupo de UGs ano impar -> smallint in_anoAnt = smallint ano -1
            '   Selecteditem.Tag 1 o Ano Seguinte deixar comentado pois nao e usado. Nota: Coluna tambem nAo existe no rel
            '   Selecteditem.Tag 2 o Ano Anterior com grupo de UGs ano par -> smallint in_AnoAnt = smallint ano -1
            '   Selecteditem.Tag 3 o Ano Anterior com grupo de UGs ano impar
            ' Fim (06072015)
            locRel.ConfiguraVariavel("inUGAnoAnt", locinUGAnoAnt)

            ' Same rule as the analytic version, written as its negation: SC in 2015 keeps 0,
            ' while SC in 2016 or any other state in 2015 gets 1. AndAlso skips the inner test
            ' when the flag is False or the exercise is before 2014.
            If locGeraExercAnterior AndAlso glbExercicio >= 2014 Then
                If (glbUFPrefeitura <> "SC" OrElse glbExercicio <> 2015) Then
                    locRel.ConfiguraVariavel("dsDataBaseExercicioAnterior", locDataBasePrefixoSQL)
                    locRel.ConfiguraVariavel("idGeraExercAnterior", 1)
                End If
            End If

            'Carrega os Parâmetros do Relatório
            locRel.ConfiguraVariavel("cdUG", CStr(Val(parCdUG)))

            ' Consolidated reports use the subquery over units below 9998; otherwise the group
            ' string goes in unchanged.
            If parConsolidado Then
                'Consolida todas as UGs
                locRel.ConfiguraVariavel("inUG", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)")
            Else
                locRel.ConfiguraVariavel("inUG", parinGrupoUG)
            End If

            locRel.ConfiguraVariavel("dtAnoMovimento", CStr(Year(glbDtMovimento)))
            locRel.ConfiguraVariavel("dtMesFinal", Month(parDataFinal))
            locRel.ConfiguraVariavel("inTotalizarVPD", If(parChkDesincorp, "1", "0"))
            locRel.ConfiguraVariavel("chkListarVPQ", If(parchkListarVPQ, "1", "0"))
            locRel.ConfiguraVariavel("chkListarIntraOFSS", If(parchkListarIntreOFS, "1", "0"))

            ' Same precedence as the analytic version; "" is sent when no prior-year option is
            ' set.
            If parAnoAntNaoListar Then
                xInListarVPQ = "0"
            ElseIf parListarValAnoAntAnual Then
                xInListarVPQ = "1"
            ElseIf parListarValAnoAntPeriodo Then
                xInListarVPQ = "2"
            End If

            locRel.ConfiguraVariavel("chkListarAnoAnterior", xInListarVPQ)

            ' The analytic model forces the main frame; other models follow the caller's choice.
            If parTpModelo = EnumModeloAnx15.Analitico Then ' Verifica se é Anual
                locRel.ConfiguraVariavel("chkListarQdPrincipal", "1")
            Else
                locRel.ConfiguraVariavel("chkListarQdPrincipal", If(parListarQuadroPrincipal, "1", "0"))
            End If

            ''' Acrescentado em 20110530
            '' Variável usada pra identificar a base do PPA no DataBase do PPA
            locRel.ConfiguraVariavel("PrefixoPPA", glbPrefixoPPA & "PPA")

            xPeriodoExtenso = modCalendario.fugRetornaDescricaoPeriodo(parDataInicial, parDataFinal)

            'Demais parâmetros
            locRel.ConfiguraVariavel("dsPeriodoRel", xPeriodoExtenso)
            ' 1000 for thousands, 1 otherwise.
            locRel.ConfiguraVariavel("chkMilhares", CStr(If(parChkMilhares, 1000, 1)))
            locRel.ConfiguraVariavel("dsUnidadeGestora", "Unidade Gestora: " & Format6(parCdUG, "0000") & " - " & pardsUnidadegestora)

            locRel.ConfiguraVariavel("nrPaginaInicial", parNrPaginaInicial)

            locRel.Parametros = xParam
            locRel.ConfiguraVariavel("cbModelo", parTpModelo)

            locRel.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape)

            ' Level from the caller when breakdown is enabled, else 3; set before data generation.
            If parchkUtilizaDesdobram Then
                locCdNivel = parmskcdNivel
            Else
                locCdNivel = 3
            End If

            ' Set after inUGAnoAnt was already configured, so only data generation and later calls
            ' see this group.
            If parAnoAntNaoListar Then
                locinUGAnoAnt = parinGrupoUG
            End If

            ' Passes parchkListarIntreOFS where the analytic version passes parchkListarVPQ, False
            ' as the twelfth argument and the 2020 flag last.
            sugGeraDadosAnx15(parConsolidado, parinGrupoUG, locinUGAnoAnt, parDataInicial, parDataFinal, xInListarVPQ, parChkDesincorp, parchkListarIntreOFS, parTpModelo, parChkMilhares, parchkContasSemMovto, False, glbExerc2020)

            ' All seven containers are attached, including VPA, VPD and the frames, and none is
            ' padded when empty.
            locRel.AdicionaContainer("XML_FonteVPA", locclsFonte_VPA)
            locRel.AdicionaContainer("XML_FonteVPD", locclsFonte_VPD)
            locRel.AdicionaContainer("XML_QUADROS", locclsFonte_Quadros)
            locRel.AdicionaContainer("XML_Fonte_VPQ_IA", locclsFonte_VPQ_IA)
            locRel.AdicionaContainer("XML_Fonte_VPQ_DP", locclsFonte_VPQ_DP)
            locRel.AdicionaContainer("XML_Fonte_VPQ_IP", locclsFonte_VPQ_IP)
            locRel.AdicionaContainer("XML_Fonte_VPQ_DA", locclsFonte_VPQ_DA)
            If parEhGeracaoArquivo = False Then
                locRel.MostraRelatorio()
            Else
                ' Writes to the same DVP_<exercise>.PDF name as the analytic version, inside
                ' parCaminhoGeracao.
                locRel.GeraRelatorio(supFormataString("{0}\{1}_{2}.PDF", parCaminhoGeracao, "DVP", CStr(glbExercicio)), "PDF")
            End If
        End If
    End Sub

End Module
