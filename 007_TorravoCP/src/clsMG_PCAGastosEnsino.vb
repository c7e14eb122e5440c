' Builds an education-spending statement for function 12 from accounting data: per-subfunction and
' per-program amounts, plus a summary of totals, cash availability and the final applied total.
' subChamaRelatorio sets the month range and the managing-unit list, runs subCarregaConsulta to
' fill the shared query container, and derives a function/subfunction/program container and a
' details container from it. It then hands both to a report object, which shows the report on
' screen or saves it as a PDF. GetValorTotalRelatorio follows the same query and details path
' without a report and returns the applied total. Because of this, the month and unit fields must
' be filled before either path runs.
Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Registered for COM under its ProgId and marked as a global class. Callers use either the
''' property setters with GetValorTotalRelatorio, or a single call to subChamaRelatorio.
''' </summary>
<ProgId("CPRel.clsMG_PCAGastosEnsino")> <VB6Annotation(GlobalClass:=True)> <VB6Object("CPRel.clsMG_PCAGastosEnsino")> Public Class clsMG_PCAGastosEnsino

    ''' <summary>
    ''' Comma-separated managing-unit codes spliced directly into SQL IN clauses. The queries skip
    ''' the unit filter only when the value is exactly "9999".
    ''' </summary>
    Private glfINUnidadeGestora As String = ""
    ''' <summary>
    ''' Rows of the main query, grouped by function, subfunction and program. This container is
    ''' shared by every builder below, so subCarregaConsulta must run before any of them reads it.
    ''' </summary>
    Private glfConsulta As New clsContainer
    ''' <summary>
    ''' Month numbers used in the MONTH(...) BETWEEN filters. The revenue query uses only the final
    ''' month.
    ''' </summary>
    Private glfMesInicial As Short
    Private glfMesFinal As Short
    ''' <summary>
    ''' Filled by funCarregaValoresDetalhes with vlTotalAplicado and read back by
    ''' GetValorTotalRelatorio.
    ''' </summary>
    Private glfValorTotalRelatorio As Decimal
    ''' <summary>
    ''' Value-column option passed to subCarregaConsulta on the GetValorTotalRelatorio path: 1
    ''' selects committed, 2 liquidated, and any other value paid.
    ''' </summary>
    Private glfOpcaoValor As Short
    
    Private objIAGlobals As New clsIAGlobals
    ''' <summary>
    ''' Report code used in the template file name, giving for example "cpre764ApartirDe2019.mrt".
    ''' It is also published as the cdRelatorio report variable.
    ''' </summary>
    Private Const CodigoRelatorio As Short = 764


    ''' <summary>
    ''' Used only by GetValorTotalRelatorio. subChamaRelatorio takes its own parOpcao instead.
    ''' </summary>
    Public WriteOnly Property SetOpcaoValor As Short
        Set(value As Short)
            glfOpcaoValor = value
        End Set
    End Property

    Public WriteOnly Property SetMesInicial As Date
        Set(ByVal Value As Date)
            ' Converts the date to its VB6 numeric form and narrows it to Short before storing it
            ' as the start month.
            glfMesInicial = CShort(VB6Support.DateToDouble6(Value))
        End Set
    End Property

    Public WriteOnly Property SetMesFinal As Date
        Set(ByVal Value As Date)
            glfMesFinal = CShort(VB6Support.DateToDouble6(Value))
        End Set
    End Property

    Public WriteOnly Property SetUnidadeGestora As String
        Set(ByVal Value As String)
            ' Validation runs before the assignment, so a bad list throws and leaves the previous
            ' value unchanged.
            subValidaListaUnidadeGestora(Value)
            glfINUnidadeGestora = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts a null, empty or blank list without checking it. Otherwise each comma-separated item
    ''' must parse as an integer in invariant culture. NumberStyles.Integer allows surrounding
    ''' spaces and a sign, so "1, 2" passes, while "1,,2" fails on its empty item and "1;2" fails on
    ''' the whole item.
    ''' </summary>
    Private Shared Sub subValidaListaUnidadeGestora(ByVal parLista As String)
        '-----------------------------------------------------------------------
        Dim intCodigo As Integer
        If String.IsNullOrWhiteSpace(parLista) Then Exit Sub
        For Each strItem As String In parLista.Split(","c)
            If Not Integer.TryParse(strItem, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, intCodigo) Then
                ' Stops at the first bad item, and the message names it.
                Throw New ArgumentException("Unidade gestora inválida: " & strItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each read re-runs the main query and the details calculation with the current field values,
    ''' so it costs database round trips every time.
    ''' </summary>
    Public ReadOnly Property GetValorTotalRelatorio As Decimal
        Get
            Return subGetValorTotalRelatorio()
        End Get
    End Property

    ''' <summary>
    ''' Forwards the INI path to the shared globals object with fixed extra arguments. The database
    ''' globals used by the queries come from that setup.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)
        '-----------------------------------------------------------------------------------------------
        objIAGlobals.InitDatabaseGlobal(parINI, False, 0, True)
    End Function
    ''' <summary>
    ''' The month arguments are plain month numbers, and parCdUG is a single unit code or "9999". An
    ''' empty parCaminho shows the report; any other value is a folder where the PDF is written.
    ''' </summary>
    Public Sub subChamaRelatorio(ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByVal parCdUG As String, ByVal parCaminho As String, ByVal parOpcao As Short, Optional ByVal parCaminhoAppPath As String = Nothing)
        '--------------------------------------------------------------------------------------------------------------------------------------------------
        Dim objRelatorio As clsRelatorioDesenvolvimento
        Dim dtDataInicio As Date
        Dim dtDataFim As Date
        Dim strParametros As String = ""
        Dim strUnidadeGestora As String = ""
        Dim strMensagem As String = ""
        Dim cs As New clsContainer
        Dim StrNomeRelatorio As String = ""
        Dim conteinerFuncao As clsContainer
        Dim conteinerDetalhes As clsContainer

        ' Rejects a range whose final month comes before its start month, for example start 5 and
        ' final 3, with a warning. It then returns before any query runs.
        If Val(pardtMesFinal) < Val(pardtMesInicial) Then
            supSMsgBox("Mês Final menor que Mês Inicial!", vbExclamation + vbOKOnly)
            Exit Sub
        Else
            Try

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Picks the template suffix. For MG, exercises from 2019 on use "ApartirDe2019"
                ' and 2017–2018 use "ApartirDe2017". Everything else uses no suffix, so the base
                ' template is used.
                If ((glbExercicio >= 2019) And (glbUFPrefeitura = "MG")) Then
                    StrNomeRelatorio = "ApartirDe2019"
                ElseIf (glbExercicio >= 2017) And (glbUFPrefeitura = "MG") Then
                    StrNomeRelatorio = "ApartirDe2017"
                Else
                    StrNomeRelatorio = ""
                End If

                strMensagem = "select idPlanoPadrao from Parametros"

                ' Returns quietly if the parameter recordset cannot be created.
                If Not supCreateRecordset(strMensagem, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuSnapShot, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    strUnidadeGestora = glbSnapShot("idPlanoPadrao").Value = 3
                End If

                '' ALIMENTA AS VARIAVEIS PARA OS PARAMETROS DE FILTRO DO RELATORIO
                glfMesInicial = pardtMesInicial
                glfMesFinal = pardtMesFinal
                ' The unit list is rebuilt here from the PPA database and replaces any value set
                ' through SetUnidadeGestora.
                glfINUnidadeGestora = Nothing
                strMensagem = ""
                strMensagem = strMensagem & "SELECT DISTINCT cdUnidadeGestora FROM PPAUnidadeGestora "
                ' When parCdUG is not "9999" it is converted with CShort and becomes the only IN
                ' value. A non-numeric code throws, and the Catch below reports it.
                strMensagem = strMensagem & " WHERE cdUnidadeGestora < 9000 " & If(parCdUG <> "9999", " AND cdUnidadeGestora IN (" & CShort(parCdUG) & ")", "")
                ' Keeps, for each unit, only the row whose validity date is the latest one before
                ' 1 January of the exercise year. Only rows with situation 0 are kept.
                strMensagem = strMensagem & " AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAUnidadeGestora X  "
                strMensagem = strMensagem & "                    WHERE X.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora "
                strMensagem = strMensagem & "                      AND X.dtVigencia < " & funSQLAjustaData("01/01/" & CStr(glbExercicio)) & " ) "
                strMensagem = strMensagem & " AND idSituacao = " & 0
                cs.LoadFromSQL(strMensagem, glbDataBasePAODBC, 0, False)
                cs.MoveFirst()
                Do While Not cs.EOF
                    ' Appends each code followed by a comma, for example "1,2,3,". The trailing
                    ' comma is trimmed just below.
                    glfINUnidadeGestora = glfINUnidadeGestora & cs.FieldByName("cdUnidadeGestora").AsInteger & ","
                    cs.MoveNext()
                Loop
                ' Drops the last character, so "1,2,3," becomes "1,2,3", which is ready for an IN
                ' clause.
                glfINUnidadeGestora = Mid(glfINUnidadeGestora, 1, VB6Methods.Len6(glfINUnidadeGestora) - 1)

                ' The report period always starts on 1 January of the exercise, whatever the start
                ' month is. The start month only filters the queries.
                dtDataInicio = VB6Methods.CDate6("01/01/" & glbExercicio)
                ' Builds the first day of the final month as a day/month/year string and passes it
                ' on to get the period end date.
                dtDataFim = fugRetornaUltimoDiaMes(CDate("01/" & pardtMesFinal & "/" & glbExercicio))

                ' Must run before the two builders below, which read glfConsulta and
                ' glfINUnidadeGestora/glfMes* as they are set above.
                Call subCarregaConsulta(parOpcao)
                conteinerFuncao = funCarregaValoresFuncao()
                conteinerFuncao.Name = "Ensino"

                conteinerDetalhes = funCarregaValoresDetalhes()
                conteinerDetalhes.Name = "Detalhes"

                ' strParametros is built up here and later handed to both the signer publishing
                ' step and the report object.
                strParametros = fugPublicaTB(strParametros, glbExercicio, 4, 6, 17, dtDataInicio, dtDataFim, parCdUG)
                objRelatorio = fugCreateDevReport(CodigoRelatorio, "cpre" & CStr(CodigoRelatorio) & StrNomeRelatorio & ".mrt", parCdUG, dtDataInicio, dtDataFim, parCaminhoAppPath, enuOrientacao.enuRetrato, False, 0, 0, #12/30/1899#)
                ' If publishing the signers fails, the method returns without showing or saving
                ' the report.
                If FugPublicarAssinantesRelatorio(objRelatorio, CodigoRelatorio, parCdUG, strParametros) = False Then
                    Exit Sub
                End If
                ' Shows the unit code padded to four digits, for example "0007", followed by its
                ' description.
                objRelatorio.ConfiguraVariavel("dsUnidadeGestora", VB6Methods.Format6(parCdUG, "0000", 0, 0) & " - " & fugBuscaDsUG(parCdUG))

                objRelatorio.ConfiguraVariavel("dsTitulo", "Anexo III")
                If ((glbExercicio >= 2019) And (glbUFPrefeitura = "MG")) Then
                    objRelatorio.ConfiguraVariavel("dsSubTitulo", "Demonstrativo da Aplicação na Manutenção e Desenvolvimento do Ensino (Art. 212 da CR/88; EC nº 53/06, leis 9.394/96, 11.494/07 e IN 05/2012)")
                Else
                    objRelatorio.ConfiguraVariavel("dsSubTitulo", "Dem. da Aplic. na Manut. e Desenv. do Ensino (Art. 212 da CR/88; EC nº 53/06, leis 9.394/96, 11.494/07 e IN 05/2012)")
                End If

                objRelatorio.ConfiguraVariavel("cdRelatorio", CodigoRelatorio)
                ' Only positive row values count toward these totals. vlTotalGeral is the sum of
                ' the three filtered totals.
                objRelatorio.ConfiguraVariavel("vlTotalValor", glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0"))
                objRelatorio.ConfiguraVariavel("vlTotalRestosAPagarNaoProcessado", glfConsulta.SumWhere("vlAPagarNaoProcessado", "vlAPagarNaoProcessado > 0"))
                objRelatorio.ConfiguraVariavel("vlTotalRestosAPagarProcessado", glfConsulta.SumWhere("vlAPagarProcessado", "vlAPagarProcessado > 0"))
                objRelatorio.ConfiguraVariavel("vlTotalGeral", glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0") + glfConsulta.SumWhere("vlAPagarNaoProcessado", "vlAPagarNaoProcessado > 0") + glfConsulta.SumWhere("vlAPagarProcessado", "vlAPagarProcessado > 0"))
                objRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
                objRelatorio.ConfiguraVariavel("nmBancoPPA", glbPrefixoPPA)
                objRelatorio.ConfiguraVariavel("nrPaginaInicial", 1)
                objRelatorio.ConfiguraVariavel("cdUG", parCdUG)
                objRelatorio.ConfiguraVariavel("inUG", glfINUnidadeGestora)
                objRelatorio.ConfiguraVariavel("dtMesInicial", dtDataInicio)
                objRelatorio.ConfiguraVariavel("dtMesFinal", dtDataFim)
                objRelatorio.ConfiguraVariavel("nmArquivo", "CPRE" & CodigoRelatorio & StrNomeRelatorio)
                If ((glbExercicio >= 2019) And (glbUFPrefeitura = "MG")) Then
                    ' Option 3 is labelled as paid because subCarregaConsulta fills vlPagoLiquido
                    ' with paid amounts for any option other than 1 or 2.
                    objRelatorio.ConfiguraVariavel("dsDescValor", IIf(parOpcao = 3, "Valor Pago", "Valor"))
                    objRelatorio.ConfiguraVariavel("dsDescValorTotal", IIf(parOpcao = 3, "Valor Pago (A)", "Valor Total (A)"))
                Else
                    objRelatorio.ConfiguraVariavel("dsDescValor", "Valor")
                    objRelatorio.ConfiguraVariavel("dsDescValorTotal", "Valor Total (A)")
                End If

                ' The footer source text is added for every template except "ApartirDe2017".
                If StrNomeRelatorio <> "ApartirDe2017" Then
                    objRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
                End If
                objRelatorio.Parametros = strParametros

                ' The containers are registered under the names set above, "Ensino" and
                ' "Detalhes", which the template refers to.
                objRelatorio.AdicionaContainer(conteinerFuncao.Name, conteinerFuncao)

                objRelatorio.AdicionaContainer(conteinerDetalhes.Name, conteinerDetalhes)

                If parCaminho = "" Then
                    objRelatorio.MostraRelatorio()
                Else
                    ' The output file is "GASTO_MDE_<exercise>.PDF" inside the given folder, so a
                    ' second run for the same year writes to the same file name.
                    objRelatorio.GeraRelatorio(parCaminho & "\" & "GASTO_MDE_" & glbExercicio & ".PDF", "PDF")
                End If
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                conteinerFuncao = Nothing
                conteinerDetalhes = Nothing
                ' Releases the shared query container. A later GetValorTotalRelatorio call
                ' recreates it in subCarregaConsulta.
                glfConsulta = Nothing
                cs = Nothing
                objRelatorio = Nothing

            Catch ex As Exception

                ' Any failure inside the Try is shown as a translated error message instead of
                ' being raised to the caller.
                supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Fills glfConsulta with one row per function 12, subfunction and program for the selected
    ''' months and units. Rows whose three amounts are all zero are dropped.
    ''' </summary>
    Private Sub subCarregaConsulta(ByVal parOpcao As Short)
        '---------------------------------------------------
        Dim strsql As String = ""
        Dim strCampoValor As String = ""
        glfConsulta = New clsContainer

        ' Whichever option is chosen, the value is exposed under the alias vlPagoLiquido. This
        ' lets every reader below use a single column name. Option 1 gives committed gross minus
        ' cancelled, option 2 liquidated minus reversals, and any other value paid minus
        ' reversals.
        If parOpcao = 1 Then
            strCampoValor = "SUM(SALDODESPESA.vlEmpenhadoBruto) - SUM(SALDODESPESA.vlAnulado)"
        ElseIf parOpcao = 2 Then
            strCampoValor = "SUM(vlLiquidadoMenosEstorno)"
        Else
            strCampoValor = "SUM(vlPagoMenosEstorno)"
        End If

        strsql = ""
        strsql = strsql & " SELECT F.cdFuncao "
        strsql = strsql & "            ,F.dsFuncao "
        strsql = strsql & "            ,SF.cdPrograma AS cdSubfuncao "
        strsql = strsql & "            ,SF.dsPrograma AS dsSubfuncao "
        strsql = strsql & "            ,SUBPROGRAMA.cdSubPrograma AS cdPrograma "
        strsql = strsql & "            ,SUBPROGRAMA.dsSubPrograma AS dsPrograma "
        strsql = strsql & "            ,COALESCE(SUM(vlPagoLiquido),0) AS vlPagoLiquido  "
        strsql = strsql & "            ,COALESCE(SUM(vlAPagarNaoProcessado),0) AS vlAPagarNaoProcessado "
        strsql = strsql & "            ,COALESCE(SUM(vlAPagarProcessado),0) AS vlAPagarProcessado "
        strsql = strsql & "            ,COALESCE(SUM(vlPagoLiquido),0) + COALESCE(SUM(vlAPagarNaoProcessado),0) + COALESCE(SUM(vlAPagarProcessado),0) AS vlTotal "
        strsql = strsql & "       FROM queryfuncao F "
        ' Crossing functions with subfunctions, and then left-joining the expense data, keeps each
        ' subfunction in the grouping even before amounts are attached. The HAVING clause later
        ' removes groups with no positive amount.
        strsql = strsql & " CROSS JOIN queryprograma SF "
        strsql = strsql & "  LEFT JOIN dataview_despesa_despesasecundaria DS "
        strsql = strsql & "         ON DS.cdfuncao = F.cdfuncao "
        strsql = strsql & "        AND DS.cdprograma = SF.cdprograma "
        strsql = strsql & "  LEFT JOIN QuerySubprograma SUBPROGRAMA "
        strsql = strsql & "         ON SUBPROGRAMA.cdsubprograma = DS.cdsubprograma "
        ' The subprogram join only matches rows with idPortaria42 = 2, so other subprograms show
        ' up as null program columns.
        strsql = strsql & "        AND SUBPROGRAMA.idPortaria42 = 2 "
        strsql = strsql & "  LEFT JOIN (    SELECT SALDODESPESA.cdDespesa "
        strsql = strsql & "                        ,SALDODESPESA.cdUnidadeGestora "
        strsql = strsql & "                        ,COALESCE(" & strCampoValor & ", 0) AS vlPagoLiquido  "
        strsql = strsql & "                        ,COALESCE(SUM(vlAPagarNaoProcessado), 0) AS vlAPagarNaoProcessado "
        strsql = strsql & "                        ,COALESCE(SUM(vlAPagarProcessado), 0) AS vlAPagarProcessado "
        strsql = strsql & "                   FROM dataview_saldo_despesa SALDODESPESA "
        strsql = strsql & "             INNER JOIN RELGASTOSEDUCACAO GE "
        strsql = strsql & "                     ON SALDODESPESA.cdunidadegestora = GE.cdunidadegestora "
        ' An expense is counted if the education-spending table lists either its own code or its
        ' secondary code. The entry must also have type 2 and level 1, 2 or 13.
        strsql = strsql & "                    AND GE.cdreduzido in (SALDODESPESA.cdDespesa, SALDODESPESA.cdDespesaSecundaria)"
        strsql = strsql & "                    AND GE.idtipo = 2 "
        strsql = strsql & "                    AND GE.idnivel IN (1, 2, 13) "
        ' Only the month of the movement date is compared, using the current
        ' glfMesInicial/glfMesFinal, so those fields must be set before this call.
        strsql = strsql & "                  WHERE MONTH (SALDODESPESA.dtmovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "
        If glfINUnidadeGestora <> "9999" Then
            strsql = strsql & "                 AND SALDODESPESA.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If
        strsql = strsql & "                  GROUP BY SALDODESPESA.cdDespesa "
        strsql = strsql & "                           ,SALDODESPESA.cdUnidadeGestora) AS SALDO "
        strsql = strsql & "         ON (DS.cddespesa = SALDO.cddespesa "
        strsql = strsql & "         AND DS.cdunidadegestora = SALDO.cdunidadegestora) "
        strsql = strsql & "      WHERE F.cdfuncao = 12 "
        strsql = strsql & "        AND F.idPortaria42 = 2  "
        ' The subfunction list depends on the exercise year, as built in
        ' funRetornaListaSubFuncaoSQL.
        strsql = strsql & "        AND SF.cdprograma IN (" & funRetornaListaSubFuncaoSQL() & ") "
        strsql = strsql & "        AND SF.idPortaria42 = 2 "
        strsql = strsql & "      GROUP BY F.cdfuncao "
        strsql = strsql & "               ,F.dsfuncao "
        strsql = strsql & "               ,SF.cdprograma "
        strsql = strsql & "               ,SF.dsprograma "
        strsql = strsql & "               ,SUBPROGRAMA.cdsubprograma "
        strsql = strsql & "               ,SUBPROGRAMA.dssubprograma "
        ' A group stays if any one of its three sums is positive. A group where all three are zero
        ' or negative is removed.
        strsql = strsql & "      HAVING COALESCE(SUM(vlPagoLiquido),0) > 0 OR "
        strsql = strsql & "             COALESCE(SUM(vlAPagarNaoProcessado),0) > 0 OR "
        strsql = strsql & "             COALESCE(SUM(vlAPagarProcessado),0) > 0"
        ' This order keeps each subfunction's programs together and sorted, and the report lines
        ' inherit that order.
        strsql = strsql & "      ORDER BY F.cdfuncao "
        strsql = strsql & "               ,SF.cdprograma "
        strsql = strsql & "               ,SUBPROGRAMA.cdsubprograma  "

        ' Runs against the movement database. Any previous contents were discarded because a new
        ' container was created at the start of this method.
        glfConsulta.LoadFromSQL(strsql, glbDatabaseMvtoODBC, 0, False)
    End Sub

    ''' <summary>
    ''' Sums the processed amounts registered as payable from previous exercises, for function 12
    ''' and the year's subfunction list. Only the unit filter applies; months are not filtered. In
    ''' the 2019+ MG path the result is used as the committed amount.
    ''' </summary>
    Private Function subCarregaConsultarRestosPagarExerciciosAntereiores() As Decimal
        Dim Sql As String

        Sql = "SELECT SUM(vlInscritoProcessadoExercicioAnterior) InscritoProcessadoExercicioAnterior "
        Sql = Sql & " FROM DATAVIEW_SALDO_EMPENHO_RESTOS SDESP "
        ' "1 = 1" lets every following condition start with And, whether or not the unit filter is
        ' added.
        Sql = Sql & " WHERE 1 = 1 "

        If glfINUnidadeGestora <> "9999" Then
            Sql = Sql & "     And SDESP.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If

        Sql = Sql & "         And SDESP.cdFuncao = 12 "
        Sql = Sql & String.Format("        AND SDESP.cdPrograma IN ({0}) ", funRetornaListaSubFuncaoSQL())

        ' Reads the single aggregate column, 0 being passed to the helper alongside the column
        ' name, and converts it through Double to Decimal.
        Return CDec(CDbl(supValorSQL(Sql, 512, glbDatabaseMvtoODBC, "InscritoProcessadoExercicioAnterior", 0)))

    End Function

    ''' <summary>
    ''' Builds the one-row summary container and stores its applied total in glfValorTotalRelatorio.
    ''' It needs glfConsulta loaded first.
    ''' </summary>
    Private Function funCarregaValoresDetalhes() As clsContainer
        '-------------------------------------------------------------------
        Dim conteiner As New clsContainer

        conteiner.AddField("vlTotalA", enuContainerDataType.CURRENCY)
        conteiner.AddField("vlFUNDEB", enuContainerDataType.CURRENCY)
        conteiner.AddField("vlRestosB", enuContainerDataType.CURRENCY)
        conteiner.AddField("vlSubTotal", enuContainerDataType.CURRENCY)
        conteiner.AddField("vlDisponibilidadeCaixa", enuContainerDataType.CURRENCY)
        conteiner.AddField("vlComprometidos", enuContainerDataType.CURRENCY)
        conteiner.AddField("vlSaldoCaixaF", enuContainerDataType.CURRENCY)
        conteiner.AddField("vlSaldoCaixaG", enuContainerDataType.CURRENCY)

        ' Which fields exist depends on the year/UF rules. The template for each variant expects
        ' matching field names, and the code below writes to these fields only under the same
        ' conditions.
        If ((glbExercicio >= 2019) And (glbUFPrefeitura = "MG")) Then
            conteiner.AddField("vlRestituiveisRecolher", enuContainerDataType.CURRENCY)
            conteiner.AddField("vlRestituiveisAtivoFinanceiro", enuContainerDataType.CURRENCY)
            conteiner.AddField("vlSaldoCaixaH", enuContainerDataType.CURRENCY)
            conteiner.AddField("vlSaldoCaixaI", enuContainerDataType.CURRENCY)
        End If


        If ((glbExercicio >= 2017) And (glbUFPrefeitura = "MG")) Then
            conteiner.AddField("vlPagoRSPSemDisponibilidade", enuContainerDataType.CURRENCY)
        End If
        conteiner.AddField("vlTotalAplicado", enuContainerDataType.CURRENCY)

        conteiner.Insert()

        ' A and B use only positive values, in the same way as the report totals in
        ' subChamaRelatorio.
        conteiner.FieldByName("vlTotalA").AsCurrency = glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0")
        conteiner.FieldByName("vlRestosB").AsCurrency = glfConsulta.SumWhere("vlAPagarNaoProcessado", "vlAPagarNaoProcessado > 0") + glfConsulta.SumWhere("vlAPagarProcessado", "vlAPagarProcessado > 0")
        conteiner.FieldByName("vlFUNDEB").AsCurrency = funCalculaFUNDEB()
        conteiner.FieldByName("vlSubTotal").AsCurrency = conteiner.FieldByName("vlTotalA").AsCurrency + conteiner.FieldByName("vlFUNDEB").AsCurrency + conteiner.FieldByName("vlRestosB").AsCurrency
        conteiner.FieldByName("vlDisponibilidadeCaixa").AsCurrency = funCalculaDisponibilidadeCaixa()
        ' The committed amount starts at zero, so F equals the cash availability and G is computed
        ' with nothing committed.
        conteiner.FieldByName("vlComprometidos").AsCurrency = 0
        conteiner.FieldByName("vlSaldoCaixaF").AsCurrency = conteiner.FieldByName("vlDisponibilidadeCaixa").AsCurrency - conteiner.FieldByName("vlComprometidos").AsCurrency
        ' G is the amount of unpaid commitments not covered by cash, with a floor of zero. For
        ' example, remaining 100 and cash 30 give 70, while cash 150 gives -50, which is clamped
        ' to 0.
        conteiner.FieldByName("vlSaldoCaixaG").AsCurrency = conteiner.FieldByName("vlRestosB").AsCurrency - conteiner.FieldByName("vlSaldoCaixaF").AsCurrency
        If conteiner.FieldByName("vlSaldoCaixaG").AsCurrency < 0 Then
            conteiner.FieldByName("vlSaldoCaixaG").AsCurrency = 0
        End If

        Dim vlPagoRSPSemDisponibilidade As Decimal = 0
        If ((glbExercicio >= 2017) And (glbUFPrefeitura = "MG")) Then
            ' Argument 1 selects the education flags in RetornaValorPagoRSPSemDisponibilidade.
            conteiner.FieldByName("vlPagoRSPSemDisponibilidade").AsCurrency = RetornaValorPagoRSPSemDisponibilidade(1)
            vlPagoRSPSemDisponibilidade = conteiner.FieldByName("vlPagoRSPSemDisponibilidade").AsCurrency
        End If
        ' Subtotal minus uncovered amounts plus paid commitments without cash. For example, 1000 -
        ' 70 + 20 = 950. Outside 2017+ MG the last term stays 0.
        conteiner.FieldByName("vlTotalAplicado").AsCurrency = conteiner.FieldByName("vlSubTotal").AsCurrency - conteiner.FieldByName("vlSaldoCaixaG").AsCurrency + vlPagoRSPSemDisponibilidade

        If ((glbExercicio >= 2019) And (glbUFPrefeitura = "MG")) Then
            conteiner.FieldByName("vlComprometidos").AsCurrency = subCarregaConsultarRestosPagarExerciciosAntereiores()


            Dim connVlRestituiveis As clsContainer = buscaValoresRestituiveis()
            ' When the query returns no row, both values fall back to 0.
            conteiner.FieldByName("vlRestituiveisRecolher").AsCurrency = IIf(connVlRestituiveis.Count > 0, connVlRestituiveis.FieldByName("vlRestituiveisRecolher").AsCurrency, 0)
            conteiner.FieldByName("vlRestituiveisAtivoFinanceiro").AsCurrency = IIf(connVlRestituiveis.Count > 0, connVlRestituiveis.FieldByName("vlRestituiveisAtivoFinanceiro").AsCurrency, 0)
            ' H adjusts cash for committed amounts and restitutable items and is never below zero.
            ' For example, cash 500, committed 200, to collect 50 and financial assets 30 give
            ' 280.
            conteiner.FieldByName("vlSaldoCaixaH").AsCurrency = Math.Max(CDec(conteiner.FieldByName("vlDisponibilidadeCaixa").AsCurrency - conteiner.FieldByName("vlComprometidos").AsCurrency - conteiner.FieldByName("vlRestituiveisRecolher").AsCurrency + conteiner.FieldByName("vlRestituiveisAtivoFinanceiro").AsCurrency), CDec(0))
            conteiner.FieldByName("vlSaldoCaixaI").AsCurrency = conteiner.FieldByName("vlRestosB").AsCurrency - conteiner.FieldByName("vlSaldoCaixaH").AsCurrency
            If conteiner.FieldByName("vlSaldoCaixaI").AsCurrency < 0 Then
                conteiner.FieldByName("vlSaldoCaixaI").AsCurrency = 0
            End If

            conteiner.FieldByName("vlTotalAplicado").AsCurrency = conteiner.FieldByName("vlSubTotal").AsCurrency - conteiner.FieldByName("vlSaldoCaixaI").AsCurrency + vlPagoRSPSemDisponibilidade
        End If

        glfValorTotalRelatorio = conteiner.FieldByName("vlTotalAplicado").AsCurrency

        Return conteiner

    End Function

    ''' <summary>
    ''' Returns one row with two sums taken from movements grouped by unit, resource source and
    ''' subject group. Subject groups 8 and 9 count credit minus debit as amounts to collect, and
    ''' group 12 counts debit minus credit as financial assets.
    ''' </summary>
    Private Function buscaValoresRestituiveis() As clsContainer
        '-------------------------------------------------------------------
        Dim parsql As String = ""
        Dim conteiner As New clsContainer

        parsql += "			SELECT "
        parsql += "				 SUM(CASE  "
        parsql += "						WHEN cdGrupoAssunto IN (8,9) "
        parsql += "							THEN vlCreditoBruto - vlDebitoBruto "
        parsql += "						ELSE 0 "
        parsql += "						END) AS vlRestituiveisRecolher "
        parsql += "				,SUM(CASE  "
        parsql += "						WHEN cdGrupoAssunto IN (12) "
        parsql += "							THEN vlDebitoBruto - vlCreditoBruto "
        parsql += "						ELSE 0 "
        parsql += "						END) AS vlRestituiveisAtivoFinanceiro "
        parsql += "			FROM ( "
        parsql += "				SELECT GA.cdGrupoAssunto "
        parsql += "					,SUM(CASE "
        ' Movement types are split into debit and credit sides here. The WHERE clause below only
        ' admits these four types.
        parsql += "							WHEN SCC.cdTipoMovimento IN (463,464) "
        parsql += "								THEN vlmovimento "
        parsql += "							ELSE 0 "
        parsql += "							END) AS vlDebitoBruto "
        parsql += "					,SUM(CASE  "
        parsql += "							WHEN SCC.cdTipoMovimento IN (462,465) "
        parsql += "								THEN vlmovimento "
        parsql += "							ELSE 0 "
        parsql += "							END) AS vlCreditoBruto "
        parsql += "				FROM MOVIMENTO SCC "
        parsql += "				INNER JOIN UnidadeGestora AS UG ON SCC.cdUnidadeGestora = UG.cdUnidadeGestora "
        ' Only units with these accounting and reporting flags contribute.
        parsql += "					AND UG.idFormaContabilizacao = 1 "
        parsql += "					AND UG.idPrestacaoContas = 1 "
        ' The PPA database name is the configured prefix followed by "ppa", so the tables are read
        ' across databases.
        parsql += String.Format("				INNER JOIN {0}ppa..PPAPlanoContaOcorrencia PCO ON PCO.cdContaContabil = SCC.cdContaContabil ", glbPrefixoPPA)
        parsql += "				INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = PCO.cdContaContabil "
        parsql += "				WHERE SCC.cdTipoMovimento IN (462,463,464,465) "
        parsql += "					AND GA.cdGrupoAssunto IN (9,12,8) "
        ' Picks the account's occurrence record valid on the movement date, which is the latest
        ' change dated on or before it. This stops a later change from reclassifying older
        ' movements.
        parsql += "					AND pco.dtalteracao = ( "
        parsql += "						SELECT MAX(dtalteracao) "
        parsql += String.Format("						FROM {0}ppa..ppaplanocontaocorrencia ocor ", glbPrefixoPPA)
        parsql += "						WHERE ocor.cdContaContabil = PCO.cdContaContabil "
        parsql += "							AND ocor.dtalteracao <= SCC.dtMovimento "
        parsql += "						) "
        parsql += "		            AND PCO.cdFonteRecurso IN (101, 201, 106, 206, 107, 207, 113, 213, 118, 218, 119, 219, 122, 222, 143, 243, 144, 244, 145, 245, 146, 246, 147, 247, 189, 289) "
        If glfINUnidadeGestora <> "9999" Then
            ' The unit list is added only when it is not "9999", in the same way as the other
            ' queries.
            parsql += String.Format(" AND UG.cdUnidadeGestora IN ({0}) ", glfINUnidadeGestora)
        End If
        parsql += "				GROUP BY UG.cdUnidadeGestora "
        parsql += "					,PCO.cdFonteRecurso "
        parsql += "					,GA.cdGrupoAssunto "
        parsql += "				) TABELA "

        conteiner.LoadFromSQL(parsql, glbDatabaseMvtoODBC, 0, False)

        Return conteiner
    End Function

    ''' <summary>
    ''' Sums debit minus credit net balances for the accounts listed in the education-spending table
    ''' with type 13, within the selected months. It returns 0 when no row comes back.
    ''' </summary>
    Private Function funCalculaDisponibilidadeCaixa() As Decimal
        '----------------------------------------------------------
        Dim parSQL As String
        Dim conteiner As New clsContainer

        parSQL = ""
        parSQL = parSQL & " SELECT sum(vlDebitoLiquido - vlCreditoLiquido) vlTotal "
        parSQL = parSQL & " From dataview_saldo_conta_contabil "
        parSQL = parSQL & " WHERE  cdcontacontabil IN (SELECT cdreduzido "
        parSQL = parSQL & "                            From relgastoseducacao "
        parSQL = parSQL & "                            Where idtipo = 13"
        If glfINUnidadeGestora <> "9999" Then
            ' This unit condition sits inside the subquery, so it restricts which listed accounts
            ' are used, not which balance rows are summed.
            parSQL = parSQL & " AND cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        End If
        parSQL = parSQL & " ) "
        ' Only the month is compared, using the same start and final months as the main query.
        parSQL = parSQL & "   AND MONTH(dataview_saldo_conta_contabil.dtMovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "

        conteiner.LoadFromSQL(parSQL, glbDatabaseMvtoODBC, 0, False)

        funCalculaDisponibilidadeCaixa = 0
        If conteiner.Count > 0 Then
            funCalculaDisponibilidadeCaixa = conteiner.FieldByName("vlTotal").AsCurrency
        End If
        conteiner = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the revenue amount used as FUNDEB in the summary, accumulated from January through
    ''' the final month whatever the start month is. The setting glbidDeducaoReceita chooses between
    ''' the deduction column and the collected value of reducing-account revenues.
    ''' </summary>
    Private Function funCalculaFUNDEB() As Decimal
        '-----------------------------------------------------------------
        Dim parSQL As String
        Dim conteiner As New clsContainer

        funCalculaFUNDEB = 0

        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            parSQL = "SELECT SUM(vlDedFUNDEB) AS vlReceita"
            parSQL = parSQL & " FROM Receita, DATAVIEW_SALDO_RECEITA"
            parSQL = parSQL & " WHERE Receita.cdReceita = DATAVIEW_SALDO_RECEITA.cdReceita"
            parSQL = parSQL & " AND MONTH(DATAVIEW_SALDO_RECEITA.dtMovimento) BETWEEN 1 AND " & Val(glfMesFinal)
            parSQL = parSQL & " AND Receita.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora"
            If glfINUnidadeGestora <> "9999" Then
                parSQL = parSQL & " AND Receita.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
            End If
        Else
            parSQL = "SELECT SUM(vlReceitaArrecadada) AS vlReceita"
            parSQL = parSQL & " FROM Receita, DATAVIEW_SALDO_RECEITA"
            parSQL = parSQL & " WHERE Receita.cdReceita = DATAVIEW_SALDO_RECEITA.cdReceita"
            ' In this branch only revenues with idContaRedutora = 2 are summed.
            parSQL = parSQL & " AND Receita.idContaRedutora = 2"
            parSQL = parSQL & " AND MONTH(DATAVIEW_SALDO_RECEITA.dtMovimento) BETWEEN 1 AND " & Val(glfMesFinal)
            parSQL = parSQL & " AND Receita.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora"
            If glfINUnidadeGestora <> "9999" Then
                parSQL = parSQL & " AND Receita.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
            End If
        End If

        conteiner.LoadFromSQL(parSQL, glbDatabaseMvtoODBC, 0, False)

        ' The value stays 0 when the query returns no row.
        If conteiner.Count > 0 Then
            funCalculaFUNDEB = conteiner.FieldByName("vlReceita").AsCurrency
        End If
        conteiner = Nothing

        Exit Function

    End Function


    ''' <summary>
    ''' Builds the function line: a total row for "12 - Educação", followed by each subfunction's
    ''' subtotal and program rows. This reads glfConsulta, which must already be loaded.
    ''' </summary>
    Private Function funCarregaValoresFuncao() As clsContainer
        '-------------------------------
        Dim conteiner As New clsContainer

        conteiner.AddField("dsNome", enuContainerDataType.TEXT)
        conteiner.AddField("vlValor", enuContainerDataType.CURRENCY)
        conteiner.AddField("vlRestosNProc", enuContainerDataType.CURRENCY)
        conteiner.AddField("vlRestosProc", enuContainerDataType.CURRENCY)
        conteiner.AddField("vlTotal", enuContainerDataType.CURRENCY)

        conteiner.DeleteAll()

        conteiner.Insert()

        conteiner.FieldByName("dsNome").AsString = "12 - Educação"
        ' The header uses only positive values. The subfunction subtotals below sum all values of
        ' their subfunction without that filter.
        conteiner.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0")
        conteiner.FieldByName("vlRestosNProc").AsCurrency = glfConsulta.SumWhere("vlAPagarNaoProcessado", "vlAPagarNaoProcessado > 0")
        conteiner.FieldByName("vlRestosProc").AsCurrency = glfConsulta.SumWhere("vlAPagarProcessado", "vlAPagarProcessado > 0")
        conteiner.FieldByName("vlTotal").AsCurrency = conteiner.FieldByName("vlValor").AsCurrency + conteiner.FieldByName("vlRestosNProc").AsCurrency + conteiner.FieldByName("vlRestosProc").AsCurrency

        ' This check depends only on the year, with no UF condition. The order in which
        ' subfunctions are added decides the order of the report lines.
        If glbExercicio >= 2019 Then
            For Each Item In System.Enum.GetValues(GetType(enuFuncoesEnsino))
                subAdicionaFuncaoPrograma(Item, conteiner)
            Next
        Else

            ' The pre-2019 codes are added in ascending order. Codes missing from glfConsulta are
            ' skipped by subAdicionaFuncaoPrograma.
            subAdicionaFuncaoPrograma(122, conteiner)
            subAdicionaFuncaoPrograma(272, conteiner)
            subAdicionaFuncaoPrograma(361, conteiner)
            subAdicionaFuncaoPrograma(365, conteiner)
            subAdicionaFuncaoPrograma(366, conteiner)
            subAdicionaFuncaoPrograma(367, conteiner)

        End If

        Return conteiner

    End Function

    ''' <summary>
    ''' Adds nothing when glfConsulta has no row for the subfunction. Otherwise it adds a subtotal
    ''' row indented by two spaces, then one row per program indented by four spaces.
    ''' </summary>
    Private Sub subAdicionaFuncaoPrograma(ByVal parSubFuncao As Short, ByVal parresult As clsContainer)
        '-------------------------------------------------------------------------------------------------------
        If glfConsulta.Locate("cdSubfuncao", parSubFuncao) Then

            parresult.Insert()

            parresult.FieldByName("dsNome").AsString = "  " & glfConsulta.FieldByName("cdSubFuncao").AsString _
               & " - " & glfConsulta.FieldByName("dsSubFuncao").AsString

            ' Subtotals sum every row of the subfunction, with no positive-value filter.
            parresult.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlPagoLiquido", "cdSubfuncao = " & parSubFuncao)
            parresult.FieldByName("vlRestosNProc").AsCurrency = glfConsulta.SumWhere("vlAPagarNaoProcessado", "cdSubfuncao = " & parSubFuncao)
            parresult.FieldByName("vlRestosProc").AsCurrency = glfConsulta.SumWhere("vlAPagarProcessado", "cdSubfuncao = " & parSubFuncao)
            parresult.FieldByName("vlTotal").AsCurrency = parresult.FieldByName("vlValor").AsCurrency + parresult.FieldByName("vlRestosNProc").AsCurrency + parresult.FieldByName("vlRestosProc").AsCurrency

            ' Goes back to the first row because Locate moved the cursor. Each call scans the
            ' whole container and leaves it at EOF.
            glfConsulta.MoveFirst()
            While Not glfConsulta.EOF
                If (glfConsulta.FieldByName("cdSubfuncao").AsInteger = parSubFuncao) Then
                    parresult.Insert()

                    If ((glbExercicio >= 2019) And (glbUFPrefeitura = "MG")) Then
                        ' For 2019+ MG the program code is padded to four digits, so 7 becomes
                        ' "0007". Otherwise it is shown as stored.
                        parresult.FieldByName("dsNome").AsString = "    " & glfConsulta.FieldByName("cdPrograma").AsInteger.ToString("0000") & " - " & glfConsulta.FieldByName("dsPrograma").AsString
                    Else
                        parresult.FieldByName("dsNome").AsString = "    " & glfConsulta.FieldByName("cdPrograma").AsString _
                       & " - " & glfConsulta.FieldByName("dsPrograma").AsString
                    End If

                    parresult.FieldByName("vlValor").AsCurrency = glfConsulta.FieldByName("vlPagoLiquido").AsCurrency
                    parresult.FieldByName("vlRestosNProc").AsCurrency = glfConsulta.FieldByName("vlAPagarNaoProcessado").AsCurrency
                    parresult.FieldByName("vlRestosProc").AsCurrency = glfConsulta.FieldByName("vlAPagarProcessado").AsCurrency
                    parresult.FieldByName("vlTotal").AsCurrency = parresult.FieldByName("vlValor").AsCurrency + parresult.FieldByName("vlRestosNProc").AsCurrency + parresult.FieldByName("vlRestosProc").AsCurrency
                End If

                glfConsulta.MoveNext()

            End While

        End If


    End Sub


    ''' <summary>
    ''' Runs the same query and details steps as the report, using glfOpcaoValor and the values set
    ''' by the property setters. The details step is called only for its side effect on
    ''' glfValorTotalRelatorio.
    ''' </summary>
    Private Function subGetValorTotalRelatorio() As Decimal
        '----------------------------------------------------------------------

        Call subCarregaConsulta(glfOpcaoValor)

        funCarregaValoresDetalhes()

        Return glfValorTotalRelatorio

    End Function

    ''' <summary>
    ''' Sums paid-with-retention amounts minus reversals on commitments from earlier exercises,
    ''' emitted from 2012 on, that have no financial availability flag. Argument 0 selects health
    ''' flags and any other value selects the education flags. Returns 0 if the recordset cannot be
    ''' created.
    ''' </summary>
    Public Function RetornaValorPagoRSPSemDisponibilidade(ByVal parCdSaudeEducacao As Short) As Decimal
        '---------------------------------------------------------------------------------------------------------------------------------
        Dim rsValor As DAORecordset
        Dim strSQL As String
        strSQL = ""
        strSQL = strSQL & "      select      "
        strSQL = strSQL & "            COALESCE(sum(m.vlPagoComRetencaoMenosEstorno),0) as vlpago "
        strSQL = strSQL & "       from empenho "
        strSQL = strSQL & " inner join valoresempenho"
        strSQL = strSQL & "         on empenho.dtanoemissao = valoresempenho.dtanoemissao"
        strSQL = strSQL & "        and empenho.nrempenho = valoresempenho.nrempenho"
        strSQL = strSQL & "        and empenho.cdunidadegestora = valoresempenho.cdunidadegestora"
        strSQL = strSQL & " inner join dataview_movimento as m "
        strSQL = strSQL & "         on m.nrempenho = empenho.nrempenho"
        strSQL = strSQL & "        and m.dtanoemissao = empenho.dtanoemissao"
        strSQL = strSQL & "        and m.cdunidadegestora = empenho.cdunidadegestora"
        strSQL = strSQL & " inner join unidadegestora as ug "
        strSQL = strSQL & "         on empenho.cdunidadegestora = ug.cdunidadegestora "
        ' Only the latest validity row of each unit is joined, so a unit with several validity
        ' rows does not multiply the amounts.
        strSQL = strSQL & "        and ug.dtvigencia = (select max(ug1.dtvigencia) "
        strSQL = strSQL & "                               from unidadegestora as ug1 "
        strSQL = strSQL & "                              where ug1.cdunidadegestora = ug.cdunidadegestora "
        strSQL = strSQL & "                            ) "
        strSQL = strSQL & "       Where 1 = 1"
        strSQL = strSQL & "         and ug.idformacontabilizacao = 1 "
        strSQL = strSQL & "         and ug.idprestacaocontas     = 1 "
        ' Restricted to the main sub-commitment sequence with a positive committed value.
        strSQL = strSQL & "         and valoresempenho.nrsequenciasubempenho = 0"
        strSQL = strSQL & "         and valoresempenho.vlempenhado > 0"
        strSQL = strSQL & "         and empenho.dtanoemissao < " & glbExercicio
        strSQL = strSQL & "         and idempenho  =  1 "
        If (parCdSaudeEducacao = 0) Then
            strSQL = strSQL & "         and empenho.idgastossaude = 1 "
        Else
            strSQL = strSQL & "         and empenho.idgastoseducacao IN (1,2,31) "
        End If
        strSQL = strSQL & "         and year(dtemissaoempenho) >= 2012 "

        strSQL = strSQL & "         and empenho.iddispfinanceira = 0 "

        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvtoODBC, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, rsValor) Then
            RetornaValorPagoRSPSemDisponibilidade = 0
        Else
            RetornaValorPagoRSPSemDisponibilidade = rsValor("vlPago").Value
        End If


    End Function

    ''' <summary>
    ''' Returns the subfunction codes as a comma-separated list for SQL IN clauses. From 2019 on it
    ''' has nine codes, including 128, 271 and 273, and before that six. The order does not change
    ''' query results.
    ''' </summary>
    Public Function funRetornaListaSubFuncaoSQL() As String

        If glbExercicio >= 2019 Then
            funRetornaListaSubFuncaoSQL = 122 & ", " &
                                          128 & ", " &
                                          271 & ", " &
                                          272 & ", " &
                                          273 & ", " &
                                          361 & ", " &
                                          365 & ", " &
                                          366 & ", " &
                                          367

        Else
            funRetornaListaSubFuncaoSQL = 122 & ", " &
                                          367 & ", " &
                                          361 & ", " &
                                          365 & ", " &
                                          366 & ", " &
                                          272

        End If

        Return funRetornaListaSubFuncaoSQL

    End Function

End Class
