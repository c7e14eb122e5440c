' Builds a health-spending report from tax and transfer revenue and shows it on screen or writes
' it to a PDF. subChamaRelatorio is the entry point. It validates the month range, reads the
' health percentage, builds the list of management units into glfINUnidadeGestora, and calls
' subCarregaConsulta to load one UNION query into glfConsulta. The funCarregaValores* methods then
' turn glfConsulta into three report containers: tax lines, transfer lines and one totals row. The
' totals row also pulls figures from two other report classes and a prior-year balance. Shared
' fields carry the months, unit list, value option and output mode between these steps, so the
' load must run before any container is built.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao.Planos
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.Regras
Imports VisualBasic6_Support

<System.Runtime.InteropServices.ProgId("CPRel.clsMG_PCAReceitasSaude")>
<VBLibrary.VB6ObjectAttribute("CPRel.clsMG_PCAReceitasSaude")> Public Class clsMG_PCAReceitasSaude

    ''' <summary>
    ''' Comma-separated unit codes, such as "1,5,12", built in subChamaRelatorio. It is pasted into
    ''' SQL IN clauses, passed to the two sub-reports and published as the report variable inUG.
    ''' </summary>
    Private glfINUnidadeGestora As String = ""
    ''' <summary>
    ''' Revenue rows loaded by subCarregaConsulta, one per revenue nature and type code (11 to 15,
    ''' 20). Every funCarregaValores* method and subBuscaNaturezaReceita read it, so it must be
    ''' loaded first.
    ''' </summary>
    Private glfConsulta As clsContainer = New clsContainer
    ''' <summary>
    ''' Month numbers (1 to 12), not dates. They are used in MONTH(dtmovimento) BETWEEN filters and
    ''' handed to the sub-reports.
    ''' </summary>
    Private glfMesInicial As Short
    Private glfMesFinal As Short
    ''' <summary>
    ''' True when the caller passed an output path. It then skips the "no data" message, forces the
    ''' gross value option and writes a PDF instead of showing the report.
    ''' </summary>
    Private glfEhGeracaoArquivo As Boolean
    ''' <summary>
    ''' Value option passed to the health-spending and RES_ASPS sub-reports so their totals use the
    ''' same basis as this report.
    ''' </summary>
    Private glfOpcaoValor As Short
    Private grupoReceita As clsGrupoReceita = New clsGrupoReceita
    Private objIAGlobals As clsIAGlobals = New clsIAGlobals
    Private Const CodigoRelatorio As Short = 769


    ''' <summary>
    ''' Hands the INI path to objIAGlobals.InitDatabaseGlobal for system CP. The queries here use
    ''' global connections such as glbDatabaseMvtoODBC and glbDataBasePAODBC.
    ''' </summary>
    Public Function InitDatabase(parINI As String)

        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.CP, True)

    End Function

    ''' <summary>
    ''' Entry point. The months are numbers within glbExercicio, and parCdUG is a unit code where
    ''' "9999" selects every unit below 9000. A non-empty parCaminho switches from on-screen display
    ''' to PDF generation. parOpcao is honoured only on screen.
    ''' </summary>
    Public Sub subChamaRelatorio(pardtMesInicial As Short,
                                 pardtMesFinal As Short,
                                 parCdUG As String,
                                 parCaminho As String,
                                 Optional parOpcao As Short = 0,
                                 Optional parCaminhoAppPath As String = "")

        Dim objRelatorio As clsRelatorioDesenvolvimento

        Dim lcParametros As String = ""
        Dim lcdsSQL As String = ""
        Dim lcConsulta As New clsContainer
        Dim lcParUG As clsContainer
        Dim lcdtMesInicial As Date
        Dim lcdtMesFinal As Date
        Dim lcPercentualSaude, lcPercentualSaudeAplicacao As Double

        Dim lccontainerMDE As New clsContainer
        Dim lcContainerGrupoReceita As New clsContainer
        Dim lcContainerReceitaTransConstLegais As New clsContainer

        ' Rejects a reversed range before any query runs. For example, initial 5 and final 3 shows
        ' the message and returns; equal months pass.
        If Val(pardtMesFinal) < Val(pardtMesInicial) Then
            supSMsgBox("Mês Final menor que Mês Inicial!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        Try
            Screen6.MousePointer = vbHourglass

            ' Only a non-empty path sets file mode; the flag is never cleared here.
            If parCaminho <> "" Then
                glfEhGeracaoArquivo = True
            End If

            lcdsSQL = "select idPlanoPadrao from Parametros"

            'Saber se for Municipal , Usar Tabela de Imposto (TIPOIMPOSTOFONTE)
            If supCreateRecordset(lcdsSQL, 0) Then
                If glbSnapShot.EOF = False Then
                    Select Case glbSnapShot.Fields("idPlanoPadrao").Value = 3
                    End Select
                End If
            End If


            ' Setting the string to Nothing is harmless because &= treats Nothing as an empty
            ' string.
            lcdsSQL = Nothing

            ' Calculo de percentual
            lcdsSQL &= " SELECT vlMovimento"
            ' The row with idTipo = 4 whose cdReduzido equals the movement year holds the
            ' percentage used for vlTotalB. supValorSql falls back to 0 when nothing is found, per
            ' its last argument.
            lcdsSQL &= " FROM RELLRFGASTOSSAUDE"
            lcdsSQL &= " WHERE idTipo = 4"
            lcdsSQL &= "       AND cdReduzido = " & Year(VariaveisGlobais.glbDtMovimento)
            lcPercentualSaude = supValorSql(lcdsSQL, 0, glbDatabaseMvtoODBC, "vlMovimento", 0)

            ' Stored in fields because subCarregaConsulta and the sub-report helpers read them
            ' instead of taking parameters.
            glfMesInicial = pardtMesInicial
            glfMesFinal = pardtMesFinal
            glfINUnidadeGestora = Nothing

            lcdsSQL = ""
            lcdsSQL &= "SELECT DISTINCT cdUnidadeGestora FROM PPAUnidadeGestora "
            ' Unit codes must be below 9000. A specific unit goes through Val and CInt, so "0012"
            ' becomes "IN (12)" and only a number reaches the SQL. "9999" leaves the filter out,
            ' so all units below 9000 are listed.
            lcdsSQL &= " WHERE cdUnidadeGestora < 9000 " & If(parCdUG <> "9999", " AND cdUnidadeGestora IN (" & CInt(Val(parCdUG)) & ")", "")
            ' For each unit, keeps only its latest record dated before January 1 of glbExercicio,
            ' and only with normal status, so each code appears once.
            lcdsSQL &= " AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAUnidadeGestora X  "
            lcdsSQL &= "                    WHERE X.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora "
            lcdsSQL &= "                      AND X.dtVigencia < " & funSQLAjustaData("01/01/" & glbExercicio) & " ) "
            lcdsSQL &= " AND idSituacao = " & Situacao.eTempNormal

            ' The unit list comes from the glbDataBasePAODBC connection, while revenue and
            ' balances are read from glbDatabaseMvtoODBC.
            lcParUG = clsContainer.CreateFromSql(lcdsSQL, glbDataBasePAODBC)

            lcParUG.MoveFirst()

            ' Appends each code with a trailing comma. Units 1, 5 and 12 give "1,5,12,".
            Do While Not lcParUG.EOF
                glfINUnidadeGestora &= lcParUG.FieldByName("cdUnidadeGestora").AsInteger & ","
                lcParUG.MoveNext()
            Loop

            ' Drops the trailing comma, turning "1,5,12," into "1,5,12" for use inside IN (...).
            glfINUnidadeGestora = Mid(glfINUnidadeGestora, 1, Len6(glfINUnidadeGestora) - 1)

            ' The report period always starts on January 1 of the exercise, whatever initial month
            ' was passed. The revenue query itself filters by glfMesInicial to glfMesFinal.
            lcdtMesInicial = CDate6("01/01/" & glbExercicio)
            ' Closes the period on the date fugRetornaUltimoDiaMes returns for the first day of
            ' the final month of the exercise.
            lcdtMesFinal = fugRetornaUltimoDiaMes("01/" & pardtMesFinal & "/" & glbExercicio)

            ' File generation always uses gross movement values; on screen the caller's option,
            ' default 0, is used.
            glfOpcaoValor = If(glfEhGeracaoArquivo, enuValorConsulta.VALOR_MOVIMENTO_BRUTO, parOpcao)

            ' Must run before the checks and container builders below, since all of them read
            ' glfConsulta.
            subCarregaConsulta()

            ' On screen, a zero vlValor on glfConsulta's current row right after loading is
            ' treated as "no data". File mode always produces output.
            If glfEhGeracaoArquivo = False AndAlso glfConsulta.FieldByName("vlValor").AsCurrency = 0 Then
                supSMsgBox("Não existem dados a serem impressos.", vbInformation + vbOKOnly)
            Else
                Dim lcodcNomeReport As String

                ' Each container's Name doubles as the key passed to AdicionaContainer, so the
                ' names must match the data sources the report template expects.
                lcContainerGrupoReceita = funCarregaValoresReceitaImpostos()
                lcContainerGrupoReceita.Name = "ReceitaImpostos"

                lcContainerReceitaTransConstLegais = funCarregaValoresReceitaTransConstLegais()
                lcContainerReceitaTransConstLegais.Name = "ReceitaTransConstLegais"

                ' Also fills lcPercentualSaudeAplicacao through its ByRef parameter. That value is
                ' published only after this call returns.
                lccontainerMDE = funCarregaValoresDetalhes(lcPercentualSaude, lcPercentualSaudeAplicacao)
                lccontainerMDE.Name = "Detalhes"

                ' From 2019 a different template is used, matching the gross-minus-deduction
                ' layout that subCarregaConsulta produces for those years.
                If glbExercicio >= 2019 Then
                    lcodcNomeReport = "cpre769ApartirDe2019.mrt"
                Else
                    lcodcNomeReport = "cpre769.mrt"
                End If

                ' fugPublicaTB builds the parameter string that is later given to the signer
                ' lookup and to objRelatorio.Parametros.
                lcParametros = fugPublicaTB(lcParametros, glbExercicio, 4, 6, 17, lcdtMesInicial, lcdtMesFinal, parCdUG)

                ' Creates the report object for code 769 with the chosen template, unit, period
                ' and application path.
                objRelatorio = fugCreateDevReport(769, lcodcNomeReport, parCdUG, lcdtMesInicial, lcdtMesFinal, parCaminhoAppPath)

                ' When signers cannot be published, the method returns without building or showing
                ' the report.
                If Not FugPublicarAssinantesRelatorio(objRelatorio, 769, parCdUG, lcParametros) Then
                    Exit Sub
                End If

                ' The unit label pads the code to four digits, so "12" becomes "0012 - " followed
                ' by the unit's description.
                objRelatorio.ConfiguraVariavel("dsUnidadeGestora", Format6(parCdUG, "0000") & " - " & fugBuscaDsUG(parCdUG))
                objRelatorio.ConfiguraVariavel("dsTitulo", "ANEXO IV")
                If glbExercicio >= 2019 Then
                    objRelatorio.ConfiguraVariavel("dsSubTitulo", "Demonstrativo das Receitas e Despesas com Ações e Serviços Públicos de Saúde")
                    objRelatorio.ConfiguraVariavel("dsTituloResumo", "Resumo da Aplicação das Ações e Serviços Públicos de Saúde")
                    objRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape)
                Else
                    objRelatorio.ConfiguraVariavel("dsSubTitulo", "Demonstrativo da Aplicação nas Ações e Serviços Públicos de Saúde")
                    objRelatorio.ConfiguraVariavel("dsTituloResumo", "")
                End If
                objRelatorio.ConfiguraVariavel("cdRelatorio", 769S)
                objRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
                objRelatorio.ConfiguraVariavel("nmBancoPPA", glbPrefixoPPA)
                objRelatorio.ConfiguraVariavel("nrPaginaInicial", 1)
                objRelatorio.ConfiguraVariavel("cdUG", parCdUG)
                ' The full unit list, not just parCdUG, is published so the template can filter
                ' with the same codes used in the queries.
                objRelatorio.ConfiguraVariavel("inUG", glfINUnidadeGestora)
                objRelatorio.ConfiguraVariavel("dtMesInicial", lcdtMesInicial)
                objRelatorio.ConfiguraVariavel("dtMesFinal", lcdtMesFinal)
                objRelatorio.ConfiguraVariavel("nmArquivo", "CPRE769")
                ' pcPercentualSaude is the required percentage read earlier.
                ' pcPercentualSaudeAplicacao is the achieved percentage calculated by
                ' funCarregaValoresDetalhes.
                objRelatorio.ConfiguraVariavel("pcPercentualSaude", lcPercentualSaude)
                objRelatorio.ConfiguraVariavel("pcPercentualSaudeAplicacao", lcPercentualSaudeAplicacao)
                objRelatorio.Parametros = lcParametros

                ' Registers the three data sets built above; each is registered under its own
                ' Name.
                objRelatorio.AdicionaContainer(lcContainerGrupoReceita.Name, lcContainerGrupoReceita)
                objRelatorio.AdicionaContainer(lcContainerReceitaTransConstLegais.Name, lcContainerReceitaTransConstLegais)
                objRelatorio.AdicionaContainer(lccontainerMDE.Name, lccontainerMDE)

                If glfEhGeracaoArquivo = False Then
                    objRelatorio.MostraRelatorio()
                Else
                    ' Writes the PDF into parCaminho with a name built from the exercise. For 2020
                    ' the file is REC_ASPS_2020.PDF.
                    objRelatorio.GeraRelatorio(parCaminho & "\REC_ASPS_" & glbExercicio & ".PDF", "PDF")
                End If
            End If

            Screen6.MousePointer = vbDefault

            lcContainerGrupoReceita = Nothing
            lcContainerReceitaTransConstLegais = Nothing
            lccontainerMDE = Nothing
            ' Releasing glfConsulta is safe for later calls because subCarregaConsulta creates a
            ' new container each time.
            glfConsulta = Nothing
            lcConsulta = Nothing
            objRelatorio = Nothing

        Catch ex As Exception
            ' Any failure in the steps above is reported as a translated error message instead of
            ' being raised to the caller.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one SQL statement that joins six blocks with UNION, one per revenue group: 11 IPTU,
    ''' 12 ITBI, 13 ISS, 14 IRRF, 15 ITR and 20 constitutional transfers. Each block sums receipts
    ''' up to a parent revenue nature at a fixed level, keeps only revenues listed in
    ''' rellrfgastossaude with idtipo = 1, and restricts natures to the group returned by
    ''' NaturezaReceitaRegraSRV. UNION matches columns by position, so every block must emit the
    ''' same column list in the same order.
    ''' </summary>
    Private Sub subCarregaConsulta()
        Dim lcObjRegraNaturezaReceita As NaturezaReceitaRegraSRV = New NaturezaReceitaRegraSRV()
        Dim lcSQL As String = ""

        ' The nature rule service is initialised for January 1 of the movement year with the PPA
        ' database prefix. Its ObterSQLBase* calls below supply the subqueries that define each
        ' revenue group.
        lcObjRegraNaturezaReceita.Inicializar(CDate6("01/01/" & Year(VariaveisGlobais.glbDtMovimento)), glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        ' A fresh container is needed because subChamaRelatorio sets this field to Nothing after
        ' each run.
        glfConsulta = New clsContainer

        'Receita resultante do IPTU
        lcSQL &= " SELECT 11 AS cdTipoReceita            " &
                "            ,NAT.cdnaturezareceita cdnivelconta "

        ' From 2019 each block returns, in order, cdTipoReceita, cdnivelconta,
        ' dsDetalhadaNaturezaReceita, vlDeducao and vlValor. Earlier years omit vlDeducao and use
        ' dsnaturezareceita. subBuscaNaturezaReceita reads whichever description column matches
        ' the year.
        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita , COALESCE(SUM(RES.valorDeducao), 0) AS vlDeducao  "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        ' NAT is joined to the hierarchy as the parent, so RES totals of child natures add up into
        ' the parent row. COALESCE turns natures with no receipts into 0 instead of NULL.
        lcSQL &= "            ,COALESCE(SUM(RES.valor), " &
                "                      0) AS vlValor " &
                "       FROM dataview_natureza_receita NAT " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppahierarquianaturezareceita HIE " &
                "         ON NAT.idnaturezareceita = HIE.idnaturezareceitapai " &
                "  LEFT JOIN (SELECT R.idnaturezareceita "

        ' From 2019 the value is gross collected revenue with deductions summed separately. Before
        ' that it is net collected revenue and no deduction column exists.
        If glbExercicio >= 2019 Then
            lcSQL &= "               ,SUM (vlReceitaArrecadadaBruta) AS valor " &
                    "               ,SUM (S.vlDedTotal) AS valorDeducao "
        Else
            lcSQL &= "               ,SUM (vlreceitaarrecadadaliquida) AS valor "
        End If

        ' The balance subquery keeps only movements whose month lies between glfMesInicial and
        ' glfMesFinal. With months 1 and 6, only January to June movements count.
        lcSQL &= "             FROM receita R " &
                "             LEFT JOIN (SELECT SALDORECEITA.* " &
                "                                  ,cdfonterecursoreceita AS cdfonterecursocad " &
                "                             FROM dataview_saldo_receita SALDORECEITA " &
                "                        LEFT JOIN unidadegestora " &
                "                               ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora" &
                "                         WHERE MONTH (SALDORECEITA.dtmovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "

        ' Restricts the balances to the unit list built in subChamaRelatorio.
        If glfINUnidadeGestora <> "9999" Then
            lcSQL &= "                 AND SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If

        ' The INNER JOIN to rellrfgastossaude with idtipo = 1 limits the totals to revenue codes
        ' registered there for this report.
        lcSQL &= "                       ) S " &
                "                    ON S.cdreceita = R.cdreceita " &
                "             INNER JOIN rellrfgastossaude " &
                "                    ON (R.cdreceita = rellrfgastossaude.cdreduzido " &
                "                    AND rellrfgastossaude.idtipo = 1) " &
                "                 GROUP BY R.idnaturezareceita ) RES " &
                "         ON RES.idnaturezareceita = HIE.idnaturezareceita " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppanaturezareceitanivel I " &
                "         ON I.idnaturezareceitanivel = NAT.idnaturezareceitanivel " &
                ObterSQLJoinMenorNivel() &
                " INNER JOIN (" & lcObjRegraNaturezaReceita.ObterSQLBaseIPTU & ") AS GRUPO " &
                "         ON NAT.idnaturezareceita = GRUPO.idnaturezareceita " &
                "      GROUP BY NAT.cdnaturezareceita "

        ' The description column must be in GROUP BY because it is selected next to the
        ' aggregates, and its name changes with the year.
        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita"
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        'Receita resultante do ITBI
        lcSQL &= " UNION " &
                "     SELECT 12 AS cdTipoReceita            " &
                "            ,NAT.cdnaturezareceita cdnivelconta "

        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita, COALESCE(SUM(RES.valorDeducao), 0) AS vlDeducao "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        lcSQL &= "            ,COALESCE(SUM(RES.valor), " &
                "                      0) AS vlValor " &
                "       FROM dataview_natureza_receita NAT " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppahierarquianaturezareceita HIE " &
                "         ON NAT.idnaturezareceita = HIE.idnaturezareceitapai " &
                "  LEFT JOIN (   SELECT R.idnaturezareceita "

        If glbExercicio >= 2019 Then
            lcSQL &= "               ,SUM (vlReceitaArrecadadaBruta) AS valor " &
                    "               ,SUM (S.vlDedTotal) AS valorDeducao "
        Else
            lcSQL &= "               ,SUM (vlreceitaarrecadadaliquida) AS valor "
        End If

        lcSQL &= "                  FROM receita R " &
                "             LEFT JOIN (   SELECT SALDORECEITA.* " &
                "                                  ,cdfonterecursoreceita AS cdfonterecursocad " &
                "                             FROM dataview_saldo_receita SALDORECEITA " &
                "                        LEFT JOIN unidadegestora " &
                "                               ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora" &
                "                         WHERE MONTH (SALDORECEITA.dtmovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "

        If glfINUnidadeGestora <> "9999" Then
            lcSQL &= "                 AND SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If

        lcSQL &= "                       ) S " &
                "                    ON S.cdreceita = R.cdreceita " &
                "             INNER JOIN rellrfgastossaude " &
                "                    ON (R.cdreceita = rellrfgastossaude.cdreduzido " &
                "                    AND rellrfgastossaude.idtipo = 1) " &
                "                 GROUP BY R.idnaturezareceita ) RES " &
                "         ON RES.idnaturezareceita = HIE.idnaturezareceita " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppanaturezareceitanivel I " &
                "         ON I.idnaturezareceitanivel = NAT.idnaturezareceitanivel " &
                ObterSQLJoinMenorNivel() &
                " INNER JOIN (" & lcObjRegraNaturezaReceita.ObterSQLBaseImpostoTransmissaoBemImovel & ") AS GRUPO " &
                "         ON NAT.idnaturezareceita = GRUPO.idnaturezareceita " &
                "      GROUP BY NAT.cdnaturezareceita "

        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        'Receita resultante do ISS
        lcSQL &= " UNION " &
                "     SELECT 13 AS cdTipoReceita            " &
                "            ,NAT.cdnaturezareceita cdnivelconta "

        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita, COALESCE(SUM(RES.valorDeducao), 0) AS vlDeducao "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        lcSQL &= "            ,COALESCE(SUM(RES.valor), " &
                "                      0) AS vlValor " &
                "       FROM dataview_natureza_receita NAT " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppahierarquianaturezareceita HIE " &
                "         ON NAT.idnaturezareceita = HIE.idnaturezareceitapai " &
                "  LEFT JOIN (   SELECT R.idnaturezareceita "

        If glbExercicio >= 2019 Then
            lcSQL &= "               ,SUM (vlReceitaArrecadadaBruta) AS valor " &
                    "               ,SUM (S.vlDedTotal) AS valorDeducao "
        Else
            lcSQL &= "               ,SUM (vlreceitaarrecadadaliquida) AS valor "
        End If

        lcSQL &= "                  FROM receita R " &
                "             LEFT JOIN (   SELECT SALDORECEITA.* " &
                "                                  ,cdfonterecursoreceita AS cdfonterecursocad " &
                "                             FROM dataview_saldo_receita SALDORECEITA " &
                "                        LEFT JOIN unidadegestora " &
                "                               ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora" &
                "                         WHERE MONTH (SALDORECEITA.dtmovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "

        If glfINUnidadeGestora <> "9999" Then
            lcSQL &= "                 AND SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If

        lcSQL &= "                       ) S " &
                "                    ON S.cdreceita = R.cdreceita " &
                "             INNER JOIN rellrfgastossaude " &
                "                    ON (R.cdreceita = rellrfgastossaude.cdreduzido " &
                "                    AND rellrfgastossaude.idtipo = 1) " &
                "                 GROUP BY R.idnaturezareceita ) RES " &
                "         ON RES.idnaturezareceita = HIE.idnaturezareceita " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppanaturezareceitanivel I " &
                "         ON I.idnaturezareceitanivel = NAT.idnaturezareceitanivel " &
                ObterSQLJoinMenorNivel() &
                " INNER JOIN (" & lcObjRegraNaturezaReceita.ObterSQLBaseImpostoServicoQualquerNatureza & ") AS GRUPO " &
                "         ON NAT.idnaturezareceita = GRUPO.idnaturezareceita " &
                "      GROUP BY NAT.cdnaturezareceita "

        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        'Receita resultante do IRRF
        lcSQL &= " UNION " &
                "     SELECT 14 AS cdTipoReceita            " &
                "            ,NAT.cdnaturezareceita cdnivelconta "

        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita, COALESCE(SUM(RES.valorDeducao), 0) AS vlDeducao "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        lcSQL &= "            ,COALESCE(SUM(RES.valor), " &
                "                      0) AS vlValor " &
                "       FROM dataview_natureza_receita NAT " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppahierarquianaturezareceita HIE " &
                "         ON NAT.idnaturezareceita = HIE.idnaturezareceitapai " &
                "  LEFT JOIN (   SELECT R.idnaturezareceita "

        If glbExercicio >= 2019 Then
            lcSQL &= "               ,SUM (vlReceitaArrecadadaBruta) AS valor " &
                    "               ,SUM (S.vlDedTotal) AS valorDeducao "
        Else
            lcSQL &= "               ,SUM (vlreceitaarrecadadaliquida) AS valor "
        End If

        lcSQL &= "                  FROM receita R " &
                "             LEFT JOIN (   SELECT SALDORECEITA.* " &
                "                                  ,cdfonterecursoreceita AS cdfonterecursocad " &
                "                             FROM dataview_saldo_receita SALDORECEITA " &
                "                        LEFT JOIN unidadegestora " &
                "                               ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora" &
                "                         WHERE MONTH (SALDORECEITA.dtmovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "

        If glfINUnidadeGestora <> "9999" Then
            lcSQL &= "                 AND SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If

        lcSQL &= "                       ) S " &
                "                    ON S.cdreceita = R.cdreceita " &
                "             INNER JOIN rellrfgastossaude " &
                "                    ON (R.cdreceita = rellrfgastossaude.cdreduzido " &
                "                    AND rellrfgastossaude.idtipo = 1) " &
                "                 GROUP BY R.idnaturezareceita) RES " &
                "         ON RES.idnaturezareceita = HIE.idnaturezareceita " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppanaturezareceitanivel I " &
                "         ON I.idnaturezareceitanivel = NAT.idnaturezareceitanivel " &
                ObterSQLJoinMenorNivel() &
                " INNER JOIN (" & lcObjRegraNaturezaReceita.ObterSQLBaseReceitaIRRF & ") AS GRUPO " &
                "         ON NAT.idnaturezareceita = GRUPO.idnaturezareceita " &
                "      GROUP BY NAT.cdnaturezareceita "

        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        'Receita Territorial Rural
        lcSQL &= " UNION " &
                "     SELECT 15 AS cdTipoReceita            " &
                "            ,NAT.cdnaturezareceita cdnivelconta "

        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita, COALESCE(SUM(RES.valorDeducao), 0) AS vlDeducao  "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        lcSQL &= "            ,COALESCE(SUM(RES.valor), " &
                "                      0) AS vlValor " &
                "       FROM dataview_natureza_receita NAT " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppahierarquianaturezareceita HIE " &
                "         ON NAT.idnaturezareceita = HIE.idnaturezareceitapai " &
                "  LEFT JOIN (   SELECT R.idnaturezareceita "

        If glbExercicio >= 2019 Then
            lcSQL &= "               ,SUM (vlReceitaArrecadadaBruta) AS valor " &
                    "               ,SUM (S.vlDedTotal) AS valorDeducao "
        Else
            lcSQL &= "               ,SUM (vlreceitaarrecadadaliquida) AS valor "
        End If

        lcSQL &= "                  FROM receita R " &
                "             LEFT JOIN (   SELECT SALDORECEITA.* " &
                "                                  ,cdfonterecursoreceita AS cdfonterecursocad " &
                "                             FROM dataview_saldo_receita SALDORECEITA " &
                "                        LEFT JOIN unidadegestora " &
                "                               ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora" &
                "                         WHERE MONTH (SALDORECEITA.dtmovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "

        If glfINUnidadeGestora <> "9999" Then
            lcSQL &= "                 AND SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If

        lcSQL &= "                       ) S " &
                "                    ON S.cdreceita = R.cdreceita " &
                "             INNER JOIN rellrfgastossaude " &
                "                    ON (R.cdreceita = rellrfgastossaude.cdreduzido " &
                "                    AND rellrfgastossaude.idtipo = 1) " &
                "                 GROUP BY R.idnaturezareceita ) RES " &
                "         ON RES.idnaturezareceita = HIE.idnaturezareceita " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppanaturezareceitanivel I " &
                "         ON I.idnaturezareceitanivel = NAT.idnaturezareceitanivel " &
                ObterSQLJoinMenorNivel() &
                " INNER JOIN (" & lcObjRegraNaturezaReceita.ObterSQLBaseImpostoIPTRMunicipio & ") AS GRUPO " &
                "         ON NAT.idnaturezareceita = GRUPO.idnaturezareceita " &
                "      GROUP BY NAT.cdnaturezareceita "

        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        'Transferências Constitucionais
        lcSQL &= " UNION " &
                "     SELECT 20 AS cdTipoReceita            " &
                "            ,NAT.cdnaturezareceita cdnivelconta "

        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita, COALESCE(SUM(RES.valorDeducao), 0) AS vlDeducao "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        ' Unlike the tax blocks, the transfer block adds vlDedFUNDEB back into net revenue in
        ' every year. From 2019 it only adds the deduction column so the UNION keeps matching
        ' columns.
        lcSQL &= "            ,COALESCE(SUM(RES.valor), " &
                "                      0) AS vlValor " &
                "       FROM dataview_natureza_receita NAT " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppahierarquianaturezareceita HIE " &
                "         ON NAT.idnaturezareceita = HIE.idnaturezareceitapai " &
                "  LEFT JOIN (   SELECT R.idnaturezareceita " &
                "                       ,SUM (vlreceitaarrecadadaliquida + vlDedFUNDEB) AS valor "
        If glbExercicio >= 2019 Then
            lcSQL &= "                       ,SUM (S.vlDedTotal) AS valorDeducao "
        End If
        lcSQL &= "                  FROM receita R " &
                "             LEFT JOIN (   SELECT SALDORECEITA.* " &
                "                                  ,cdfonterecursoreceita AS cdfonterecursocad " &
                "                             FROM dataview_saldo_receita SALDORECEITA " &
                "                        LEFT JOIN unidadegestora " &
                "                               ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora" &
                "                         WHERE MONTH (SALDORECEITA.dtmovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "

        If glfINUnidadeGestora <> "9999" Then
            lcSQL &= "                 AND SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If

        lcSQL &= "                       ) S " &
                "                    ON S.cdreceita = R.cdreceita " &
                "             INNER JOIN rellrfgastossaude " &
                "                    ON (R.cdreceita = rellrfgastossaude.cdreduzido " &
                "                    AND rellrfgastossaude.idtipo = 1) " &
                "                 GROUP BY R.idnaturezareceita ) RES " &
                "         ON RES.idnaturezareceita = HIE.idnaturezareceita " &
                " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppanaturezareceitanivel I " &
                "         ON I.idnaturezareceitanivel = NAT.idnaturezareceitanivel " &
                ObterSQLJoinMenorNivel() &
                " INNER JOIN (" & lcObjRegraNaturezaReceita.ObterSQLBaseParticipacaoReceitaCotaParte & ") AS GRUPO " &
                "         ON NAT.idnaturezareceita = GRUPO.idnaturezareceita " &
                "      GROUP BY NAT.cdnaturezareceita "

        If glbExercicio >= 2019 Then
            lcSQL &= "            ,NAT.dsDetalhadaNaturezaReceita "
        Else
            lcSQL &= "            ,NAT.dsnaturezareceita "
        End If

        ' ORDER BY applies to the whole UNION, so rows come grouped by type code and then by
        ' nature code. The detail loops rely on that order.
        lcSQL &= "      ORDER BY cdTipoReceita " &
                "               ,NAT.cdnaturezareceita  "

        ' Results are loaded into glfConsulta from the movement database.
        glfConsulta.LoadFromSQL(lcSQL, glbDatabaseMvtoODBC, 0, False)
    End Sub

    ''' <summary>
    ''' Returns an extra condition for the ON clause of the nature-level join. It is inserted right
    ''' after "I.idnaturezareceitanivel = NAT.idnaturezareceitanivel", so it limits NAT to a single
    ''' level of the hierarchy.
    ''' </summary>
    Private Function ObterSQLJoinMenorNivel() As String
        Dim lcSQLJoin As String = " AND I.nrNivel = "

        ' From 2018 the level is always 7.
        If glbExercicio >= 2018 Then
            lcSQLJoin &= " 7 "
        Else
            ' Before 2018 the level depends on the nature code: 5 when dbo.funRetornaNivel(code,
            ' 6) returns 0, otherwise 6.
            lcSQLJoin &= " CASE WHEN dbo.funRetornaNivel(NAT.cdNaturezaReceita,6) = 0 THEN 5 ELSE 6 END "
        End If

        Return lcSQLJoin
    End Function

    ''' <summary>
    ''' Builds one row of totals for the report summary and returns the achieved percentage through
    ''' parPercentualSaudeAplicacao. A is tax plus transfer revenue. B is the required share of A. C
    ''' is health spending and D = C - B. E is the previous year's unapplied balance, F is the
    ''' RES_ASPS total and G = F - E.
    ''' </summary>
    Private Function funCarregaValoresDetalhes(parPercentualSaude As Double, ByRef parPercentualSaudeAplicacao As Double) As clsContainer
        Dim lcResult As New clsContainer

        lcResult.AddField("vlSubTotalReceitaImpostos", enuContainerDataType.cdtCurrency)
        lcResult.AddField("vlSubTotalReceitaTransConstLegais", enuContainerDataType.cdtCurrency)
        lcResult.AddField("vlTotalReceitasA", enuContainerDataType.cdtCurrency)
        lcResult.AddField("vlTotalB", enuContainerDataType.cdtCurrency)
        lcResult.AddField("vlTotalC", enuContainerDataType.cdtCurrency)
        lcResult.AddField("vlTotalD", enuContainerDataType.cdtCurrency)
        lcResult.AddField("vlTotalE", enuContainerDataType.cdtCurrency)
        lcResult.AddField("vlTotalF", enuContainerDataType.cdtCurrency)
        lcResult.AddField("vlTotalG", enuContainerDataType.cdtCurrency)

        ' All fields are written to this single row.
        lcResult.Insert()

        If glbExercicio >= 2019 Then
            ' Only positive rows count. From 2019, positive deductions of the tax groups are
            ' subtracted, so tax values of 1,000 with deductions of 250 give 750. Transfers (type
            ' 20) are excluded here.
            lcResult.FieldByName("vlSubTotalReceitaImpostos").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor> 0 AND cdTipoReceita <> 20") - glfConsulta.SumWhere("vlDeducao", "vlDeducao > 0 AND cdTipoReceita <> 20")
        Else
            lcResult.FieldByName("vlSubTotalReceitaImpostos").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor> 0 AND cdTipoReceita <> 20")
        End If
        ' Transfers are summed from positive values without subtracting deductions, in any year.
        lcResult.FieldByName("vlSubTotalReceitaTransConstLegais").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 20")
        lcResult.FieldByName("vlTotalReceitasA").AsCurrency = lcResult.FieldByName("vlSubTotalReceitaImpostos").AsCurrency + lcResult.FieldByName("vlSubTotalReceitaTransConstLegais").AsCurrency
        ' B = A × percentage / 100, computed in Double. With A = 1,000,000 and 15%, B = 150,000.
        lcResult.FieldByName("vlTotalB").AsCurrency = Convert.ToDouble(lcResult.FieldByName("vlTotalReceitasA").AsCurrency) * parPercentualSaude / 100

        ' C comes from the health-spending report, run with the same months, units and value
        ' option.
        lcResult.FieldByName("vlTotalC").AsCurrency = GetValorTotalGastosSaudeMDE()
        ' D shows the excess or shortfall. With C = 180,000 and B = 150,000, D = 30,000; a
        ' negative D means C is below B.
        lcResult.FieldByName("vlTotalD").AsCurrency = lcResult.FieldByName("vlTotalC").AsCurrency - lcResult.FieldByName("vlTotalB").AsCurrency

        ' Deducoes
        lcResult.FieldByName("vlTotalE").AsCurrency = funValorNaoAplicadoExercicioAnterior()
        ' F comes from the RES_ASPS report with the same filters; G = F - E follows.
        lcResult.FieldByName("vlTotalF").AsCurrency = GetValorTotalRES_ASPS()


        lcResult.FieldByName("vlTotalG").AsCurrency = lcResult.FieldByName("vlTotalF").AsCurrency - lcResult.FieldByName("vlTotalE").AsCurrency

        'Calculo de percentual

        If lcResult.FieldByName("vlTotalReceitasA").AsCurrency <> 0 Then
            ' Achieved percentage = C / A × 100, rounded to 2 places. 180,000 / 1,000,000 gives
            ' 18.00. When A is 0 the percentage is 0, which also avoids dividing by zero.
            parPercentualSaudeAplicacao = funArredondarPerc(lcResult.FieldByName("vlTotalC").AsCurrency / lcResult.FieldByName("vlTotalReceitasA").AsCurrency * 100, 2)
        Else
            parPercentualSaudeAplicacao = 0
        End If
        Return lcResult
    End Function

    ''' <summary>
    ''' Runs the health-spending report class with this report's months, unit list and value option,
    ''' and returns only its grand total.
    ''' </summary>
    Private Function GetValorTotalGastosSaudeMDE() As Decimal
        Dim lcRelatorio As clsMG_PCAGastosSaude = New clsMG_PCAGastosSaude
        ' The months are passed through DoubleToDate6 because the setters take that type. The
        ' month numbers themselves are the source.
        lcRelatorio.SetMesInicial = VBLibrary.VB6Support.DoubleToDate6(glfMesInicial)
        lcRelatorio.SetMesFinal = VBLibrary.VB6Support.DoubleToDate6(glfMesFinal)
        lcRelatorio.SetUnidadeGestora = glfINUnidadeGestora
        lcRelatorio.SetOpcaoValor = glfOpcaoValor

        Return lcRelatorio.GetValorTotalRelatorio
    End Function

    ''' <summary>
    ''' Same pattern as GetValorTotalGastosSaudeMDE, but using the RES_ASPS report class. Its total
    ''' becomes vlTotalF.
    ''' </summary>
    Private Function GetValorTotalRES_ASPS() As Decimal
        Dim lcRelatorio As clsMG_PCARES_ASPS = New clsMG_PCARES_ASPS

        lcRelatorio.SetMesInicial = VBLibrary.VB6Support.DoubleToDate6(glfMesInicial)
        lcRelatorio.SetMesFinal = VBLibrary.VB6Support.DoubleToDate6(glfMesFinal)
        lcRelatorio.SetUnidadeGestora = glfINUnidadeGestora
        lcRelatorio.SetOpcaoValor = glfOpcaoValor

        Return lcRelatorio.GetValorTotalRelatorio
    End Function

    ''' <summary>
    ''' Builds the transfer section: one title row holding the sum of positive type-20 values,
    ''' followed by one detail row per type-20 nature from glfConsulta.
    ''' </summary>
    Private Function funCarregaValoresReceitaTransConstLegais() As clsContainer
        Dim lcResult As New clsContainer

        'result é container que vai popular o relatório
        lcResult.AddField("cdTipoReceita", enuContainerDataType.cdtInteger)
        lcResult.AddField("dsNome", enuContainerDataType.cdtString)
        lcResult.AddField("vlValor", enuContainerDataType.cdtCurrency)
        lcResult.AddField("ehLinhaTitulo", enuContainerDataType.cdtString)
        ' Clearing before the first Insert ensures the container holds only the rows added below.
        lcResult.DeleteAll()

        ' The title row must be filled before subBuscaNaturezaReceita runs, because that method
        ' reads vlValor from parresult's current row to decide whether to list details.
        lcResult.Insert()
        lcResult.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaTransConstitucionaisLegais
        lcResult.FieldByName("dsNome").AsString = "   2 - Receita de transferências constitucionais e legais"
        lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 20")
        lcResult.FieldByName("ehLinhaTitulo").AsString = "S"
        subBuscaNaturezaReceita(enuNivelReceita.eReceitaTransConstitucionaisLegais, lcResult)

        Return lcResult

    End Function

    ''' <summary>
    ''' Builds the tax section. It starts with an overall title row (code 10), then for each tax 11
    ''' to 15 adds a title row, the per-nature detail rows and, from 2019, a deduction row. The row
    ''' order here is the order the report prints.
    ''' </summary>
    Private Function funCarregaValoresReceitaImpostos() As clsContainer
        Dim lcResult As New clsContainer

        'result é container que vai popular o relatório
        lcResult.AddField("cdTipoReceita", enuContainerDataType.cdtInteger)
        lcResult.AddField("dsNome", enuContainerDataType.cdtString)
        lcResult.AddField("vlValor", enuContainerDataType.cdtCurrency)
        lcResult.AddField("ehLinhaTitulo", enuContainerDataType.cdtString)
        lcResult.DeleteAll()

        ' ehLinhaTitulo "S" marks title rows and "N" marks detail and deduction rows.
        lcResult.Insert()
        lcResult.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaImpostos
        lcResult.FieldByName("dsNome").AsString = "1 - Receita de impostos"
        ' The overall tax title adds positive values of every type other than 20 and does not
        ' subtract deductions, even from 2019. vlSubTotalReceitaImpostos in
        ' funCarregaValoresDetalhes does subtract them.
        lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita <> 20")
        lcResult.FieldByName("ehLinhaTitulo").AsString = "S"

        lcResult.Insert()
        lcResult.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaIPTU
        lcResult.FieldByName("dsNome").AsString = "   1.1 - Receita resultante do Imposto sobre a Propriedade Predial e Territorial Urbana (IPTU)"
        ' From 2019 each tax title shows gross minus deductions. ISS values of 1,000 with
        ' deductions of 200 and 50 give 750. The detail rows and the deduction row below then show
        ' the parts.
        If glbExercicio >= 2019 Then
            lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 11") - glfConsulta.SumWhere("vlDeducao", "vlDeducao > 0 AND cdTipoReceita = 11")
        Else
            lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 11")
        End If
        lcResult.FieldByName("ehLinhaTitulo").AsString = "S"
        ' Details are listed before the deduction row, so the deduction appears as the last line
        ' under each tax.
        subBuscaNaturezaReceita(enuNivelReceita.eReceitaIPTU, lcResult)
        ' Adds nothing before 2019.
        subAdicionaLinhaDeducao(enuNivelReceita.eReceitaIPTU, lcResult)

        lcResult.Insert()
        lcResult.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaITBI
        lcResult.FieldByName("dsNome").AsString = "   1.2 - Receita resultante do Imposto sobre Transmissão Inter Vivos (ITBI)"
        If glbExercicio >= 2019 Then
            lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 12") - glfConsulta.SumWhere("vlDeducao", "vlDeducao > 0 AND cdTipoReceita = 12")
        Else
            lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 12")
        End If
        lcResult.FieldByName("ehLinhaTitulo").AsString = "S"
        subBuscaNaturezaReceita(enuNivelReceita.eReceitaITBI, lcResult)
        subAdicionaLinhaDeducao(enuNivelReceita.eReceitaITBI, lcResult)

        lcResult.Insert()
        lcResult.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaISS
        lcResult.FieldByName("dsNome").AsString = "   1.3 - Receita resultante do Imposto sobre Serviços de Qualquer Natureza (ISS)"
        If glbExercicio >= 2019 Then
            lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 13") - glfConsulta.SumWhere("vlDeducao", "vlDeducao > 0 AND cdTipoReceita = 13")
        Else
            lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 13")
        End If
        lcResult.FieldByName("ehLinhaTitulo").AsString = "S"
        subBuscaNaturezaReceita(enuNivelReceita.eReceitaISS, lcResult)
        subAdicionaLinhaDeducao(enuNivelReceita.eReceitaISS, lcResult)

        lcResult.Insert()
        lcResult.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaIRRF
        lcResult.FieldByName("dsNome").AsString = "   1.4 - Receita resultante do Imposto de Renda Retido na Fonte (IRRF)"
        If glbExercicio >= 2019 Then
            lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 14") - glfConsulta.SumWhere("vlDeducao", "vlDeducao > 0 AND cdTipoReceita = 14")
        Else
            lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 14")
        End If
        lcResult.FieldByName("ehLinhaTitulo").AsString = "S"
        subBuscaNaturezaReceita(enuNivelReceita.eReceitaIRRF, lcResult)
        subAdicionaLinhaDeducao(enuNivelReceita.eReceitaIRRF, lcResult)

        lcResult.Insert()
        lcResult.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaITR
        lcResult.FieldByName("dsNome").AsString = "   1.5 - Receita resultante do Imposto Territorial Rural (ITR) (CF, ART. 153, §4º, inciso III)"
        If glbExercicio >= 2019 Then
            lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 15") - glfConsulta.SumWhere("vlDeducao", "vlDeducao > 0 AND cdTipoReceita = 15")
        Else
            lcResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlValor", "vlValor > 0 AND cdTipoReceita = 15")
        End If
        lcResult.FieldByName("ehLinhaTitulo").AsString = "S"
        subBuscaNaturezaReceita(enuNivelReceita.eReceitaITR, lcResult)
        subAdicionaLinhaDeducao(enuNivelReceita.eReceitaITR, lcResult)

        Return lcResult
    End Function

    ''' <summary>
    ''' Appends one detail row for each glfConsulta row of the given type, under the title row just
    ''' inserted. It first checks, with Locate, that at least one row of that type exists.
    ''' </summary>
    Private Sub subBuscaNaturezaReceita(parTipoReceita As Short,
                                        parresult As clsContainer)

        ' When no row of this type was loaded, no detail rows are added.
        If glfConsulta.Locate("cdTipoReceita", parTipoReceita) Then
            Dim lcValor As Decimal

            ' Reads the title row that the caller inserted and filled just before this call.
            lcValor = parresult.FieldByName("vlValor").AsCurrency

            ' On screen before 2019, a tax whose title total is 0 is shown without details. In
            ' file mode, or from 2019, details are always listed.
            If glfEhGeracaoArquivo = False AndAlso (lcValor = 0 And glbExercicio < 2019) Then
                Exit Sub
            End If

            ' Locate moved the cursor, so the scan restarts from the top and checks every row.
            glfConsulta.MoveFirst()
            Do While Not glfConsulta.EOF
                If glfConsulta.FieldByName("cdTipoReceita").AsInteger = parTipoReceita Then
                    parresult.Insert()
                    If glbExercicio >= 2019 Then
                        ' From 2019 the label uses the first 14 characters of the nature code plus
                        ' the detailed description. Substring requires the code to be at least 14
                        ' characters long.
                        parresult.FieldByName("dsNome").AsString = "      " & glfConsulta.FieldByName("cdNivelConta").AsString.Substring(0, 14) & " - " & glfConsulta.FieldByName("dsDetalhadaNaturezaReceita").AsString
                    Else
                        parresult.FieldByName("dsNome").AsString = "      " & glfConsulta.FieldByName("cdNivelConta").AsString & " - " & glfConsulta.FieldByName("dsNaturezaReceita").AsString
                    End If
                    ' Each detail row copies the row's value as loaded, including zero or negative
                    ' values. The title sums only count positive ones.
                    parresult.FieldByName("vlValor").AsCurrency = glfConsulta.FieldByName("vlValor").AsCurrency
                    parresult.FieldByName("ehLinhaTitulo").AsString = "N"
                End If
                glfConsulta.MoveNext()
            Loop

        End If

    End Sub

    ''' <summary>
    ''' Adds a "(-) Deductions" row for IPTU, ITBI, ISS, IRRF or ITR from 2019. Its value is the sum
    ''' of the positive vlDeducao entries of that type.
    ''' </summary>
    Private Sub subAdicionaLinhaDeducao(parTipoReceita As Short,
                                        parresult As clsContainer)

        ' Only the five tax codes get a deduction row; transfers (20) and the overall title (10)
        ' do not.
        Dim lcTipoReceita As Boolean = (parTipoReceita = 11 Or parTipoReceita = 12 Or parTipoReceita = 13 Or parTipoReceita = 14 Or parTipoReceita = 15)

        ' The vlDeducao column exists only from 2019, so SumWhere on it is reached only in those
        ' years.
        If glbExercicio >= 2019 And lcTipoReceita = True Then

            parresult.Insert()
            Select Case parTipoReceita
                Case 11
                    parresult.FieldByName("dsNome").AsString = "      (-) Deduções da Receita do IPTU "
                Case 12
                    parresult.FieldByName("dsNome").AsString = "      (-) Deduções da Receita do ITBI "
                Case 13
                    parresult.FieldByName("dsNome").AsString = "      (-) Deduções da Receita do ISS "
                Case 14
                    parresult.FieldByName("dsNome").AsString = "      (-) Deduções da Receita do IRRF "
                Case 15
                    parresult.FieldByName("dsNome").AsString = "      (-) Deduções da Receita do ITR "
            End Select
            ' The type code is appended to the filter. For ISS with deductions of 200 and 50 this
            ' gives "cdTipoReceita = 13" and a value of 250.
            parresult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlDeducao", "vlDeducao > 0 AND cdTipoReceita = " & parTipoReceita)
            parresult.FieldByName("ehLinhaTitulo").AsString = "N"

        End If

    End Sub

    ''' <summary>
    ''' Returns the unapplied balance carried over from the previous exercise (vlTotalE), or 0 when
    ''' no row exists. If several rows match, the current row's value is used.
    ''' </summary>
    Private Function funValorNaoAplicadoExercicioAnterior() As Decimal
        Dim lcSQL As String = ""
        Dim lcContainer As clsContainer
        Dim lcResult As Decimal

        'deducao não aplicado no exercício anterior
        lcSQL &= " SELECT vlSaldoInicial vlTotal "
        lcSQL &= " From RELLrfSaldoInicialDifLimNC "
        ' Looks up the year before the exercise: for exercise 2021 the filter is dtAnoExercicio =
        ' 2020.
        lcSQL &= " WHERE  dtAnoExercicio = " & glbExercicio - 1

        lcContainer = clsContainer.CreateFromSql(lcSQL, glbDatabaseMvtoODBC)

        lcResult = 0
        If lcContainer.Count > 0 Then
            lcResult = lcContainer.FieldByName("vlTotal").AsCurrency
        End If

        lcContainer = Nothing

        Return lcResult

    End Function

    ''' <summary>
    ''' Type codes for the report rows. 11 to 15 and 20 must match the literal cdTipoReceita values
    ''' in the subCarregaConsulta SQL and the SumWhere filters. 10 is used only for the overall tax
    ''' title row, which no SQL block produces.
    ''' </summary>
    Friend Enum enuNivelReceita
        eReceitaImpostos = 10
        eReceitaIPTU = 11
        eReceitaITBI = 12
        eReceitaISS = 13
        eReceitaIRRF = 14
        eReceitaITR = 15
        eReceitaTransConstitucionaisLegais = 20
    End Enum

End Class
