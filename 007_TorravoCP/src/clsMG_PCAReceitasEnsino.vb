' Builds an annual report on tax revenues and constitutional transfers that count toward education
' spending, and compares their required share with actual spending. subChamaRelatorio validates
' the month range and reads the required percentage. It then builds the comma-separated list of
' management units and calls subCarregaConsulta, which fills the shared glfConsulta with one of
' two query shapes chosen by the exercise year. The container builders then aggregate glfConsulta
' into title and detail rows plus a totals row. The totals row also pulls actual spending from
' clsMG_PCAGastosEnsino. The result is shown on screen or exported as a PDF.
Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports ExportadorStimulsoft
Imports JALVIVIK.Xbrl.Importador

<ProgId("CPRel.clsMG_PCAReceitasEnsino")>
<VB6Object("CPRel.clsMG_PCAReceitasEnsino")>
Public Class clsMG_PCAReceitasEnsino
    ''' <summary>
    ''' Report code passed when creating the report, when publishing signatories, and as the
    ''' cdRelatorio variable; the template files for both year branches carry the same number.
    ''' </summary>
    Private Const CodigoRelatorio As Short = 768

    ''' <summary>
    ''' Comma-separated unit codes, for example "1,2,5". It is spliced into every IN (...) clause of
    ''' the revenue queries and handed to the spending class, so it must be filled before
    ''' subCarregaConsulta runs.
    ''' </summary>
    Private glfINUnidadeGestora As String = ""
    ''' <summary>
    ''' Result set shared by all builders. subCarregaConsulta replaces it, and subChamaRelatorio
    ''' sets it to Nothing at the end, so each run must reload it before any builder reads it.
    ''' </summary>
    Private glfConsulta As New clsContainer
    ''' <summary>
    ''' Month numbers (1 to 12) stored from the caller. They are used as MONTH(...) BETWEEN bounds,
    ''' so only the month part of each movement date is filtered here.
    ''' </summary>
    Private glfMesInicial As Short
    Private glfMesFinal As Short
    Private glfOpcaoValor As Short
    ''' <summary>
    ''' Set when an output folder is given. It skips the empty-data check, forces value option 3,
    ''' always lists detail lines and switches the output to a PDF file.
    ''' </summary>
    Private glfEhGeracaoArquivo As Boolean

    Private objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Forwards the INI path to the shared database initialisation for the CP system; the remaining
    ''' arguments are fixed.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.CP, True)
    End Function
    ''' <summary>
    ''' Entry point that drives the whole report. parCdUG "9999" selects every active unit below
    ''' 9000, and any other value is converted with CShort. A non-empty parCaminho turns on file
    ''' generation instead of display.
    ''' </summary>
    Public Sub subChamaRelatorio(ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByVal parCdUG As String, ByVal parCaminho As String, ByVal parOpcao As Short, Optional parCaminhoAppPath As String = "")
        Dim objRelDesenvolvimento As clsRelatorioDesenvolvimento
        Dim dtMesInicial As Date
        Dim dtMesFinal As Date
        Dim valParameter As String = ""
        Dim PercentualGastos As Double
        Dim dsCampoParm2 As String = ""
        Dim PercentualGastosAplicado As Double
        Dim strSQL As String = ""

        Dim resultDetalhes = New clsContainer
        Dim result_ReceitaImpostos = New clsContainer
        Dim result_ReceitaTransConstLegais As clsContainer
        Dim gsbResultado As New clsContainer

        ' Compares the month numbers; for example, start 5 and end 3 stop here with a warning
        ' before any database work.
        If Val(pardtMesFinal) < Val(pardtMesInicial) Then
            supSMsgBox("Mês Final menor que Mês Inicial!", vbExclamation)
            Exit Sub
        Else

            Dim diWhere_ReceitaTransConstLegais As clsContainer = New clsContainer
            Dim diWhere_ReceitaImpostos As clsContainer = New clsContainer
            Dim diWhere_DetalhesRetificacao As clsContainer = New clsContainer
            Try
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                If parCaminho <> "" Then
                    glfEhGeracaoArquivo = True
                End If

                strSQL = "select idPlanoPadrao from Parametros"
                ' If either parameter recordset cannot be opened, the method returns without
                ' output.
                If Not supCreateRecordset(strSQL, 0, modConstantesGerais.glbDatabaseCP, modConstantesGerais.glbDataBaseCPODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    Dim varPlanoPadrao As String = (glbSnapShot("idPlanoPadrao").Value = 3)
                End If
                glbSnapShot.Close()

                ' Required education percentage. If ParametrosMovimento has no row it stays 0,
                ' which makes total B zero.
                strSQL = "SELECT pcGastosEducacao FROM ParametrosMovimento"
                If Not supCreateRecordset(strSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    PercentualGastos = glbSnapShot("pcGastosEducacao").Value
                End If
                glbSnapShot.Close()

                glfMesInicial = pardtMesInicial
                glfMesFinal = pardtMesFinal

                ' In file mode the caller's option is ignored and 3 is used. The value only
                ' reaches the spending class through GetValorTotalGastosEnsinoMDE.
                glfOpcaoValor = CType(If(Not glfEhGeracaoArquivo, parOpcao, 3), Short)
                ' Cleared so the concatenation loop below starts from an empty list; VB treats the
                ' Nothing string as empty when concatenating.
                glfINUnidadeGestora = Nothing

                strSQL = ""
                strSQL &= "SELECT DISTINCT cdUnidadeGestora FROM PPAUnidadeGestora "
                ' Codes of 9000 and above are always excluded. A specific unit code narrows the
                ' list to that single unit, provided it passes the other filters.
                strSQL &= " WHERE cdUnidadeGestora < 9000 " & If(parCdUG <> "9999", " AND cdUnidadeGestora IN (" & CShort(parCdUG) & ")", "")
                ' For each unit, only its most recent validity row dated strictly before 1 January
                ' of the exercise year is considered, and that row must have idSituacao 0.
                strSQL &= " AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAUnidadeGestora X  "
                strSQL &= "                    WHERE X.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora "
                strSQL &= "                      AND X.dtVigencia < " + funSQLAjustaData("01/01/" & glbExercicio) + " ) "
                strSQL &= " AND idSituacao = " & 0
                resultDetalhes.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)

                resultDetalhes.MoveFirst()
                While Not resultDetalhes.EOF
                    glfINUnidadeGestora += CStr(resultDetalhes.FieldByName("cdUnidadeGestora").AsInteger) & ","
                    resultDetalhes.MoveNext()
                End While
                ' Drops the trailing comma; for example, "1,2,5," becomes "1,2,5".
                glfINUnidadeGestora = Mid(glfINUnidadeGestora, 1, VB6Methods.Len6(glfINUnidadeGestora) - 1)

                ' The report period always starts on 1 January of the exercise, whatever the start
                ' month. The end is built from the day-first string "01/<final month>/<year>" and
                ' passed to fugRetornaUltimoDiaMes.
                dtMesInicial = VB6Methods.CDate6(("01" & "/" & "01" & "/" & glbExercicio))
                dtMesFinal = fugRetornaUltimoDiaMes(CDate("01" & "/" & pardtMesFinal & "/" & glbExercicio))

                ' Must run after the months and unit list are set, because the query text is built
                ' from those fields.
                subCarregaConsulta()

                ' The empty check applies only to screen output; file generation continues and
                ' produces a report with zero values.
                If Not glfEhGeracaoArquivo AndAlso glfConsulta.EOF Then
                    supSMsgBox("Não existem dados a serem impressos.", vbInformation)
                Else

                    result_ReceitaImpostos = funCarregaValoresReceitaImpostos()
                    result_ReceitaImpostos.Name = "ReceitaImpostos"

                    result_ReceitaTransConstLegais = funCarregaValoresReceitaTransConstLegais()
                    result_ReceitaTransConstLegais.Name = "ReceitaTransConstLegais"

                    ' PercentualGastosAplicado is passed ByRef and receives the computed applied
                    ' percentage used later as a report variable.
                    resultDetalhes = funCarregaValoresDetalhes(PercentualGastos, PercentualGastosAplicado)
                    resultDetalhes.Name = "Detalhes"

                    ' The returned parameter string is reused for signatory publishing and
                    ' assigned to the report's Parametros.
                    valParameter = fugPublicaTB(valParameter, glbExercicio, 4, 6, 17, dtMesInicial, dtMesFinal, CShort(parCdUG))
                    ' The template follows the same year split as subCarregaConsulta, since the
                    ' 2019 and earlier result sets have different columns.
                    If glbExercicio >= 2019 Then
                        objRelDesenvolvimento = fugCreateDevReport(CodigoRelatorio, "cpre768_2019.mrt", CShort(parCdUG), dtMesInicial, dtMesFinal, parCaminhoAppPath, enuOrientacao.Retrato, False, 0, 0, #1/1/1900#)
                    Else
                        objRelDesenvolvimento = fugCreateDevReport(CodigoRelatorio, "cpre768.mrt", CShort(parCdUG), dtMesInicial, dtMesFinal, parCaminhoAppPath, enuOrientacao.Retrato, False, 0, 0, #1/1/1900#)
                    End If

                    ' If signatories cannot be published, the method stops without showing or
                    ' saving anything.
                    If Not FugPublicarAssinantesRelatorio(objRelDesenvolvimento, CodigoRelatorio, parCdUG, valParameter) Then
                        Exit Sub
                    End If

                    ' The unit label pads the code to four digits; for example, "12" becomes "0012
                    ' - " followed by the unit description.
                    objRelDesenvolvimento.ConfiguraVariavel("dsUnidadeGestora", VB6Methods.Format6(parCdUG, "0000", 0, 0) & " - " & fugBuscaDsUG(CShort(parCdUG)))

                    objRelDesenvolvimento.ConfiguraVariavel("dsTitulo", "ANEXO II")

                    ' From 2019 the subtitle changes and a footer text is added; earlier years set
                    ' no dsFonte variable.
                    If glbExercicio >= 2019 Then
                        objRelDesenvolvimento.ConfiguraVariavel("dsSubTitulo", "Demonstrativo das Receitas e Despesas com Manutenção e Desenvolvimento do Ensino (Art.212 da C.F; Emenda Constitucional nº 53/06, leis nº 9.394/96 e 11.494/07)")
                        objRelDesenvolvimento.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
                    Else
                        objRelDesenvolvimento.ConfiguraVariavel("dsSubTitulo", "Demonstrativo da Aplicação na Manutenção e Desenvolvimento do Ensino (Art.212 da C.F; Emenda Constitucional nº 53/06, leis nº 9.394/96 e 11.494/07)")
                    End If

                    objRelDesenvolvimento.ConfiguraVariavel("cdRelatorio", CodigoRelatorio)
                    objRelDesenvolvimento.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
                    objRelDesenvolvimento.ConfiguraVariavel("nmBancoPPA", glbPrefixoPPA)
                    objRelDesenvolvimento.ConfiguraVariavel("nrPaginaInicial", 1)
                    objRelDesenvolvimento.ConfiguraVariavel("cdUG", parCdUG)
                    objRelDesenvolvimento.ConfiguraVariavel("inUG", glfINUnidadeGestora)
                    objRelDesenvolvimento.ConfiguraVariavel("dtMesInicial", dtMesInicial)
                    objRelDesenvolvimento.ConfiguraVariavel("dtMesFinal", dtMesFinal)
                    objRelDesenvolvimento.ConfiguraVariavel("nmArquivo", "CPRE768")
                    objRelDesenvolvimento.ConfiguraVariavel("pcGastosEducacao", PercentualGastos)
                    objRelDesenvolvimento.ConfiguraVariavel("pcGastosEducacaoAplicado", PercentualGastosAplicado)
                    objRelDesenvolvimento.Parametros = valParameter

                    ' Containers are registered under the names assigned above, so those names
                    ' must match the data sources in the template.
                    objRelDesenvolvimento.AdicionaContainer(result_ReceitaImpostos.Name, result_ReceitaImpostos)
                    objRelDesenvolvimento.AdicionaContainer(result_ReceitaTransConstLegais.Name, result_ReceitaTransConstLegais)
                    objRelDesenvolvimento.AdicionaContainer(resultDetalhes.Name, resultDetalhes)

                    ' File mode writes into the given folder; for example, folder "saida" and
                    ' exercise 2020 give "saida\REC_MDE_2020.PDF".
                    If Not glfEhGeracaoArquivo Then
                        objRelDesenvolvimento.MostraRelatorio()
                    Else
                        objRelDesenvolvimento.GeraRelatorio(parCaminho & "\REC_MDE_" & glbExercicio & ".PDF", "PDF")
                    End If
                End If

                ' Restores the cursor on the normal path only; the early returns above leave
                ' before this line.
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                ' Releases the references. Because glfConsulta is cleared too, a later call on the
                ' same object relies on subCarregaConsulta creating a new container.
                result_ReceitaImpostos = Nothing
                result_ReceitaTransConstLegais = Nothing
                resultDetalhes = Nothing
                glfConsulta = Nothing
                gsbResultado = Nothing

                objRelDesenvolvimento = Nothing

            Catch ex As Exception
                ' Any exception in the steps above ends here and shows the message translated from
                ' Err.
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Chooses the query shape by exercise year; later builders read column names that exist only
    ''' in the matching shape.
    ''' </summary>
    Private Sub subCarregaConsulta()
        If glbExercicio >= 2019 Then
            subCarregaConsulta2019()
        Else
            subCarregaConsulta2015()
        End If
    End Sub

    ''' <summary>
    ''' From 2019, rows have cdTipoReceita, dsNome, vlValor and Deducao. Codes 11 to 15 come from
    ''' funRetornaSQLNatureza, each with gross lines and one deduction line, and code 20 is a single
    ''' transfer block.
    ''' </summary>
    Private Sub subCarregaConsulta2019()
        Dim appRegraNatureza As New NaturezaReceitaRegraSRV()
        ' The rule service is initialised with 1 January of the movement date's year. Its Obter...
        ' methods supply the nature id lists placed inside IN (...).
        appRegraNatureza.Inicializar(VB6Methods.CDate6("01/01/" & Microsoft.VisualBasic.Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)), glbPrefixoPPA + "PPA.dbo.", "NR", 0)

        Dim strSQL As String = ""
        glfConsulta = New clsContainer
        strSQL &= " SELECT cdTipoReceita, "
        strSQL &= "        dsNome,"
        strSQL &= "        vlValor, "
        strSQL &= "        Deducao "
        strSQL &= " FROM ( "
        'IPTU
        strSQL &= funRetornaSQLNatureza(11, "IPTU", appRegraNatureza.ObterSQLBaseReceitaIPTUTodas)
        strSQL &= " UNION "
        'ITBI
        strSQL &= funRetornaSQLNatureza(12, "ITBI", appRegraNatureza.ObterSQLBaseReceitaITBITodas)
        strSQL &= " UNION "
        'ISS
        strSQL &= funRetornaSQLNatureza(13, "ISS", appRegraNatureza.ObterSQLBaseReceitaISSTodas)
        strSQL &= " UNION "
        'IRRF
        strSQL &= funRetornaSQLNatureza(14, "IRRF", appRegraNatureza.ObterSQLBaseReceitaIRRF)
        strSQL &= " UNION "
        ' ITR uses the list that includes active debt, unlike the other taxes' lists.
        strSQL &= funRetornaSQLNatureza(15, "ITR", appRegraNatureza.ObterSQLBaseReceitaIPTRTodasDividaAtiva)
        strSQL &= " UNION "
        'Transferencia
        strSQL &= "  SELECT 20 AS cdTipoReceita  "
        strSQL &= "        ,dsNome "
        strSQL &= "        ,0 as Deducao "
        strSQL &= "        ,COALESCE(SUM(valor), 0) AS vlValor "
        strSQL &= "   FROM (SELECT NAT.cdnaturezareceita + ' - ' + NAT.dsDetalhadaNaturezaReceita AS dsNome "
        strSQL &= vbTab & "    " & vbTab & vbTab & "  ,COALESCE(RES.valor, 0) AS valor "
        strSQL &= vbTab & "          FROM DATAVIEW_NATUREZA_RECEITA NAT "
        ' Each level-7 nature is joined to its hierarchy children, so the amounts of descendant
        ' natures roll up into the level-7 line.
        strSQL &= String.Format("         INNER JOIN {0}PPA.dbo.PPAHierarquiaNaturezaReceita HNR ON HNR.idNaturezaReceitaPai = NAT.idnaturezareceita ", glbPrefixoPPA)
        strSQL &= "           LEFT JOIN ( "
        strSQL &= "                SELECT R.idnaturezareceita "
        strSQL &= "                      ,SUM(SR.vlreceitaarrecadadaliquida + SR.vlDedFUNDEB) AS valor "
        strSQL &= "                  FROM RECEITA R "
        strSQL &= "                 INNER JOIN DATAVIEW_SALDO_RECEITA SR ON SR.cdreceita = R.cdreceita"
        ' Only revenues linked in RELGASTOSEDUCACAO with type 1 and level 1, 2 or 8 contribute
        ' amounts.
        strSQL &= "                 INNER JOIN RELGASTOSEDUCACAO GE ON R.cdreceita = GE.cdreduzido "
        strSQL &= String.Format("                WHERE SR.cdUnidadeGestora IN ({0}) ", glfINUnidadeGestora)
        strSQL &= String.Format("                  AND MONTH(SR.dtMovimento) BETWEEN {0} AND {1}", glfMesInicial, glfMesFinal)
        strSQL &= "                   AND GE.idtipo = 1 AND GE.idnivel IN (1, 2, 8) "
        strSQL &= "          GROUP BY R.idnaturezareceita "
        strSQL &= "  ) RES ON RES.idnaturezareceita = HNR.idnaturezareceita "
        strSQL &= " WHERE NAT.nrNivelReceita = 7 "
        strSQL &= String.Format("  AND NAT.idNaturezaReceita in ({0}) ) TRANSF ", appRegraNatureza.ObterSQLBaseReceitaCotaParteTodas)
        ' Rows are grouped by the "code - description" text, so two natures with identical text
        ' would merge.
        strSQL &= " GROUP BY dsNome "
        'Fim transferencia
        strSQL &= " ) A ORDER BY cdTipoReceita, Deducao, dsNome"

        glfConsulta.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

    End Sub

    ''' <summary>
    ''' Returns one UNION member for a tax. The cross join with DED duplicates every level-7 nature.
    ''' The -1 copy keeps the nature's own label and gross collection. The 0 copy is relabelled "(-)
    ''' Deduções da Receita do &lt;tax&gt;" and carries the summed deductions. Grouping by dsNome
    ''' and Deducao collapses all 0 copies into one deduction line per tax.
    ''' </summary>
    Private Function funRetornaSQLNatureza(parCdTipoReceita As Integer, parTipoImposto As String, parSQLListaNatureza As String) As String
        Dim strSQL As String = ""
        strSQL &= String.Format("  SELECT {0} AS cdTipoReceita  ", parCdTipoReceita)
        strSQL &= "        ,dsNome "
        strSQL &= "        ,Deducao"
        ' Picks the deduction sum for the 0 copy and the gross value for the -1 copy; missing
        ' amounts become 0.
        strSQL &= "        ,COALESCE(SUM(IIF(Deducao = 0, valorDeducao, valor)), 0) AS vlValor "
        strSQL &= String.Format("  FROM (SELECT IIF(DED.Deducao = 0, '(-) Deduções da Receita do {0}',NAT.cdnaturezareceita + ' - ' + NAT.dsDetalhadaNaturezaReceita) AS dsNome ", parTipoImposto)
        strSQL &= vbTab & "    " & vbTab & vbTab & "  ,DED.Deducao "
        strSQL &= vbTab & "    " & vbTab & vbTab & "  ,COALESCE(RES.valor, 0) AS valor "
        strSQL &= vbTab & "    " & vbTab & vbTab & "  ,COALESCE(RES.valorDeducao, 0) AS valorDeducao "
        strSQL &= vbTab & "          FROM DATAVIEW_NATUREZA_RECEITA NAT "
        strSQL &= "          INNER JOIN (SELECT 0 AS Deducao UNION ALL SELECT -1 AS Deducao) AS DED ON 1 = 1  "
        strSQL &= String.Format("         INNER JOIN {0}PPA.dbo.PPAHierarquiaNaturezaReceita HNR ON HNR.idNaturezaReceitaPai = NAT.idnaturezareceita ", glbPrefixoPPA)
        strSQL &= "           LEFT JOIN ( "
        strSQL &= "                SELECT R.idnaturezareceita "
        strSQL &= "                      ,SUM(SR.vlReceitaArrecadadaBruta) AS valor "
        ' Seven deduction columns are summed. For example, IPTU gross 1,000 with 150 of deductions
        ' gives the rows 1,000 (Deducao -1) and 150 (Deducao 0), and the builders later report
        ' 850.
        strSQL &= "                      ,SUM(SR.vlDedRenuncia + SR.vlDedRestituicao + SR.vlDedDescontoConcedido + SR.vlDedFUNDEB + SR.vlDedCompensacao + SR.vlDedRetificacao + SR.vlDedOutrasDeducoes) AS valorDeducao "
        strSQL &= "                  FROM RECEITA R "
        strSQL &= "                 INNER JOIN DATAVIEW_SALDO_RECEITA SR ON SR.cdreceita = R.cdreceita"
        strSQL &= "                 INNER JOIN RELGASTOSEDUCACAO GE ON R.cdreceita = GE.cdreduzido "
        strSQL &= String.Format("                WHERE SR.cdUnidadeGestora IN ({0}) ", glfINUnidadeGestora)
        strSQL &= String.Format("                  AND MONTH(SR.dtMovimento) BETWEEN {0} AND {1}", glfMesInicial, glfMesFinal)
        strSQL &= "                   AND GE.idtipo = 1 AND GE.idnivel IN (1, 2, 8) "
        strSQL &= "          GROUP BY R.idnaturezareceita "
        strSQL &= "  ) RES ON RES.idnaturezareceita = HNR.idnaturezareceita "
        strSQL &= " WHERE NAT.nrNivelReceita = 7 "
        ' parTipoImposto also becomes the derived-table alias, so it must be a valid SQL
        ' identifier such as "IPTU".
        strSQL &= String.Format("  AND NAT.idNaturezaReceita in ({0}) ) {1} ", parSQLListaNatureza, parTipoImposto)
        strSQL &= " GROUP BY dsNome, Deducao "
        Return strSQL
    End Function

    ''' <summary>
    ''' Before 2019, rows have cdTipoReceita, cdNivelConta, vlValor, a constant Deducao of -1 and
    ''' dsnaturezareceita. Values are net collection, with no deduction lines. Because no row has
    ''' Deducao 0, the builders' subtraction removes nothing.
    ''' </summary>
    Private Sub subCarregaConsulta2015()
        Dim appRegraNatureza As New NaturezaReceitaRegraSRV
        appRegraNatureza.Inicializar(VB6Methods.CDate6("01/01/" & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)), glbPrefixoPPA + "PPA.dbo.", "NR", 0)

        Dim strSQL As String = ""
        glfConsulta = New clsContainer

        strSQL &= " SELECT cdTipoReceita, "
        strSQL &= " cdNivelConta+''+(sELECT SUBSTRINg(cdnaturezareceita,14,LEN(cdnaturezareceita))  FROM DATAVIEW_NATUREZA_RECEITA WHERE cdNATUREZARECEITA LIKE '1.0.0.0%') as cdNivelConta,"
        strSQL &= " vlValor ,"
        strSQL &= " -1 AS Deducao ,"
        ' The description comes from the first nature whose first 13 characters equal the grouped
        ' prefix.
        strSQL &= " (SELECT TOP 1 D.DSNATUREZARECEITA FROM DATAVIEW_NATUREZA_RECEITA D WHERE SUBSTRING(D.cdNaturezaReceita,1,13) = cdNivelConta) as dsnaturezareceita"
        strSQL &= " FROM ("
        'IPTU
        strSQL &= " SELECT 11 AS cdTipoReceita "
        strSQL &= "  ,SUBSTRING(nat.cdnaturezareceita,1,13) as  cdNivelConta "
        strSQL &= "  ,COALESCE(SUM(RES.valor), 0) AS vlValor "
        strSQL &= " FROM dataview_natureza_receita NAT "
        strSQL &= " LEFT JOIN ( "
        strSQL &= "  SELECT R.idnaturezareceita "
        strSQL &= "     ,SUM(vlreceitaarrecadadaliquida) AS valor "
        strSQL &= "  FROM receita R "
        ' The balance subquery is LEFT JOINed and already filtered by unit and month. Revenues
        ' without movement in the period still join but add nothing, and COALESCE turns their sum
        ' into 0.
        strSQL &= "  LEFT JOIN ( "
        strSQL &= "     SELECT SALDORECEITA.* "
        strSQL &= "        ,cdfonterecursoreceita AS cdfonterecursocad "
        strSQL &= "     FROM dataview_saldo_receita SALDORECEITA "
        strSQL &= "     LEFT JOIN unidadegestora ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora "
        strSQL &= "     WHERE SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        strSQL &= "       AND MONTH(SALDORECEITA.dtMovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal)
        strSQL &= "     ) S ON S.cdreceita = R.cdreceita "
        strSQL &= "  INNER JOIN relgastoseducacao ON ( "
        strSQL &= "        R.cdreceita = relgastoseducacao.cdreduzido "
        strSQL &= "        AND relgastoseducacao.idtipo = 1 "
        strSQL &= "        AND relgastoseducacao.idnivel IN (1, 2, 8) "
        strSQL &= "        ) "
        strSQL &= "  GROUP BY R.idnaturezareceita "
        strSQL &= "  ) RES ON RES.idnaturezareceita = NAT.idnaturezareceita "
        ' Only the IPTU block also requires a matching nature-level row, which can drop IPTU
        ' natures that lack one.
        strSQL &= " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.ppanaturezareceitanivel I ON I.idnaturezareceitanivel = NAT.idnaturezareceitanivel "
        strSQL &= " WHERE NAT.idNaturezaReceita in (" & appRegraNatureza.ObterSQLBaseReceitaIPTUTodas & ")"
        strSQL &= " GROUP BY SUBSTRING(nat.cdnaturezareceita,1,13) "
        strSQL &= " UNION "
        'ITBI
        strSQL &= " SELECT 12 AS cdTipoReceita "
        strSQL &= "  ,SUBSTRING(nat.cdnaturezareceita,1,13) as  cdnivelconta "
        strSQL &= "  ,COALESCE(SUM(RES.valor), 0) AS vlValor "
        strSQL &= " FROM dataview_natureza_receita NAT "
        strSQL &= " LEFT JOIN ( "
        strSQL &= "  SELECT R.idnaturezareceita "
        strSQL &= "     ,SUM(vlreceitaarrecadadaliquida) AS valor "
        strSQL &= "  FROM receita R "
        strSQL &= "  LEFT JOIN ( "
        strSQL &= "     SELECT SALDORECEITA.* "
        strSQL &= "        ,cdfonterecursoreceita AS cdfonterecursocad "
        strSQL &= "     FROM dataview_saldo_receita SALDORECEITA "
        strSQL &= "     LEFT JOIN unidadegestora ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora "
        strSQL &= "     WHERE SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        strSQL &= "       AND MONTH(SALDORECEITA.dtMovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal)
        strSQL &= "     ) S ON S.cdreceita = R.cdreceita "
        strSQL &= "  INNER JOIN relgastoseducacao ON ( "
        strSQL &= "        R.cdreceita = relgastoseducacao.cdreduzido "
        strSQL &= "        AND relgastoseducacao.idtipo = 1 "
        strSQL &= "        AND relgastoseducacao.idnivel IN (1, 2, 8) "
        strSQL &= "        ) "
        strSQL &= "  GROUP BY R.idnaturezareceita "
        strSQL &= "  ) RES ON RES.idnaturezareceita = NAT.idnaturezareceita "
        strSQL &= " WHERE NAT.idNaturezaReceita in (" & appRegraNatureza.ObterSQLBaseReceitaITBITodas & ")"
        strSQL &= " GROUP BY SUBSTRING(nat.cdnaturezareceita,1,13) "
        strSQL &= " UNION "
        'ISS
        strSQL &= " SELECT 13 AS cdTipoReceita "
        strSQL &= "  ,SUBSTRING(nat.cdnaturezareceita,1,13) as  cdnivelconta "
        strSQL &= "  ,COALESCE(SUM(RES.valor), 0) AS vlValor "
        strSQL &= " FROM dataview_natureza_receita NAT "
        strSQL &= " LEFT JOIN ( "
        strSQL &= "  SELECT R.idnaturezareceita "
        strSQL &= "     ,SUM(vlreceitaarrecadadaliquida) AS valor "
        strSQL &= "  FROM receita R "
        strSQL &= "  LEFT JOIN ( "
        strSQL &= "     SELECT SALDORECEITA.* "
        strSQL &= "        ,cdfonterecursoreceita AS cdfonterecursocad "
        strSQL &= "     FROM dataview_saldo_receita SALDORECEITA "
        strSQL &= "     LEFT JOIN unidadegestora ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora "
        strSQL &= "     WHERE SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        strSQL &= "       AND MONTH(SALDORECEITA.dtMovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal)
        strSQL &= "     ) S ON S.cdreceita = R.cdreceita "
        strSQL &= "  INNER JOIN relgastoseducacao ON ( "
        strSQL &= "        R.cdreceita = relgastoseducacao.cdreduzido "
        strSQL &= "        AND relgastoseducacao.idtipo = 1 "
        strSQL &= "        AND relgastoseducacao.idnivel IN (1, 2, 8) "
        strSQL &= "        ) "
        strSQL &= "  GROUP BY R.idnaturezareceita "
        strSQL &= "  ) RES ON RES.idnaturezareceita = NAT.idnaturezareceita "
        strSQL &= " WHERE NAT.idNaturezaReceita in (" & appRegraNatureza.ObterSQLBaseReceitaISSTodas & ")"
        strSQL &= " GROUP BY SUBSTRING(nat.cdnaturezareceita,1,13) "
        strSQL &= " UNION "
        'IRRF
        strSQL &= " SELECT 14 AS cdTipoReceita "
        strSQL &= "  ,SUBSTRING(nat.cdnaturezareceita,1,13) as  cdnivelconta "
        strSQL &= "  ,COALESCE(SUM(RES.valor), 0) AS vlValor "
        strSQL &= " FROM dataview_natureza_receita NAT "
        strSQL &= " LEFT JOIN ( "
        strSQL &= "  SELECT R.idnaturezareceita "
        strSQL &= "     ,SUM(vlreceitaarrecadadaliquida) AS valor "
        strSQL &= "  FROM receita R "
        strSQL &= "  LEFT JOIN ( "
        strSQL &= "     SELECT SALDORECEITA.* "
        strSQL &= "        ,cdfonterecursoreceita AS cdfonterecursocad "
        strSQL &= "     FROM dataview_saldo_receita SALDORECEITA "
        strSQL &= "     LEFT JOIN unidadegestora ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora "
        strSQL &= "     WHERE SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        strSQL &= "       AND MONTH(SALDORECEITA.dtMovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal)
        strSQL &= "     ) S ON S.cdreceita = R.cdreceita "
        strSQL &= "  INNER JOIN relgastoseducacao ON ( "
        strSQL &= "        R.cdreceita = relgastoseducacao.cdreduzido "
        strSQL &= "        AND relgastoseducacao.idtipo = 1 "
        strSQL &= "        AND relgastoseducacao.idnivel IN (1, 2, 8) "
        strSQL &= "        ) "
        strSQL &= "  GROUP BY R.idnaturezareceita "
        strSQL &= "  ) RES ON RES.idnaturezareceita = NAT.idnaturezareceita "
        strSQL &= " WHERE NAT.idNaturezaReceita in (" & appRegraNatureza.ObterSQLBaseReceitaIRRF & ")"
        strSQL &= " GROUP BY SUBSTRING(nat.cdnaturezareceita,1,13) "
        strSQL &= " UNION "
        'ITR
        strSQL &= " SELECT 15 AS cdTipoReceita  "
        strSQL &= "  ,SUBSTRING(nat.cdnaturezareceita,1,13) as  cdnivelconta "
        strSQL &= "  ,COALESCE(SUM(RES.valor), 0) AS vlValor "
        strSQL &= " FROM dataview_natureza_receita NAT "
        strSQL &= " LEFT JOIN ( "
        strSQL &= "  SELECT R.idnaturezareceita "
        strSQL &= "     ,SUM(vlreceitaarrecadadaliquida) AS valor "
        strSQL &= "  FROM receita R "
        strSQL &= "  LEFT JOIN ( "
        strSQL &= "     SELECT SALDORECEITA.* "
        strSQL &= "        ,cdfonterecursoreceita AS cdfonterecursocad "
        strSQL &= "     FROM dataview_saldo_receita SALDORECEITA "
        strSQL &= "     LEFT JOIN unidadegestora ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora "
        strSQL &= "     WHERE SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        strSQL &= "       AND MONTH(SALDORECEITA.dtMovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal)
        strSQL &= "     ) S ON S.cdreceita = R.cdreceita "
        strSQL &= "  INNER JOIN relgastoseducacao ON ( "
        strSQL &= "        R.cdreceita = relgastoseducacao.cdreduzido "
        strSQL &= "        AND relgastoseducacao.idtipo = 1 "
        strSQL &= "        AND relgastoseducacao.idnivel IN (1, 2, 8) "
        strSQL &= "        ) "
        strSQL &= "  GROUP BY R.idnaturezareceita "
        strSQL &= "  ) RES ON RES.idnaturezareceita = NAT.idnaturezareceita "
        strSQL &= " WHERE NAT.idNaturezaReceita in (" & appRegraNatureza.ObterSQLBaseReceitaIPTRTodasDividaAtiva & ")"
        strSQL &= " GROUP BY SUBSTRING(nat.cdnaturezareceita,1,13) "
        strSQL &= " UNION "
        'Transferencia
        strSQL &= " SELECT 20 AS cdTipoReceita "
        strSQL &= "  ,SUBSTRING(nat.cdnaturezareceita,1,13) as  cdnivelconta "
        strSQL &= "  ,COALESCE(SUM(RES.valor), 0) AS vlValor "
        strSQL &= " FROM dataview_natureza_receita NAT "
        strSQL &= " LEFT JOIN ( "
        strSQL &= "  SELECT R.idnaturezareceita "
        ' As in the 2019 query, transfers add the FUNDEB deduction back to net collection.
        strSQL &= "     ,SUM(vlreceitaarrecadadaliquida + vlDedFUNDEB) AS valor "
        strSQL &= "  FROM receita R "
        strSQL &= "  LEFT JOIN ( "
        strSQL &= "     SELECT SALDORECEITA.* "
        strSQL &= "        ,cdfonterecursoreceita AS cdfonterecursocad "
        strSQL &= "     FROM dataview_saldo_receita SALDORECEITA "
        strSQL &= "     LEFT JOIN unidadegestora ON unidadegestora.cdunidadegestora = SALDORECEITA.cdunidadegestora "
        strSQL &= "     WHERE SALDORECEITA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        strSQL &= "       AND MONTH(SALDORECEITA.dtMovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal)
        strSQL &= "     ) S ON S.cdreceita = R.cdreceita "
        strSQL &= "  INNER JOIN relgastoseducacao ON ( "
        strSQL &= "        R.cdreceita = relgastoseducacao.cdreduzido "
        strSQL &= "        AND relgastoseducacao.idtipo = 1 "
        strSQL &= "        AND relgastoseducacao.idnivel IN (1, 2, 8) "
        strSQL &= "        ) "
        strSQL &= "  GROUP BY R.idnaturezareceita "
        strSQL &= "  ) RES ON RES.idnaturezareceita = NAT.idnaturezareceita "
        strSQL &= " WHERE NAT.idNaturezaReceita in (" & appRegraNatureza.ObterSQLBaseReceitaCotaParteTodas & ")"
        strSQL &= " GROUP BY SUBSTRING(nat.cdnaturezareceita,1,13) "
        'Fim transferencia
        strSQL &= " )A ORDER BY cdTipoReceita,cdNivelConta"

        glfConsulta.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)
    End Sub


    ''' <summary>
    ''' Builds the single totals row. A is tax revenue (gross minus deductions, codes other than 20)
    ''' plus transfers (code 20). B is A times the required percentage. C is actual spending, D is C
    ''' minus B, and the applied percentage is returned through the ByRef argument.
    ''' </summary>
    Private Function funCarregaValoresDetalhes(ByVal parPercentualGastos As Double, ByRef parPercentualGastosAplicado As Double) As clsContainer
        Dim result_Detalhes As New clsContainer

        result_Detalhes.AddField("vlSubTotalReceitaImpostos", enuContainerDataType.VarDouble)
        result_Detalhes.AddField("vlSubTotalReceitaTransConstLegais", enuContainerDataType.VarDouble)
        result_Detalhes.AddField("vlTotalReceitasA", enuContainerDataType.VarDouble)
        result_Detalhes.AddField("vlTotalB", enuContainerDataType.VarDouble)
        result_Detalhes.AddField("vlTotalC", enuContainerDataType.VarDouble)
        result_Detalhes.AddField("vlTotalD", enuContainerDataType.VarDouble)
        result_Detalhes.Insert()

        ' Uses the same filters as the title row in funCarregaValoresReceitaImpostos, so both must
        ' change together to keep the report consistent.
        result_Detalhes.FieldByName("vlSubTotalReceitaImpostos").AsCurrency = CDec(glfConsulta.SumWhere("vlValor", "cdTipoReceita <> 20 AND Deducao = -1 ") - glfConsulta.SumWhere("vlValor", "cdTipoReceita <> 20 AND Deducao = 0 "))
        result_Detalhes.FieldByName("vlSubTotalReceitaTransConstLegais").AsCurrency = CDec(glfConsulta.SumWhere("vlValor", "cdTipoReceita = 20"))
        result_Detalhes.FieldByName("vlTotalReceitasA").AsCurrency = result_Detalhes.FieldByName("vlSubTotalReceitaImpostos").AsCurrency + result_Detalhes.FieldByName("vlSubTotalReceitaTransConstLegais").AsCurrency
        ' For example, A of 1,000,000 at 25 percent gives a B of 250,000.
        result_Detalhes.FieldByName("vlTotalB").AsCurrency = CDec(result_Detalhes.FieldByName("vlTotalReceitasA").AsCurrency * parPercentualGastos / 100)

        ' C comes from the spending report class for the same months, units and value option.
        result_Detalhes.FieldByName("vlTotalC").AsCurrency = GetValorTotalGastosEnsinoMDE()
        result_Detalhes.FieldByName("vlTotalD").AsCurrency = result_Detalhes.FieldByName("vlTotalC").AsCurrency - result_Detalhes.FieldByName("vlTotalB").AsCurrency

        ' The percentage is computed only when both A and C are positive; otherwise it is 0. For
        ' example, C of 270,000 over A of 1,000,000 gives 27.00, and D is 20,000.
        If (result_Detalhes.FieldByName("vlTotalReceitasA").AsCurrency > 0) And (result_Detalhes.FieldByName("vlTotalC").AsCurrency > 0) Then
            parPercentualGastosAplicado = funArredondarPerc(CDbl(result_Detalhes.FieldByName("vlTotalC").AsCurrency / result_Detalhes.FieldByName("vlTotalReceitasA").AsCurrency * 100), 2)
        Else
            parPercentualGastosAplicado = funArredondarPerc(CDbl(0), 2)
        End If

        Return result_Detalhes
    End Function

    ''' <summary>
    ''' Delegates to clsMG_PCAGastosEnsino. The month numbers go through DoubleToDate6, and the unit
    ''' list and value option are those stored by subChamaRelatorio, so those fields must be set
    ''' first.
    ''' </summary>
    Private Function GetValorTotalGastosEnsinoMDE() As Decimal
        Dim clsPCAGastosEnsino As New clsMG_PCAGastosEnsino
        clsPCAGastosEnsino.SetMesInicial = VB6Support.DoubleToDate6(glfMesInicial)
        clsPCAGastosEnsino.SetMesFinal = VB6Support.DoubleToDate6(glfMesFinal)
        clsPCAGastosEnsino.SetUnidadeGestora = glfINUnidadeGestora
        clsPCAGastosEnsino.SetOpcaoValor = glfOpcaoValor

        Return clsPCAGastosEnsino.GetValorTotalRelatorio
    End Function

    ''' <summary>
    ''' Produces a title row for code 20 holding the sum of every code 20 row, followed by its
    ''' detail lines.
    ''' </summary>
    Private Function funCarregaValoresReceitaTransConstLegais() As clsContainer
        Dim result_ReceitaTransConstLegais As New clsContainer

        result_ReceitaTransConstLegais.AddField("cdTipoReceita", enuContainerDataType.VarLong)
        result_ReceitaTransConstLegais.AddField("dsNome", enuContainerDataType.VarString)
        result_ReceitaTransConstLegais.AddField("vlValor", enuContainerDataType.VarDouble)
        result_ReceitaTransConstLegais.AddField("ehLinhaTitulo", enuContainerDataType.VarString)
        ' Rows are added in the order the report prints them, starting from an empty container.
        result_ReceitaTransConstLegais.DeleteAll()

        result_ReceitaTransConstLegais.Insert()
        result_ReceitaTransConstLegais.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaTransConstitucionaisLegais
        result_ReceitaTransConstLegais.FieldByName("dsNome").AsString = "   2 - Receita de transferências constitucionais e legais"
        result_ReceitaTransConstLegais.FieldByName("vlValor").AsCurrency = CDec(glfConsulta.SumWhere("vlValor", "cdTipoReceita = 20"))
        result_ReceitaTransConstLegais.FieldByName("ehLinhaTitulo").AsString = "S"

        subBuscaNaturezaReceita(20, result_ReceitaTransConstLegais)

        Return result_ReceitaTransConstLegais
    End Function

    ''' <summary>
    ''' Builds a grand title row for all taxes, then one title row per tax code 11 to 15, each
    ''' followed by its detail lines. Each tax value is gross rows minus deduction rows; before 2019
    ''' that is simply the net sum.
    ''' </summary>
    Private Function funCarregaValoresReceitaImpostos() As clsContainer
        Dim result_Detalhes As New clsContainer

        result_Detalhes.AddField("cdTipoReceita", enuContainerDataType.VarLong)
        result_Detalhes.AddField("dsNome", enuContainerDataType.VarString)
        result_Detalhes.AddField("vlValor", enuContainerDataType.VarDouble)
        result_Detalhes.AddField("ehLinhaTitulo", enuContainerDataType.VarString)
        result_Detalhes.DeleteAll()

        ' Code 10 labels the grand total row only; no query row has code 10.
        result_Detalhes.Insert()
        result_Detalhes.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaImpostos
        result_Detalhes.FieldByName("dsNome").AsString = "1 - Receita de impostos"
        result_Detalhes.FieldByName("vlValor").AsCurrency = CDec(glfConsulta.SumWhere("vlValor", "cdTipoReceita <> 20 AND Deducao = -1") - glfConsulta.SumWhere("vlValor", "cdTipoReceita <> 20 AND Deducao = 0"))
        result_Detalhes.FieldByName("ehLinhaTitulo").AsString = "S"

        result_Detalhes.Insert()
        result_Detalhes.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaIPTU
        result_Detalhes.FieldByName("dsNome").AsString = "   1.1 - Receita resultante do Imposto sobre a Propriedade Predial e Territorial Urbana (IPTU)"
        result_Detalhes.FieldByName("vlValor").AsCurrency = CDec(glfConsulta.SumWhere("vlValor", "cdTipoReceita = 11 AND Deducao = -1") - glfConsulta.SumWhere("vlValor", "cdTipoReceita = 11 AND Deducao = 0"))
        result_Detalhes.FieldByName("ehLinhaTitulo").AsString = "S"
        ' Called right after the tax's title row is inserted, because subBuscaNaturezaReceita
        ' reads vlValor from the current row to decide whether to list details.
        subBuscaNaturezaReceita(11, result_Detalhes)

        result_Detalhes.Insert()
        result_Detalhes.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaITBI
        result_Detalhes.FieldByName("dsNome").AsString = "   1.2 - Receita resultante do Imposto sobre Transmissão Inter Vivos (ITBI)"
        result_Detalhes.FieldByName("vlValor").AsCurrency = CDec(glfConsulta.SumWhere("vlValor", "cdTipoReceita = 12 AND Deducao = -1") - glfConsulta.SumWhere("vlValor", "cdTipoReceita = 12 AND Deducao = 0"))
        result_Detalhes.FieldByName("ehLinhaTitulo").AsString = "S"
        subBuscaNaturezaReceita(12, result_Detalhes)

        result_Detalhes.Insert()
        result_Detalhes.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaISS
        result_Detalhes.FieldByName("dsNome").AsString = "   1.3 - Receita resultante do Imposto sobre Serviços de Qualquer Natureza (ISS)"
        result_Detalhes.FieldByName("vlValor").AsCurrency = CDec(glfConsulta.SumWhere("vlValor", "cdTipoReceita = 13 AND Deducao = -1") - glfConsulta.SumWhere("vlValor", "cdTipoReceita = 13 AND Deducao = 0"))
        result_Detalhes.FieldByName("ehLinhaTitulo").AsString = "S"
        subBuscaNaturezaReceita(13, result_Detalhes)

        result_Detalhes.Insert()
        result_Detalhes.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaIRRF
        result_Detalhes.FieldByName("dsNome").AsString = "   1.4 - Receita resultante do Imposto de Renda Retido na Fonte (IRRF)"
        result_Detalhes.FieldByName("vlValor").AsCurrency = CDec(glfConsulta.SumWhere("vlValor", "cdTipoReceita = 14 AND Deducao = -1") - glfConsulta.SumWhere("vlValor", "cdTipoReceita = 14 AND Deducao = 0"))
        result_Detalhes.FieldByName("ehLinhaTitulo").AsString = "S"
        subBuscaNaturezaReceita(14, result_Detalhes)

        result_Detalhes.Insert()
        result_Detalhes.FieldByName("cdTipoReceita").AsInteger = enuNivelReceita.eReceitaITR
        result_Detalhes.FieldByName("dsNome").AsString = "   1.5 - Receita resultante do Imposto Territorial Rural (ITR) (CF, ART. 153, §4º, inciso III)"
        result_Detalhes.FieldByName("vlValor").AsCurrency = CDec(glfConsulta.SumWhere("vlValor", "cdTipoReceita = 15 AND Deducao = -1") - glfConsulta.SumWhere("vlValor", "cdTipoReceita = 15 AND Deducao = 0"))
        result_Detalhes.FieldByName("ehLinhaTitulo").AsString = "S"
        subBuscaNaturezaReceita(15, result_Detalhes)

        Return result_Detalhes
    End Function

    ''' <summary>
    ''' Appends every glfConsulta row of the given type below the title row just inserted, marked
    ''' "N". Nothing is added when the type has no rows. Before 2019 on screen, a zero title value
    ''' also suppresses the details.
    ''' </summary>
    Private Sub subBuscaNaturezaReceita(ByVal parTipoReceita As Short, ByVal parresult As clsContainer)
        If glfConsulta.Locate("cdTipoReceita", parTipoReceita) Then
            Dim vlValor As Decimal = CType(parresult.FieldByName("vlValor").AsCurrency, Decimal)
            If glfEhGeracaoArquivo OrElse glbExercicio > 2018 OrElse vlValor <> 0D Then
                ' Locate moved the cursor, so the scan restarts at the first row and checks every
                ' row, not only a contiguous block.
                glfConsulta.MoveFirst()
                Do While Not glfConsulta.EOF
                    If glfConsulta.FieldByName("cdTipoReceita").AsInteger = parTipoReceita Then
                        parresult.Insert()
                        If glbExercicio >= 2019 Then
                            ' The deduction line is listed with its positive amount, even though
                            ' the title value subtracts it.
                            parresult.FieldByName("dsNome").AsString = "      " + glfConsulta.FieldByName("dsNome").AsString
                        Else
                            ' Before 2019 the label is built from the prefix and looked-up
                            ' description columns, which exist only in the older query.
                            parresult.FieldByName("dsNome").AsString = "      " + glfConsulta.FieldByName("cdNivelConta").AsString + " - " + glfConsulta.FieldByName("dsNaturezaReceita").AsString
                        End If
                        parresult.FieldByName("vlValor").AsCurrency = glfConsulta.FieldByName("vlValor").AsCurrency
                        parresult.FieldByName("ehLinhaTitulo").AsString = "N"
                    End If
                    glfConsulta.MoveNext()
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Values 11 to 15 and 20 match the cdTipoReceita codes produced by the queries and used in
    ''' SumWhere filters; 10 marks only the overall tax title.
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
