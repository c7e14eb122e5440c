' Builds a health-spending statement for function 10 and a fixed set of its subfunctions, over a
' month range and a set of management units, and either shows it on screen or writes it as a PDF.
' subChamaRelatorio checks the month range, chooses a template suffix from the exercise year and
' state, and loads the unit list into shared fields. It then loads glfConsulta and, from 2019 on,
' two more result sets, and hands two derived containers to the report engine. The value-builder
' methods all read glfConsulta, so subCarregaConsulta must run before them, and they leave the
' final applied total in glfValorTotalRelatorio. The write-only properties feed the same fields
' for GetValorTotalRelatorio, which rebuilds the numbers without producing a report.
Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary

<ProgId("CPRel.clsMG_PCAGastosSaude")> _
<VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)> _
<VBLibrary.VB6ObjectAttribute("CPRel.clsMG_PCAGastosSaude")> _
Public Class clsMG_PCAGastosSaude
    ''' <summary>
    ''' Comma-separated unit codes that are pasted directly into SQL IN clauses. The exact value
    ''' "9999" tells the query builders to skip the unit filter; any other value is used as the list
    ''' itself.
    ''' </summary>
    Dim glfINUnidadeGestora As String = ""
    ''' <summary>
    ''' Query result with one row per subfunction/subprogram pair and its value columns.
    ''' subCarregaConsulta replaces it, and the report totals, the function breakdown and both
    ''' details builders read it afterwards.
    ''' </summary>
    Dim glfConsulta As New clsContainer
    ''' <summary>
    ''' Refundable-value sums, loaded only for exercises from 2019 on and read only by
    ''' funCarregaValoresDetalhes_2019.
    ''' </summary>
    Dim glfConsultaValoresRestituiveis As New clsContainer
    ''' <summary>
    ''' One-row sum of prior-year processed carryovers, loaded only from 2019 on; it becomes column
    ''' E of the 2019 details.
    ''' </summary>
    Dim glfConsultaRestosPagarExerciciosAnteriores As New clsContainer
    ''' <summary>
    ''' Month bounds that the query builders place into MONTH(...) BETWEEN filters. A final month of
    ''' 12 also switches on columns F and G in the 2019 details.
    ''' </summary>
    Dim glfMesInicial As Short
    Dim glfMesFinal As Short
    ''' <summary>
    ''' When True, the empty-data check is skipped and subfunction or program rows with zero totals
    ''' are still written to the breakdown.
    ''' </summary>
    Dim glfEhGeracaoArquivo As Boolean
    ''' <summary>
    ''' Set by whichever details builder ran last to its final applied total, and returned by
    ''' GetValorTotalRelatorio.
    ''' </summary>
    Dim glfValorTotalRelatorio As Decimal
    ''' <summary>
    ''' Value option used by subGetValorTotalRelatorio when it reloads glfConsulta; the summary
    ''' below gives the meaning of 1, 2 and 3.
    ''' </summary>
    Dim glfOpcaoValor As Short
    Dim objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Report code passed to report creation and signer publishing, and shown as the cdRelatorio
    ''' variable; it also appears in the template and file names built in subChamaRelatorio.
    ''' </summary>
    Const CodigoRelatorio As Short = 766

    ''' <summary>
    ''' 1 - Empenhado
    ''' 2 - Liquidado
    ''' 3 - Pago
    ''' </summary>
    Public WriteOnly Property SetOpcaoValor() As Short
        Set(value As Short)
            glfOpcaoValor = value
        End Set
    End Property

    Public WriteOnly Property SetMesInicial() As Date
        Set(value As Date)
            ' Stores the date's VB6 numeric form, narrowed with CShort. Later query text uses that
            ' number as the month bound.
            glfMesInicial = CShort(VB6Support.DateToDouble6(value))
        End Set
    End Property

    Public WriteOnly Property SetMesFinal() As Date
        Set(value As Date)
            glfMesFinal = CShort(VB6Support.DateToDouble6(value))
        End Set
    End Property

    Public WriteOnly Property SetUnidadeGestora() As String
        Set(value As String)
            ' Only digits and commas are kept before the value goes into SQL. For example, " 10 ,
            ' 20 " becomes "10,20".
            glfINUnidadeGestora = funFiltraListaCodigos(value)
        End Set
    End Property

    Public ReadOnly Property GetValorTotalRelatorio() As Decimal
        Get
            ' Each read runs the queries again, so the result always reflects the fields as they
            ' stand at that moment.
            Return subGetValorTotalRelatorio()
        End Get
    End Property

    ''' <summary>
    ''' Hands the INI path to the shared globals object, which sets up the database with the
    ''' executive-branch system value; the queries in this class use the global connections.
    ''' </summary>
    Public Function InitDatabase(parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.F534_PODER_EXECUTIVO, True)
    End Function

    ''' <summary>
    ''' Months are numbers from 1 to 12, and parOpcao picks empenhado, liquidado or pago. parCdUG is
    ''' a code list, or "9999" for every unit. An empty parCaminho shows the report; a non-empty one
    ''' writes a PDF into that folder.
    ''' </summary>
    Public Sub subChamaRelatorio(pardtMesInicial As Short, _
                                 pardtMesFinal As Short, _
                                 parCdUG As String, _
                                 parCaminho As String, _
                                 parOpcao As Short, _
                                 Optional parCaminhoAppPath As String = "")

        Dim strTituloValor As String
        Dim objRelDesenvolvimento As clsRelatorioDesenvolvimento
        Dim dtInicialBD As Date
        Dim dtFinalBD As Date
        Dim strParametros As String = ""
        Dim strSQL As String = ""
        Dim objContainerUG As New clsContainer
        Dim objContainerMeses As New clsContainer
        Dim strSufixo As String = ""

        ' A final month before the initial one stops the run before any query. For example,
        ' initial 5 and final 3 shows the warning and exits.
        If Val(pardtMesFinal) < Val(pardtMesInicial) Then
            supSMsgBox("Mês Final menor que Mês Inicial!", vbExclamation + vbOKOnly)
            Exit Sub
        End If
        Dim objContainerFuncao As New clsContainer
        Dim objContainerProgramas As New clsContainer
        Try
            ' The hourglass is restored at the Fim label.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' The 2019 test has to come first, because any exercise from 2019 on also meets the
            ' 2017 condition. For example, 2020 in MG gives "ApartirDe2019", 2018 in MG gives
            ' "ApartirDe2017", and any year outside MG gives no suffix.
            If glbExercicio >= 2019 And glbUFPrefeitura = "MG" Then ' Extinto Anexo D da Portaria STN 519/2014
                strSufixo = "ApartirDe2019"
            ElseIf glbExercicio >= 2017 And glbUFPrefeitura = "MG" Then ' Extinto Fundeb a partir que entra em vigor Portaria STN 293/2016
                strSufixo = "ApartirDe2017"
            Else
                strSufixo = ""
            End If
            ' A target folder switches the run to file mode, which changes the empty-data check
            ' and which breakdown rows are kept.
            If parCaminho <> "" Then
                glfEhGeracaoArquivo = True
            End If


            ' 1 indica a relação da STN com classificação Orçamentaria e o Campo
            ' Preenchido na Funcionalidade 467
            strSQL = "select idPlanoPadrao from Parametros"
            ' If the parameters recordset cannot be opened, the run stops here.
            If Not supCreateRecordset(strSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                If glbSnapShot("idPlanoPadrao").Value = 3 Then
                End If
            End If


            ' The explicit month arguments replace anything stored earlier through SetMesInicial
            ' or SetMesFinal.
            glfMesInicial = pardtMesInicial
            glfMesFinal = pardtMesFinal
            ' The list is cleared here and rebuilt from the query below, so any value given
            ' through SetUnidadeGestora is replaced on this path.
            glfINUnidadeGestora = Nothing
            ' Carregar as unidades gestoras que não são do tesouro
            strSQL = ""
            strSQL = strSQL & "SELECT DISTINCT cdUnidadeGestora FROM PPAUnidadeGestora "
            ' Only unit codes below 9000 are taken, each at its latest validity date before 1
            ' January of the exercise year and with situation 0. When parCdUG is not "9999", only
            ' the listed codes are kept.
            strSQL = strSQL & " WHERE cdUnidadeGestora < 9000 " & If(parCdUG <> "9999", " AND cdUnidadeGestora IN (" & funFiltraListaCodigos(parCdUG) & ")", "")
            strSQL = strSQL & " AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAUnidadeGestora X  "
            strSQL = strSQL & "                    WHERE X.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora "
            strSQL = strSQL & "                      AND X.dtVigencia < " & funSQLAjustaData("01/01/" & glbExercicio) & " ) "
            strSQL = strSQL & " AND idSituacao = " & 0
            objContainerUG.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)
            objContainerUG.MoveFirst()
            Do While Not objContainerUG.EOF
                ' Each code is appended with a trailing comma. Codes 1 and 2 build "1,2,", and the
                ' next step trims the final comma.
                glfINUnidadeGestora = glfINUnidadeGestora & objContainerUG.FieldByName("cdUnidadeGestora").AsInteger & ","
                objContainerUG.MoveNext()
            Loop
            ' Every code loaded here is below 9000, so the list can never equal "9999", and the
            ' later query builders always add the IN filter on this path.
            glfINUnidadeGestora = Mid(glfINUnidadeGestora, 1, VB6Methods.Len6(glfINUnidadeGestora) - 1)

            ' The start date is always 1 January of the exercise year, whatever the initial month
            ' is; the month range only limits the queries. The end date comes from
            ' fugRetornaUltimoDiaMes, applied to the first day of the final month.
            dtInicialBD = VB6Methods.CDate6("01/01/" & glbExercicio)
            dtFinalBD = fugRetornaUltimoDiaMes("01/" & pardtMesFinal & "/" & glbExercicio)
            ' This has to run before the empty-data check and before the breakdown and details
            ' builders, because all of them read glfConsulta.
            subCarregaConsulta(parOpcao)
            ' These two result sets are read only by the 2019 details builder, so earlier
            ' exercises skip them.
            If glbExercicio >= 2019 Then
                subCarregaConsultaValoresRestituiveis()
                subCarregaConsultarRestosPagarExerciciosAntereiores()
            End If

            ' The check only happens on screen. When rows exist but vlTotal sums to zero, a
            ' message is shown and the report is skipped. When there are no rows at all, the run
            ' goes on.
            If Not glfEhGeracaoArquivo Then
                If Not glfConsulta.EOF Then
                    If glfConsulta.FieldByName("vlTotal").Sum = 0 Then
                        supSMsgBox("Não existem dados a serem impressos.", vbInformation + vbOKOnly)
                        GoTo Fim
                    Else
                        glfConsulta.MoveFirst()
                    End If
                End If
            End If

            ' The container names set here are the names under which AdicionaContainer registers
            ' the data with the report.
            objContainerFuncao = funCarregaValoresFuncao()
            objContainerFuncao.Name = "Saude"

            ' From 2019 the details use the lettered A–K layout, and the value column is titled
            ' "Valor Pago" only for option 3. strTituloValor is assigned and read only inside this
            ' branch.
            If glbExercicio >= 2019 Then
                objContainerProgramas = funCarregaValoresDetalhes_2019()
                If parOpcao = 3 Then
                    strTituloValor = "Valor Pago"
                Else
                    strTituloValor = "Valor"
                End If
            Else
                objContainerProgramas = funCarregaValoresDetalhes()
            End If
            objContainerProgramas.Name = "Detalhes"

            ' The parameter string returned here is used both for signer publishing and as the
            ' report's Parametros.
            strParametros = fugPublicaTB(strParametros, glbExercicio, 4, 6, 17, _
                                         dtInicialBD, _
                                         dtFinalBD, _
                                         parCdUG)

            ' The template file is "cpre766" plus the year suffix plus ".mrt", for example
            ' cpre766ApartirDe2019.mrt, laid out in landscape.
            objRelDesenvolvimento = fugCreateDevReport(CodigoRelatorio, "cpre766" & strSufixo & ".mrt", parCdUG, dtInicialBD, dtFinalBD, parCaminhoAppPath, enuOrientacao.Paisagem, False, 0, 0, #12/30/1899#)

            ' If the signers cannot be published, the run ends here.
            If Not FugPublicarAssinantesRelatorio(objRelDesenvolvimento, CodigoRelatorio, parCdUG, strParametros) Then Exit Sub

            ' The unit code is padded to four digits before its description is added. For example,
            ' "12" becomes "0012 - " followed by the description.
            objRelDesenvolvimento.ConfiguraVariavel("dsUnidadeGestora", VB6Methods.Format6(parCdUG, "0000", 0, 0) & " - " & fugBuscaDsUG(parCdUG))
            objRelDesenvolvimento.ConfiguraVariavel("dsTitulo", "ANEXO V")
            objRelDesenvolvimento.ConfiguraVariavel("dsSubTitulo", "Demonstrativo dos Gastos nas Ações e Serviços Públicos de Saúde (Art. 198, §2º, III da CR/88, LC 141/2012 e IN 05/2012)")
            objRelDesenvolvimento.ConfiguraVariavel("cdRelatorio", CodigoRelatorio)
            If glbExercicio >= 2019 Then
                objRelDesenvolvimento.ConfiguraVariavel("dsColunaValor_Quadro_FuncaoSubFuncaoPrograma", strTituloValor)
            End If
            objRelDesenvolvimento.ConfiguraVariavel("vlTotalValor", glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0"))
            objRelDesenvolvimento.ConfiguraVariavel("vlTotalRestosAPagarNaoProcessado", glfConsulta.SumWhere("vlAPagarNaoProcessado", "vlAPagarNaoProcessado > 0"))
            objRelDesenvolvimento.ConfiguraVariavel("vlTotalRestosAPagarProcessado", glfConsulta.SumWhere("vlAPagarProcessado", "vlAPagarProcessado > 0"))
            objRelDesenvolvimento.ConfiguraVariavel("vlTotalGeral", glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0") + glfConsulta.SumWhere("vlAPagarNaoProcessado", "vlAPagarNaoProcessado > 0") + glfConsulta.SumWhere("vlAPagarProcessado", "vlAPagarProcessado > 0"))
            objRelDesenvolvimento.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
            objRelDesenvolvimento.ConfiguraVariavel("nmBancoPPA", glbPrefixoPPA)
            objRelDesenvolvimento.ConfiguraVariavel("nrPaginaInicial", 1)
            objRelDesenvolvimento.ConfiguraVariavel("cdUG", parCdUG)
            objRelDesenvolvimento.ConfiguraVariavel("inUG", glfINUnidadeGestora)
            objRelDesenvolvimento.ConfiguraVariavel("dtMesInicial", dtInicialBD)
            objRelDesenvolvimento.ConfiguraVariavel("dtMesFinal", dtFinalBD)
            objRelDesenvolvimento.ConfiguraVariavel("nmArquivo", "CPRE766" & strSufixo)


            ' The footer source is set for every suffix except "ApartirDe2017", which means MG
            ' exercises from 2017 to 2018 do not get it.
            If strSufixo <> "ApartirDe2017" Then
                objRelDesenvolvimento.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
            End If

            objRelDesenvolvimento.Parametros = strParametros

            objRelDesenvolvimento.AdicionaContainer(objContainerFuncao.Name, objContainerFuncao)
            objRelDesenvolvimento.AdicionaContainer(objContainerProgramas.Name, objContainerProgramas)

            ' In file mode the PDF is named after the exercise, for example GASTO_ASPS_2020.PDF
            ' inside parCaminho.
            If parCaminho = "" Then
                objRelDesenvolvimento.MostraRelatorio()
            Else
                objRelDesenvolvimento.GeraRelatorio(parCaminho & "\GASTO_ASPS_" & glbExercicio & ".PDF", "PDF")
            End If


' Reached after a normal run or from the empty-data check. glfConsulta is released here, and
' subCarregaConsulta creates a new one the next time it is needed.
Fim:
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            objContainerFuncao = Nothing
            objContainerProgramas = Nothing
            glfConsulta = Nothing
            objContainerUG = Nothing
            objRelDesenvolvimento = Nothing
        Catch exc As Exception
            ' Errors are translated and shown to the user instead of being passed to the caller.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' The chosen value expression is always aliased vlPagoLiquido. That column therefore holds
    ''' empenhado (gross minus annulled), liquidado, or pago depending on parOpcao, and every later
    ''' use of vlPagoLiquido follows that choice.
    ''' </summary>
    Private Sub subCarregaConsulta(ByVal parOpcao As Short)
        Dim strSQL As String = ""
        ' These subfunction codes also appear, written separately, in the prior-year carryover
        ' filter and in the breakdown calls, so all three lists have to match.
        Dim strSubfuncoes As String = 122 & ", " & 272 & ", " & 301 & ", " & 302 & ", " & _
                                      303 & ", " & 304 & ", " & 305 & ", " & 306 & ", " & _
                                      511 & ", " & 512
        Dim strValor As String = ""

        glfConsulta = New clsContainer
        ' Option 1 selects empenhado and option 2 liquidado; any other value, not only 3, selects
        ' pago.
        If parOpcao = 1 Then
            strValor = "SUM(SALDODESPESA.vlEmpenhadoBruto) - SUM(SALDODESPESA.vlAnulado)"
        ElseIf parOpcao = 2 Then
            strValor = "SUM(vlLiquidadoMenosEstorno)"
        Else
            strValor = "SUM(vlPagoMenosEstorno)"
        End If


        strSQL = ""
        ' The function and subfunction tables are cross-joined and the spending is left-joined.
        ' Every listed subfunction therefore gets a row even with no spending, with its values set
        ' to 0 by COALESCE and a null subprogram.
        strSQL = strSQL & " SELECT F.cdFuncao"
        strSQL = strSQL & "            ,F.dsFuncao"
        strSQL = strSQL & "            ,SF.cdPrograma AS cdSubfuncao"
        strSQL = strSQL & "            ,SF.dsPrograma AS dsSubfuncao"
        strSQL = strSQL & "            ,SUBPROGRAMA.cdSubPrograma AS cdPrograma"
        strSQL = strSQL & "            ,SUBPROGRAMA.dsSubPrograma AS dsPrograma"
        strSQL = strSQL & "            ,COALESCE(SUM(vlPagoLiquido),0) AS vlPagoLiquido "
        strSQL = strSQL & "            ,COALESCE(SUM(vlAPagarNaoProcessado),0) AS vlAPagarNaoProcessado"
        strSQL = strSQL & "            ,COALESCE(SUM(vlAPagarProcessado),0) AS vlAPagarProcessado"
        strSQL = strSQL & "            ,COALESCE(SUM(vlPagoLiquido),0) + COALESCE(SUM(vlAPagarNaoProcessado),0) + COALESCE(SUM(vlAPagarProcessado),0) AS vlTotal "
        strSQL = strSQL & "       FROM queryfuncao F"
        strSQL = strSQL & " CROSS JOIN queryprograma SF"
        strSQL = strSQL & "  LEFT JOIN dataview_despesa_despesasecundaria DS"
        strSQL = strSQL & "         ON DS.cdfuncao = F.cdfuncao"
        strSQL = strSQL & "        AND DS.cdprograma = SF.cdprograma"
        strSQL = strSQL & "  LEFT JOIN QuerySubprograma SUBPROGRAMA"
        strSQL = strSQL & "         ON SUBPROGRAMA.cdsubprograma = DS.cdsubprograma"
        strSQL = strSQL & "        AND SUBPROGRAMA.idPortaria42 = 2"
        ' The inner query adds up the balances per expense and unit within the month range before
        ' joining them to the expense classification.
        strSQL = strSQL & "  LEFT JOIN (    SELECT SALDODESPESA.cdDespesa"
        strSQL = strSQL & "                        ,SALDODESPESA.cdUnidadeGestora"
        strSQL = strSQL & "                        ,COALESCE(" & strValor & ", 0) AS vlPagoLiquido  "
        strSQL = strSQL & "                        ,COALESCE(SUM(vlAPagarNaoProcessado),0) AS vlAPagarNaoProcessado"
        strSQL = strSQL & "                        ,COALESCE(SUM(vlAPagarProcessado),0) AS vlAPagarProcessado"
        strSQL = strSQL & "                   FROM dataview_saldo_despesa SALDODESPESA"
        strSQL = strSQL & "                  WHERE MONTH (SALDODESPESA.dtmovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "
        ' The unit filter is added only when the list is not the exact value "9999".
        If glfINUnidadeGestora <> "9999" Then
            strSQL = strSQL & "                 AND SALDODESPESA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If
        If glbExercicio >= 2019 Then
            ' From 2019 only funding sources 100, 102, 200 and 202 are counted.
            strSQL = strSQL & " AND cdFonteRecurso IN (100, 102, 200, 202) "
        End If
        strSQL = strSQL & "                  GROUP BY SALDODESPESA.cdDespesa"
        strSQL = strSQL & "                           ,SALDODESPESA.cdUnidadeGestora) AS SALDO"
        strSQL = strSQL & "         ON (DS.cddespesa = SALDO.cddespesa"
        strSQL = strSQL & "         AND DS.cdunidadegestora = SALDO.cdunidadegestora)"
        strSQL = strSQL & "      Where F.cdfuncao = 10"
        strSQL = strSQL & "        AND F.idPortaria42 = 2"
        strSQL = strSQL & "        AND SF.cdprograma IN (" & strSubfuncoes & ") "
        strSQL = strSQL & "        AND SF.idPortaria42 = 2"
        strSQL = strSQL & "      GROUP BY F.cdfuncao"
        strSQL = strSQL & "               ,F.dsfuncao"
        strSQL = strSQL & "               ,SF.cdprograma"
        strSQL = strSQL & "               ,SF.dsprograma"
        strSQL = strSQL & "               ,SUBPROGRAMA.cdsubprograma"
        strSQL = strSQL & "               ,SUBPROGRAMA.dssubprograma"
        strSQL = strSQL & "      ORDER BY F.cdfuncao"
        strSQL = strSQL & "               ,SF.cdprograma"
        strSQL = strSQL & "               ,SUBPROGRAMA.cdsubprograma"

        ' The rows come back ordered by subfunction and subprogram, which is the order the
        ' breakdown builder walks through them.
        glfConsulta.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

    End Sub

    ''' <summary>
    ''' The inner query adds up debits (types 463 and 464) and credits (types 462 and 465) for each
    ''' subject group and funding source. The outer sums turn them into amounts to return (groups 8
    ''' and 9, credit minus debit) and an asset amount (group 12, debit minus credit). For example,
    ''' group 8 with credit 500 and debit 200 adds 300 to vlRestituiveisRecolher.
    ''' </summary>
    Private Sub subCarregaConsultaValoresRestituiveis()
        Dim strSQL As String = ""

        glfConsultaValoresRestituiveis = New clsContainer
        strSQL = " SELECT "
        strSQL = strSQL & "         SUM(IIF(cdGrupoAssunto IN (8,9), vlCreditoBruto - vlDebitoBruto, 0)) AS vlRestituiveisRecolher, "
        strSQL = strSQL & "         SUM(IIF(cdGrupoAssunto IN (12), vlDebitoBruto - vlCreditoBruto, 0)) AS vlRestituiveisAtivoFinanceiro "
        strSQL = strSQL & "     FROM ( "
        strSQL = strSQL & "        SELECT "
        strSQL = strSQL & "              GA.cdGrupoAssunto, "
        strSQL = strSQL & "              PCO.cdFonteRecurso, "
        strSQL = strSQL & "            SUM(IIF(SCC.cdTipoMovimento IN (463, 464), vlmovimento, 0)) AS vlDebitoBruto, "
        strSQL = strSQL & "            SUM(IIF(SCC.cdTipoMovimento IN (462, 465), vlmovimento, 0)) AS vlCreditoBruto "
        strSQL = strSQL & "        FROM MOVIMENTO SCC "
        strSQL = strSQL & "              INNER JOIN UnidadeGestora AS UG ON SCC.cdUnidadeGestora = UG.cdUnidadeGestora "
        ' These conditions belong to the JOIN. They limit the rows to the listed units, or, for
        ' "9999", to units with accounting form 1 and accounts-rendering flag 1.
        If glfINUnidadeGestora <> "9999" Then
            strSQL = strSQL & "                 AND UG.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        Else
            strSQL = strSQL & "     AND UG.idFormaContabilizacao = 1 "
            strSQL = strSQL & "     AND UG.idPrestacaoContas     = 1 "
        End If

        ' The plan database name is glbPrefixoPPA followed by "ppa". The subquery below picks the
        ' latest account occurrence dated on or before each movement.
        strSQL = strSQL & "              INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PPAPlanoContaOcorrencia PCO ON PCO.cdContaContabil = SCC.cdContaContabil"
        strSQL = strSQL & "              INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = PCO.cdContaContabil"
        strSQL = strSQL & "        WHERE"
        strSQL = strSQL & "              SCC.cdTipoMovimento IN (462, 463, 464, 465) "
        strSQL = strSQL & "              AND GA.cdGrupoAssunto IN (9, 12, 8) "
        strSQL = strSQL & "              AND pco.dtalteracao ="
        strSQL = strSQL & "                    (SELECT MAX (dtalteracao)"
        strSQL = strSQL & "                       FROM " & glbPrefixoPPA & "ppa.dbo.ppaplanocontaocorrencia ocor"
        strSQL = strSQL & "                       WHERE ocor.cdContaContabil = PCO.cdContaContabil"
        strSQL = strSQL & "                                AND ocor.dtalteracao <= SCC.dtMovimento )"
        strSQL = strSQL & "        GROUP BY "
        strSQL = strSQL & "                 PCO.cdFonteRecurso,"
        strSQL = strSQL & "                 GA.cdGrupoAssunto"
        strSQL = strSQL & "        ) TABELA"
        ' The funding-source list is filtered after the grouping and depends on the exercise: four
        ' sources from 2019, a longer list before that.
        If glbExercicio >= 2019 Then
            strSQL = strSQL & " WHERE cdFonteRecurso IN (100, 102, 200, 202) "
        Else
            strSQL = strSQL & "   WHERE cdFonteRecurso In (102, 202, 112, 212, 123, 213, 148, 248, 149, 249, 150, 250, 151, 251, 152, 252, 153, 253, 154, 254, 155, 255, 158, 258, 159, 259, 188, 288) "
        End If

        glfConsultaValoresRestituiveis.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

    End Sub

    ''' <summary>
    ''' Produces one row holding the sum of prior-year processed carryovers for function 10 and the
    ''' same subfunctions, limited by month range and units, and from 2019 also by funding source.
    ''' </summary>
    Private Sub subCarregaConsultarRestosPagarExerciciosAntereiores()
        Dim strSQL As String = ""

        glfConsultaRestosPagarExerciciosAnteriores = New clsContainer

        strSQL = "SELECT "
        strSQL = strSQL & "  InscritoProcessadoExercicioAnterior "
        strSQL = strSQL & "  FROM( Select SUM(vlInscritoProcessadoExercicioAnterior) InscritoProcessadoExercicioAnterior "
        strSQL = strSQL & "         From DATAVIEW_SALDO_EMPENHO_RESTOS SDESP "
        ' "1 = 1" lets each optional filter begin with AND.
        strSQL = strSQL & "         Where 1 = 1 "
        If glfINUnidadeGestora <> "9999" Then
            strSQL = strSQL & "  And SDESP.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If
        If glbExercicio >= 2019 Then
            strSQL = strSQL & " AND cdFonteRecurso IN (100, 102, 200, 202) "
        End If
        strSQL = strSQL & "         And SDESP.cdFuncao = 10 "
        strSQL = strSQL & "         AND MONTH (SDESP.dtmovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal)
        strSQL = strSQL & "         And SDESP.cdPrograma IN ('122', '272', '301', '302', '303', '304', '305', '306', '511', '512') "
        strSQL = strSQL & "     ) A "

        glfConsultaRestosPagarExerciciosAnteriores.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

    End Sub

    ''' <summary>
    ''' Pre-2019 layout. A is the positive value total and B the positive carryovers. F is the cash
    ''' balance D minus commitments, fixed at 0. G is B minus F, raised to 0 when negative. The
    ''' result is subtotal minus G, plus the unfunded carryover payment for MG from 2017. For
    ''' example, A=1000, B=300 and D=200 give F=200, G=100 and a total of 1200 plus that payment.
    ''' </summary>
    Private Function funCarregaValoresDetalhes() As clsContainer

        Dim objContainer As New clsContainer
        ' Used only for RetornaValorPagoRSPSemDisponibilidade(0).
        Dim objContainerGastosEnsino As New clsMG_PCAGastosEnsino


        objContainer.AddField("vlTotalA", enuContainerDataType.Currency)
        objContainer.AddField("vlRestosB", enuContainerDataType.Currency)
        objContainer.AddField("vlSubTotal", enuContainerDataType.Currency)
        objContainer.AddField("vlDisponibilidadeCaixa", enuContainerDataType.Currency)
        objContainer.AddField("vlComprometidos", enuContainerDataType.Currency)
        objContainer.AddField("vlSaldoCaixaF", enuContainerDataType.Currency)
        objContainer.AddField("vlSaldoCaixaG", enuContainerDataType.Currency)
        If glbExercicio >= 2017 And glbUFPrefeitura = "MG" Then ' Extinto Fundeb a partir que entra em vigor Portaria STN 293/2016
            objContainer.AddField("vlPagoRSPSemDisponibilidade", enuContainerDataType.Currency)
        End If
        objContainer.AddField("vlTotalAplicado", enuContainerDataType.Currency)
        ' A single row is added before any field is set; every assignment below writes to that
        ' row.
        objContainer.Insert()

        objContainer.FieldByName("vlTotalA").AsCurrency = glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0")
        objContainer.FieldByName("vlRestosB").AsCurrency = glfConsulta.SumWhere("vlAPagarNaoProcessado", "vlAPagarNaoProcessado > 0") + glfConsulta.SumWhere("vlAPagarProcessado", "vlAPagarProcessado > 0")
        objContainer.FieldByName("vlSubTotal").AsCurrency = objContainer.FieldByName("vlTotalA").AsCurrency + objContainer.FieldByName("vlRestosB").AsCurrency
        objContainer.FieldByName("vlDisponibilidadeCaixa").AsCurrency = funCalculaDisponibilidadeCaixa
        objContainer.FieldByName("vlComprometidos").AsCurrency = 0
        objContainer.FieldByName("vlSaldoCaixaF").AsCurrency = objContainer.FieldByName("vlDisponibilidadeCaixa").AsCurrency - objContainer.FieldByName("vlComprometidos").AsCurrency
        objContainer.FieldByName("vlSaldoCaixaG").AsCurrency = objContainer.FieldByName("vlRestosB").AsCurrency - objContainer.FieldByName("vlSaldoCaixaF").AsCurrency
        If objContainer.FieldByName("vlSaldoCaixaG").AsCurrency < 0 Then
            objContainer.FieldByName("vlSaldoCaixaG").AsCurrency = 0
        End If
        ' The local value stays 0 when the optional field does not exist, so the final formula
        ' works for both layouts.
        Dim vlPagoRSPSemDisponibilidade As Decimal = 0
        If glbExercicio >= 2017 And glbUFPrefeitura = "MG" Then ' Extinto Fundeb a partir que entra em vigor Portaria STN 293/2016
            objContainer.FieldByName("vlPagoRSPSemDisponibilidade").AsCurrency = objContainerGastosEnsino.RetornaValorPagoRSPSemDisponibilidade(0)
            vlPagoRSPSemDisponibilidade = objContainer.FieldByName("vlPagoRSPSemDisponibilidade").AsCurrency
        End If
        objContainer.FieldByName("vlTotalAplicado").AsCurrency = (objContainer.FieldByName("vlSubTotal").AsCurrency - objContainer.FieldByName("vlSaldoCaixaG").AsCurrency) + vlPagoRSPSemDisponibilidade
        ' Saved so that GetValorTotalRelatorio can return it.
        glfValorTotalRelatorio = objContainer.FieldByName("vlTotalAplicado").AsCurrency

        funCarregaValoresDetalhes = objContainer
    End Function

    ''' <summary>
    ''' 2019 layout. E comes from the prior-year carryovers. F and G are filled only when the final
    ''' month is 12. H = D − E − F + G, raised to 0 when negative. I = B − H, K = C − I + J. For
    ''' example, A=1000, B=300, D=250, E=50, F=20, G=10 give H=190, I=110, C=1300 and K=1190+J.
    ''' </summary>
    Private Function funCarregaValoresDetalhes_2019() As clsContainer

        Dim objContainer As New clsContainer
        Dim objContainerGastosEnsino As New clsMG_PCAGastosEnsino


        objContainer.AddField("vlTotalA", enuContainerDataType.Currency)
        objContainer.AddField("vlRestosB", enuContainerDataType.Currency)
        objContainer.AddField("vlSubTotalC", enuContainerDataType.Currency)
        objContainer.AddField("vlDisponibilidadeCaixaD", enuContainerDataType.Currency)
        objContainer.AddField("vlComprometidosE", enuContainerDataType.Currency)
        objContainer.AddField("vlRestituivelARecolherF", enuContainerDataType.Currency)
        objContainer.AddField("vlRestituivelRegistradoAtivoFinanceiroG", enuContainerDataType.Currency)
        objContainer.AddField("vlSaldoDisponibilidadeCaixaH", enuContainerDataType.Currency)
        objContainer.AddField("vlSaldoRestosAPagarSemDisponibilidadeCaixaI", enuContainerDataType.Currency)
        objContainer.AddField("vlRestosPagarExericiciosAnterioresJ", enuContainerDataType.Currency)
        objContainer.AddField("vlTotalApplicadoK", enuContainerDataType.Currency)
        objContainer.Insert()

        objContainer.FieldByName("vlTotalA").AsCurrency = glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0")
        objContainer.FieldByName("vlRestosB").AsCurrency = glfConsulta.SumWhere("vlAPagarNaoProcessado", "vlAPagarNaoProcessado > 0") + glfConsulta.SumWhere("vlAPagarProcessado", "vlAPagarProcessado > 0")
        objContainer.FieldByName("vlSubTotalC").AsCurrency = objContainer.FieldByName("vlTotalA").AsCurrency + objContainer.FieldByName("vlRestosB").AsCurrency
        objContainer.FieldByName("vlDisponibilidadeCaixaD").AsCurrency = funCalculaDisponibilidadeCaixa
        objContainer.FieldByName("vlComprometidosE").AsCurrency = glfConsultaRestosPagarExerciciosAnteriores.SumWhere("InscritoProcessadoExercicioAnterior", "InscritoProcessadoExercicioAnterior > 0")
        ' Outside a December close the refundable amounts are left at 0, even though the result
        ' set was loaded.
        If glfMesFinal = 12 Then
            objContainer.FieldByName("vlRestituivelARecolherF").AsCurrency = glfConsultaValoresRestituiveis.SumWhere("vlRestituiveisRecolher", "vlRestituiveisRecolher > 0")
            objContainer.FieldByName("vlRestituivelRegistradoAtivoFinanceiroG").AsCurrency = glfConsultaValoresRestituiveis.SumWhere("vlRestituiveisAtivoFinanceiro", "vlRestituiveisAtivoFinanceiro > 0")
        Else
            objContainer.FieldByName("vlRestituivelARecolherF").AsCurrency = 0
            objContainer.FieldByName("vlRestituivelRegistradoAtivoFinanceiroG").AsCurrency = 0
        End If
        objContainer.FieldByName("vlSaldoDisponibilidadeCaixaH").AsCurrency = objContainer.FieldByName("vlDisponibilidadeCaixaD").AsCurrency - objContainer.FieldByName("vlComprometidosE").AsCurrency - objContainer.FieldByName("vlRestituivelARecolherF").AsCurrency + objContainer.FieldByName("vlRestituivelRegistradoAtivoFinanceiroG").AsCurrency
        If objContainer.FieldByName("vlSaldoDisponibilidadeCaixaH").AsCurrency < 0 Then
            objContainer.FieldByName("vlSaldoDisponibilidadeCaixaH").AsCurrency = 0
        End If
        objContainer.FieldByName("vlSaldoRestosAPagarSemDisponibilidadeCaixaI").AsCurrency = objContainer.FieldByName("vlRestosB").AsCurrency - objContainer.FieldByName("vlSaldoDisponibilidadeCaixaH").AsCurrency
        objContainer.FieldByName("vlRestosPagarExericiciosAnterioresJ").AsCurrency = objContainerGastosEnsino.RetornaValorPagoRSPSemDisponibilidade(0)

        objContainer.FieldByName("vlTotalApplicadoK").AsCurrency = objContainer.FieldByName("vlSubTotalC").AsCurrency - objContainer.FieldByName("vlSaldoRestosAPagarSemDisponibilidadeCaixaI").AsCurrency + objContainer.FieldByName("vlRestosPagarExericiciosAnterioresJ").AsCurrency
        glfValorTotalRelatorio = objContainer.FieldByName("vlTotalApplicadoK").AsCurrency

        Return objContainer

    End Function

    ''' <summary>
    ''' Adds up debit minus credit over the month range for the accounts set up in RelLRFGastosSaude
    ''' with type 10 and level 1. The result is 0 when the query returns no rows.
    ''' </summary>
    Private Function funCalculaDisponibilidadeCaixa() As Decimal
        Dim strSQL As String = ""
        Dim objContainer As New clsContainer
        Dim dlCaixaDisponibilidade As Decimal = 0

        strSQL = strSQL & " SELECT sum(vlDebitoLiquido - vlCreditoLiquido) vlTotal "
        strSQL = strSQL & " From dataview_saldo_conta_contabil "
        strSQL = strSQL & " WHERE  cdcontacontabil IN (SELECT cdreduzido "
        strSQL = strSQL & "                            From RelLRFGastosSaude "
        strSQL = strSQL & "                            Where idtipo = 10 and idNivel = 1 "
        ' The unit filter is inside the subquery. It limits which configured accounts are picked,
        ' not which balance rows are added up.
        If glfINUnidadeGestora <> "9999" Then
            strSQL = strSQL & " AND cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If
        strSQL = strSQL & " ) "
        strSQL = strSQL & "   AND MONTH(dataview_saldo_conta_contabil.dtMovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "
        objContainer.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

        If objContainer.Count > 0 Then
            dlCaixaDisponibilidade = objContainer.FieldByName("vlTotal").AsCurrency
        End If

        objContainer = Nothing

        funCalculaDisponibilidadeCaixa = dlCaixaDisponibilidade

    End Function

    Private Function funCalculaRestosB() As Decimal
        Dim strSQL As String = "SELECT "
        Dim objContainer As New clsContainer
        Dim dlRestosB As Decimal = 0

        strSQL = strSQL & "SUM ( CASE WHEN Month(Mvto.dtMovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " THEN ( "
        strSQL = strSQL & "       (CASE WHEN Mvto.cdTipoMovimento = 443 THEN Mvto.vlMovimento ELSE 0 END "
        strSQL = strSQL & "  - "
        strSQL = strSQL & "CASE WHEN Mvto.cdTipoMovimento = 444 THEN Mvto.vlMovimento ELSE 0 END) + "
        strSQL = strSQL & "(CASE WHEN Mvto.cdTipoMovimento = 440 AND Mvto.cdHistoricoSistema = 540 THEN Mvto.vlMovimento ELSE 0 END "
        strSQL = strSQL & "- "
        strSQL = strSQL & "CASE WHEN Mvto.cdTipoMovimento = 441 AND Mvto.cdHistoricoSistema = 541 THEN Mvto.vlMovimento ELSE 0 END))  ELSE 0 END ) AS vlNaoProcessados "
        strSQL = strSQL & "FROM MOVIMENTO  Mvto INNER JOIN EMPENHO Emp ON Mvto.cdUnidadeGestora = Emp.cdUnidadeGestora "
        strSQL = strSQL & "AND Mvto.dtAnoEmissao = Emp.dtAnoEmissao "
        strSQL = strSQL & "AND Mvto.nrEmpenho = Emp.nrEmpenho "
        strSQL = strSQL & " Where Mvto.dtAnoEmissao < " & glbExercicio
        If Val(glfINUnidadeGestora) <> "9999" Then
            strSQL = strSQL & " AND Emp.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If
        strSQL = strSQL & " AND MONTH(Mvto.dtMovimento) >= " & Val(glfMesInicial) & " AND MONTH(Mvto.dtMovimento) <= " & Val(glfMesFinal)
        strSQL = strSQL & " AND Mvto.cdTipoMovimento IN ( 464, 465, 440, 441, 443, 444) "
        strSQL = strSQL & " AND Mvto.cdHistoricoSistema IN ( 534, 535, 540, 541) "
        strSQL = strSQL & " AND Emp.idGastosEducacao <> 0 "

        objContainer.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

        If objContainer.Count > 0 Then
            dlRestosB = objContainer.FieldByName("vlNaoProcessados").AsCurrency
        End If

        objContainer = Nothing

        funCalculaRestosB = dlRestosB

    End Function

    ''' <summary>
    ''' The first row is the function 10 total, using only positive rows. Each subfunction call may
    ''' then add its own row and its program rows below it.
    ''' </summary>
    Private Function funCarregaValoresFuncao() As clsContainer
        Dim objResult As New clsContainer

        objResult.AddField("cdSubFuncao", enuContainerDataType.Longo)
        objResult.AddField("dsNome", enuContainerDataType.Varchar)
        objResult.AddField("vlValor", enuContainerDataType.Currency)
        objResult.AddField("vlRestosNProc", enuContainerDataType.Currency)
        objResult.AddField("vlRestosProc", enuContainerDataType.Currency)
        objResult.AddField("vlTotal", enuContainerDataType.Currency)
        ' The container is cleared before the single total row is added.
        objResult.DeleteAll()
        objResult.Insert()


        objResult.FieldByName("cdSubFuncao").AsInteger = 10
        objResult.FieldByName("dsNome").AsString = "10 - Saúde"
        objResult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0")
        objResult.FieldByName("vlRestosNProc").AsCurrency = glfConsulta.SumWhere("vlAPagarNaoProcessado", "vlAPagarNaoProcessado > 0")
        objResult.FieldByName("vlRestosProc").AsCurrency = glfConsulta.SumWhere("vlAPagarProcessado", "vlAPagarProcessado > 0")
        objResult.FieldByName("vlTotal").AsCurrency = objResult.FieldByName("vlValor").AsCurrency + _
                                                      objResult.FieldByName("vlRestosNProc").AsCurrency + _
                                                      objResult.FieldByName("vlRestosProc").AsCurrency

        ' The order of these calls is the order of the sections in the printed breakdown.
        subAdicionaFuncaoPrograma(122, objResult)
        subAdicionaFuncaoPrograma(272, objResult)
        subAdicionaFuncaoPrograma(301, objResult)
        subAdicionaFuncaoPrograma(302, objResult)
        subAdicionaFuncaoPrograma(303, objResult)
        subAdicionaFuncaoPrograma(304, objResult)
        subAdicionaFuncaoPrograma(305, objResult)
        subAdicionaFuncaoPrograma(306, objResult)
        subAdicionaFuncaoPrograma(511, objResult)
        subAdicionaFuncaoPrograma(512, objResult)

        funCarregaValoresFuncao = objResult

    End Function

    ''' <summary>
    ''' Does nothing when glfConsulta has no row for the subfunction. Otherwise it adds a
    ''' subfunction row, indented two spaces, and then one row per matching program, indented four
    ''' spaces.
    ''' </summary>
    Private Sub subAdicionaFuncaoPrograma(ByVal parSubFuncao As Short, ByVal parresult As clsContainer)
        Dim curTotalPrg As Decimal

        If glfConsulta.Locate("cdSubfuncao", parSubFuncao) Then
            ' Unlike the function row, these sums include negative rows. Program rows of 100 and
            ' -20 give 80 here, while the function row counts 100.
            curTotalPrg = glfConsulta.SumWhere("vlPagoLiquido", "cdSubfuncao = " & parSubFuncao)
            curTotalPrg = curTotalPrg + glfConsulta.SumWhere("vlAPagarNaoProcessado", "cdSubfuncao = " & parSubFuncao)
            curTotalPrg = curTotalPrg + glfConsulta.SumWhere("vlAPagarProcessado", "cdSubfuncao = " & parSubFuncao)

            If glfEhGeracaoArquivo Or curTotalPrg <> 0 Then

                parresult.Insert()
                parresult.FieldByName("cdSubfuncao").AsInteger = parSubFuncao
                ' Reads the row found by Locate, so it must stay ahead of the MoveFirst below,
                ' which moves the cursor.
                parresult.FieldByName("dsNome").AsString = "  " & glfConsulta.FieldByName("cdSubFuncao").AsString & " - " & glfConsulta.FieldByName("dsSubFuncao").AsString
                parresult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlPagoLiquido", "cdSubfuncao = " & parSubFuncao)
                parresult.FieldByName("vlRestosNProc").AsCurrency = glfConsulta.SumWhere("vlAPagarNaoProcessado", "cdSubfuncao = " & parSubFuncao)
                parresult.FieldByName("vlRestosProc").AsCurrency = glfConsulta.SumWhere("vlAPagarProcessado", "cdSubfuncao = " & parSubFuncao)
                parresult.FieldByName("vlTotal").AsCurrency = curTotalPrg
                glfConsulta.MoveFirst()
                Do While Not glfConsulta.EOF
                    If glfConsulta.FieldByName("cdSubfuncao").AsInteger = parSubFuncao Then
                        curTotalPrg = glfConsulta.FieldByName("vlPagoLiquido").AsCurrency + _
                                      glfConsulta.FieldByName("vlAPagarNaoProcessado").AsCurrency + _
                                      glfConsulta.FieldByName("vlAPagarProcessado").AsCurrency
                        ' On screen only programs with a positive total are kept; in file mode
                        ' every program row is written, zeros included.
                        If (Not glfEhGeracaoArquivo And curTotalPrg > 0) _
                        Or glfEhGeracaoArquivo Then
                            parresult.Insert()
                            ' From 2019, program codes shorter than four characters are formatted
                            ' with the "0000" pattern, so "12" shows as "0012".
                            If glbExercicio >= 2019 Then
                                Dim strCdPrograma As String
                                If Len(glfConsulta.FieldByName("cdPrograma").AsString) < 4 Then
                                    strCdPrograma = VB6Methods.Format6(glfConsulta.FieldByName("cdPrograma").AsString, "0000", 0, 0)
                                Else
                                    strCdPrograma = glfConsulta.FieldByName("cdPrograma").AsString
                                End If
                                parresult.FieldByName("dsNome").AsString = "    " & strCdPrograma & " - " & glfConsulta.FieldByName("dsPrograma").AsString
                            Else
                                parresult.FieldByName("dsNome").AsString = "    " & glfConsulta.FieldByName("cdPrograma").AsString & " - " & glfConsulta.FieldByName("dsPrograma").AsString
                            End If
                            parresult.FieldByName("vlValor").AsCurrency = glfConsulta.FieldByName("vlPagoLiquido").AsCurrency
                            parresult.FieldByName("vlRestosNProc").AsCurrency = glfConsulta.FieldByName("vlAPagarNaoProcessado").AsCurrency
                            parresult.FieldByName("vlRestosProc").AsCurrency = glfConsulta.FieldByName("vlAPagarProcessado").AsCurrency
                            parresult.FieldByName("vlTotal").AsCurrency = curTotalPrg
                        End If
                    End If
                    glfConsulta.MoveNext()
                Loop
            End If

        End If
    End Sub

    ''' <summary>
    ''' Uses the option, months and unit list stored on the instance. It always rebuilds the
    ''' pre-2019 details, whatever the exercise year.
    ''' </summary>
    Private Function subGetValorTotalRelatorio() As Decimal
        subCarregaConsulta(glfOpcaoValor)
        Call funCarregaValoresDetalhes()
        Return glfValorTotalRelatorio
    End Function

    ''' <summary>
    ''' Nothing comes back as Nothing; any other input keeps only its digits and commas.
    ''' </summary>
    Private Function funFiltraListaCodigos(ByVal parLista As String) As String
        If parLista Is Nothing Then Return Nothing
        Return New String(parLista.Where(Function(chrCaractere) Char.IsDigit(chrCaractere) OrElse chrCaractere = ","c).ToArray())
    End Function
End Class
