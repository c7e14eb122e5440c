' Builds and outputs a health-spending report for function 10 and a fixed list of its
' subfunctions, either on screen or as a PDF. subChamaRelatorio resolves the managing units, fixes
' the month range and value option, then calls subCarregaConsulta to fill glfConsulta with one row
' per subfunction and program. funCarregaValoresFuncao and subAdicionaFuncaoPrograma turn those
' rows into an indented three-column container that the report prints. GetValorTotalRelatorio
' reruns the same query and total from the fields already set, so the month, unit and option
' fields must be filled before it is read.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports System.Runtime.InteropServices
Imports SULibrary
Imports MelroNex

<ProgId("CPRel.clsMG_PCARES_ASPS"),
VB6AnnotationAttribute(GlobalClass:=True), VB6ObjectAttribute("CPRel.clsMG_PCARES_ASPS")>
Public Class clsMG_PCARES_ASPS

    ''' <summary>
    ''' Comma-separated list of managing-unit codes used as the SQL IN filter; subChamaRelatorio
    ''' overwrites it with its own list.
    ''' </summary>
    Private glfINUnidadeGestora As String = ""
    Private glfConsulta As New clsContainer
    Private glfMesInicial As Short
    Private glfMesFinal As Short
    Private glfEhGeracaoArquivo As Boolean

    ''' <summary>
    ''' Sum of the positive vlPagoLiquido rows, refreshed each time funCarregaValoresFuncao runs.
    ''' </summary>
    Private glfValorTotalRelatorio As Decimal
    ''' <summary>
    ''' 1 selects committed-minus-cancelled values, 2 liquidated values, any other number paid
    ''' values.
    ''' </summary>
    Private glfOpcaoValor As Short
    Private objIAGlobals As New clsIAGlobals
    Private Const CodigoRelatorio As Short = 767

    Public WriteOnly Property SetOpcaoValor() As Short
        Set(ByVal Value As Short)
            glfOpcaoValor = Value
        End Set
    End Property

    Public WriteOnly Property SetMesInicial() As Date
        Set(ByVal Value As Date)
            ' The converted value is what subCarregaConsulta compares with MONTH(dtmovimento) in
            ' its BETWEEN filter.
            glfMesInicial = DateToDouble6(Value)
        End Set
    End Property

    Public WriteOnly Property SetMesFinal() As Date
        Set(ByVal Value As Date)
            glfMesFinal = DateToDouble6(Value)
        End Set
    End Property

    Public WriteOnly Property SetUnidadeGestora() As String
        Set(ByVal Value As String)
            glfINUnidadeGestora = Value
        End Set
    End Property

    Public ReadOnly Property GetValorTotalRelatorio() As Decimal
        Get
            ' Every read reruns the database query rather than returning a cached figure.
            GetValorTotalRelatorio = subGetValorTotalRelatorio()
        End Get
    End Property

    Public Function InitDatabase(ByVal parINI As String)
        ' Passes the INI path to the shared initializer for the CP system, with the two fixed
        ' flags shown.
        Call objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.CP, True)
    End Function

    Public Sub subChamaRelatorio(ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short,
                                 ByVal parCdUG As String, ByVal parCaminho As String, ByVal parOpcao As Short,
                                 Optional ByVal parCaminhoAppPath As String = "")

        Dim objRelatorio As clsRelatorioDesenvolvimento
        Dim dtMesInicial As Date
        Dim dtMesFinal As Date

        Dim strParametros As String = ""
        Dim strSQL As String = ""
        Dim Plano12 As String
        Dim Plano06 As String
        Dim Plano04 As String

        Dim dbResult As New clsContainer
        Dim containerPlano12 As New clsContainer

        ' Rejects an inverted range, e.g. initial 5 and final 3, before any database work.
        If Val(pardtMesFinal) < Val(pardtMesInicial) Then
            Call supSMsgBox("Mês Final menor que Mês Inicial!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim Saude As New clsContainer

        Try
            If parCaminho <> "" Then
                ' A non-empty output folder switches to file mode, which keeps zero-value
                ' subfunction rows and skips the no-data check.
                glfEhGeracaoArquivo = True
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            strSQL = "select idPlanoPadrao from Parametros"
            If Not supCreateRecordset(strSQL) Then Exit Sub
            If Not glbSnapShot.EOF Then
                Plano12 = (glbSnapShot.Fields("idPlanoPadrao").Value = 3)
            End If

            Me.glfMesInicial = pardtMesInicial
            Me.glfMesFinal = pardtMesFinal
            Me.glfOpcaoValor = parOpcao

            ' Discards any value given through SetUnidadeGestora; the list is rebuilt from the
            ' query below.
            glfINUnidadeGestora = Nothing


            strSQL = ""
            strSQL = strSQL & "SELECT DISTINCT cdUnidadeGestora FROM PPAUnidadeGestora "
            ' "9999" means every unit below 9000; any other value is reduced to digits and commas
            ' before it becomes an IN list.
            strSQL = strSQL & " WHERE cdUnidadeGestora < 9000 " & If(parCdUG <> "9999", " AND cdUnidadeGestora IN (" & funSomenteListaNumerica(parCdUG) & ")", "")
            strSQL = strSQL & " AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPAUnidadeGestora X  "
            strSQL = strSQL & "                    WHERE X.cdUnidadeGestora = PPAUnidadeGestora.cdUnidadeGestora "
            ' Takes each unit's latest record dated strictly before 1 January of the exercise
            ' year.
            strSQL = strSQL & "                      AND X.dtVigencia < " & funSQLAjustaData("01/01/" & glbExercicio) & " ) "
            strSQL = strSQL & " AND idSituacao = " & 0

            dbResult.LoadFromSQL(strSQL, glbDataBasePAODBC)
            dbResult.MoveFirst()

            Do While Not dbResult.EOF
                ' Builds a list with a trailing comma, e.g. units 1, 2 and 3 give "1,2,3,".
                glfINUnidadeGestora = glfINUnidadeGestora & dbResult.FieldByName("cdUnidadeGestora").AsInteger & ","
                dbResult.MoveNext()
            Loop

            ' Drops the trailing comma, so "1,2,3," becomes "1,2,3".
            glfINUnidadeGestora = Mid(glfINUnidadeGestora, 1, Len6(glfINUnidadeGestora) - 1)

            ' The printed period always starts on 1 January, while the query itself filters from
            ' glfMesInicial.
            dtMesInicial = CDate6("01/01/" & glbExercicio)
            ' Passes the first day of the final month, e.g. "01/6/" plus the year for month 6, to
            ' get that month's closing date.
            dtMesFinal = fugRetornaUltimoDiaMes(CDate("01/" & pardtMesFinal & "/" & glbExercicio))

            Call subCarregaConsulta(parOpcao)
            ' Only positive rows count toward this check, so a report whose values are all zero or
            ' negative shows the message instead of printing.
            If Not glfEhGeracaoArquivo AndAlso glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0") = 0 Then
                Call supSMsgBox("Não existem dados a serem impressos.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly)
            Else
                ' Must run after subCarregaConsulta, because it reads glfConsulta and also stores
                ' the total in glfValorTotalRelatorio.
                Saude = funCarregaValoresFuncao()
                Saude.Name = "Saude"

                strParametros = fugPublicaTB(strParametros, CType(glbExercicio, Short), 4, 6, 17, dtMesInicial, dtMesFinal, CShort(parCdUG))

                objRelatorio = fugCreateDevReport(CodigoRelatorio, "cpre767.mrt", CType(parCdUG, Short),
                                      dtMesInicial, dtMesFinal, parCaminhoAppPath)

                'Validacao para a publicacao do relatorio
                If (Not FugPublicarAssinantesRelatorio(objRelatorio, CodigoRelatorio, CShort(parCdUG), strParametros)) Then Exit Sub
                ' The unit code is zero-padded to four digits, e.g. "12" becomes "0012 - "
                ' followed by the unit description.
                objRelatorio.ConfiguraVariavel("dsUnidadeGestora", Format6(parCdUG, "0000") & " - " & fugBuscaDsUG(CType(parCdUG, Short)))
                objRelatorio.ConfiguraVariavel("dsTitulo", "ANEXO VI")
                objRelatorio.ConfiguraVariavel("dsSubTitulo", "Demonstrativo da Aplicação do Resíduo (art. 25 da LC 141/2012)")
                objRelatorio.ConfiguraVariavel("cdRelatorio", CodigoRelatorio)
                objRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
                objRelatorio.ConfiguraVariavel("nmBancoPPA", glbPrefixoPPA)
                objRelatorio.ConfiguraVariavel("nrPaginaInicial", 1)
                objRelatorio.ConfiguraVariavel("cdUG", parCdUG)

                ' Uses the same positive-only sum that heads the Saude container.
                objRelatorio.ConfiguraVariavel("vlTotal", glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0"))
                objRelatorio.ConfiguraVariavel("inUG", glfINUnidadeGestora)
                objRelatorio.ConfiguraVariavel("dtMesInicial", dtMesInicial)
                objRelatorio.ConfiguraVariavel("dtMesFinal", dtMesFinal)
                objRelatorio.ConfiguraVariavel("nmArquivo", "CPRE767")
                ' Only option 3 gets the "Valor Pago" label, although subCarregaConsulta also
                ' reads paid values for any option other than 1 or 2.
                objRelatorio.ConfiguraVariavel("nmColunaValor", If(parOpcao = 3, "Valor Pago", "Valor"))
                objRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
                objRelatorio.Parametros = strParametros
                ' The report reads this data under the name "Saude", so the name set above must
                ' match.
                objRelatorio.AdicionaContainer(Saude.Name, Saude)

                If parCaminho = "" Then
                    objRelatorio.MostraRelatorio()
                Else
                    ' Writes RES_ASPS_ followed by the exercise year and ".PDF" into the given
                    ' folder.
                    objRelatorio.GeraRelatorio(parCaminho & "\RES_ASPS_" & CStr(glbExercicio) & ".PDF", "PDF")
                End If
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Saude = Nothing
            ' Clearing the query results means a later GetValorTotalRelatorio call rebuilds them
            ' from scratch.
            glfConsulta = Nothing

            dbResult = Nothing
            objRelatorio = Nothing
        Catch ex As Exception
            ' Any failure in the block is shown as a translated message built from Err.
            Call supSMsgBox(supRetornaErroTraduzido(Err), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub subCarregaConsulta(ByVal parOpcao As Short)
        Dim strSQL As String = ""
        Dim strSubfuncoes As String = ""
        Dim strSQLWhere As String = ""

        ' Must stay in step with the subfunction codes that funCarregaValoresFuncao adds, since
        ' only these appear in the query results.
        strSubfuncoes = 122 & ", " & 272 & ", " & 301 & ", " & 302 & ", " & 303 & ", " & 304 & ", " &
                        305 & ", " & 306 & ", " & 511 & ", " & 512

        strSQLWhere = ""

        ' A fresh container per call, so results from an earlier option or range never mix in.
        glfConsulta = New clsContainer


        If parOpcao = 1 Then
            strSQLWhere = "SUM(SALDODESPESA.vlEmpenhadoBruto) - SUM(SALDODESPESA.vlAnulado)"
        ElseIf parOpcao = 2 Then
            strSQLWhere = "SUM(vlLiquidadoMenosEstorno)"
        Else
            strSQLWhere = "SUM(vlPagoMenosEstorno)"
        End If

        strSQL = ""
        strSQL = strSQL & " SELECT F.cdFuncao"
        strSQL = strSQL & "            ,F.dsFuncao"
        strSQL = strSQL & "            ,SF.cdPrograma AS cdSubfuncao"
        strSQL = strSQL & "            ,SF.dsPrograma AS dsSubfuncao"
        strSQL = strSQL & "            ,COMPLETA(SUBPROGRAMA.cdSubPrograma,'0000') AS cdPrograma"
        strSQL = strSQL & "            ,SUBPROGRAMA.dsSubPrograma AS dsPrograma"
        strSQL = strSQL & "            ,COALESCE(SUM(vlPagoLiquido),0) AS vlPagoLiquido "
        strSQL = strSQL & "       FROM queryfuncao F"
        ' The cross join yields every listed subfunction even when it has no spending; the left
        ' joins and COALESCE then give it a zero row.
        strSQL = strSQL & " CROSS JOIN queryprograma SF"
        strSQL = strSQL & "  LEFT JOIN dataview_despesa_despesasecundaria DS"
        strSQL = strSQL & "         ON DS.cdfuncao = F.cdfuncao"
        strSQL = strSQL & "        AND DS.cdprograma = SF.cdprograma"
        strSQL = strSQL & "  LEFT JOIN QuerySubprograma SUBPROGRAMA"
        strSQL = strSQL & "         ON SUBPROGRAMA.cdsubprograma = DS.cdsubprograma"
        ' Only subprograms flagged idPortaria42 = 2 join; other spending lands in a row whose
        ' program columns are null.
        strSQL = strSQL & "        AND SUBPROGRAMA.idPortaria42 = 2"
        strSQL = strSQL & "  LEFT JOIN (    SELECT SALDODESPESA.cdDespesa"
        strSQL = strSQL & "                        ,SALDODESPESA.cdUnidadeGestora"
        strSQL = strSQL & "                        ,COALESCE(" & strSQLWhere & ", 0) AS vlPagoLiquido  "
        strSQL = strSQL & "                   FROM dataview_saldo_despesa SALDODESPESA"
        strSQL = strSQL & "             INNER JOIN RELLRFGASTOSSAUDE GE"
        ' A balance row counts if either its primary or its secondary expense code is registered
        ' as a health item of type 2, level 1.
        strSQL = strSQL & "                    ON (GE.cdreduzido in (SALDODESPESA.cdDespesa, SALDODESPESA.cdDespesaSecundaria)"
        strSQL = strSQL & "                    AND GE.idtipo = 2"
        strSQL = strSQL & "                    AND GE.idnivel IN (1))"
        ' Filters by month number only; the year comes from the dtAnoEmissao condition below.
        strSQL = strSQL & "                  WHERE MONTH (SALDODESPESA.dtmovimento) BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " "
        strSQL = strSQL & "                    AND SALDODESPESA.dtAnoEmissao = " & glbExercicio
        ' Keeps only expense natures whose level-3 code is in the listed set.
        strSQL = strSQL & "                    AND dbo.Funretornanivel (SALDODESPESA.cdNaturezaDespesa, 3) IN (36, 46, 74, 76, 96)"
        ' The unit filter is left out only when the list equals "9999".
        If glfINUnidadeGestora <> "9999" Then
            strSQL = strSQL & "                 AND SALDODESPESA.cdUnidadeGestora IN (" & funSomenteListaNumerica(glfINUnidadeGestora) & ") "
        End If
        strSQL = strSQL & "                  GROUP BY SALDODESPESA.cdDespesa"
        strSQL = strSQL & "                           ,SALDODESPESA.cdUnidadeGestora) AS SALDO"
        ' Balances attach by expense and unit together, so the same expense under another unit is
        ' not counted.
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
        ' This order decides the order in which subAdicionaFuncaoPrograma emits program rows.
        strSQL = strSQL & "      ORDER BY F.cdfuncao"
        strSQL = strSQL & "               ,SF.cdprograma"
        strSQL = strSQL & "               ,SUBPROGRAMA.cdsubprograma"

        Call glfConsulta.LoadFromSQL(strSQL, glbDatabaseMvtoODBC)

    End Sub

    Private Shared Function funSomenteListaNumerica(ByVal parLista As String) As String
        If parLista Is Nothing Then Return parLista
        ' Keeps digits and commas only, e.g. "12, 3a" becomes "12,3"; Nothing is returned
        ' unchanged.
        Return New String(parLista.Where(Function(ch) Char.IsDigit(ch) OrElse ch = ","c).ToArray())
    End Function

    Private Function funCarregaValoresFuncao() As clsContainer

        Dim result As New clsContainer

        result.AddField("cdSubFuncao", enuContainerDataType.mwcLong)
        result.AddField("dsNome", enuContainerDataType.mwcString)
        result.AddField("vlValor", enuContainerDataType.mwcCurrency)

        ' The first row is the function total, followed by the subfunctions in the fixed order
        ' below.
        result.DeleteAll()
        result.Insert()
        result.FieldByName("cdSubFuncao").AsInteger = 10
        result.FieldByName("dsNome").AsString = "10 - Saúde"
        ' Totals only positive rows, whereas each subfunction row below sums all of its rows.
        result.FieldByName("vlValor").AsCurrency = glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0")
        glfValorTotalRelatorio = glfConsulta.SumWhere("vlPagoLiquido", "vlPagoLiquido > 0")
        Call subAdicionaFuncaoPrograma(122, result)
        Call subAdicionaFuncaoPrograma(272, result)
        Call subAdicionaFuncaoPrograma(301, result)
        Call subAdicionaFuncaoPrograma(302, result)
        Call subAdicionaFuncaoPrograma(303, result)
        Call subAdicionaFuncaoPrograma(304, result)
        Call subAdicionaFuncaoPrograma(305, result)
        Call subAdicionaFuncaoPrograma(306, result)
        Call subAdicionaFuncaoPrograma(511, result)
        Call subAdicionaFuncaoPrograma(512, result)


        funCarregaValoresFuncao = result

    End Function

    Private Sub subAdicionaFuncaoPrograma(ByVal parSubFuncao As Short, ByVal parresult As clsContainer)

        ' A subfunction absent from the results adds nothing, not even a zero row.
        If Not glfConsulta.Locate("cdSubfuncao", parSubFuncao) Then
            Exit Sub
        End If

        ' Sums every row of the subfunction, including zero and negative ones.
        Dim Valor As Decimal = glfConsulta.SumWhere("vlPagoLiquido", "cdSubfuncao = " & parSubFuncao)
        ' On screen, a subfunction with a zero total is left out; in file mode it is kept.
        If glfEhGeracaoArquivo OrElse Valor <> 0 Then
            parresult.Insert()
            parresult.FieldByName("cdSubfuncao").AsInteger = parSubFuncao
            ' Reads the description from the current row right after Locate, with two spaces of
            ' indent marking the subfunction level.
            parresult.FieldByName("dsNome").AsString = "  " & glfConsulta.FieldByName("cdSubFuncao").AsString & " - " & glfConsulta.FieldByName("dsSubFuncao").AsString
            parresult.FieldByName("vlValor").AsCurrency = Valor
            ' Rescans the whole result set from the start; the cursor left by Locate is not
            ' reused.
            glfConsulta.MoveFirst()
            Do While Not glfConsulta.EOF
                If glfConsulta.FieldByName("cdSubfuncao").AsInteger() = parSubFuncao Then
                    Valor = glfConsulta.FieldByName("vlPagoLiquido").AsCurrency
                    ' The first zero-valued row of this subfunction ends the scan, so rows for it
                    ' that follow are not added.
                    If Valor = 0 Then
                        Exit Do
                    End If
                    parresult.Insert()
                    ' Program rows use four spaces of indent and leave cdSubfuncao unset.
                    parresult.FieldByName("dsNome").AsString = "    " & glfConsulta.FieldByName("cdPrograma").AsString & " - " & glfConsulta.FieldByName("dsPrograma").AsString
                    parresult.FieldByName("vlValor").AsCurrency = Valor
                End If
                glfConsulta.MoveNext()
            Loop
        End If

    End Sub

    Private Function subGetValorTotalRelatorio() As Decimal

        ' Depends on the month and unit fields already holding the values for the run, e.g. from a
        ' previous subChamaRelatorio call.
        Call subCarregaConsulta(glfOpcaoValor)
        ' Called only to refresh glfValorTotalRelatorio; the container it returns is discarded.
        funCarregaValoresFuncao()
        subGetValorTotalRelatorio = glfValorTotalRelatorio

    End Function

End Class
