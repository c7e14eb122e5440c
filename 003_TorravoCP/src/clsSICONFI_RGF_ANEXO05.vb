' Aggregates accounting movements into balances per funding source: cash on hand, unpaid and
' unliquidated commitments, obligations and shortfall. It then sums those balances into fixed
' report lines, or into one summary row for the annex 6 report type. GerarRelatorio picks a query
' by exercise year (2019 onward, or earlier), loads the result into glfDados and runs a totalizer
' that rebuilds glfDisponibilidade and hands it back. Each report line is a sum over glfDados
' filtered by a where-text from the funWhere helpers, which match source codes on characters 3 to
' 5 (or, before 2019, on the whole code). funMontaContainerIA runs the same flow and converts the
' result into an ADODB recordset. Both containers are instance fields, so every call on one
' instance reuses them.
Imports Torravo.CP.clsContainerToADORecordSet
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

''' <summary>
'''  Classe utilizada para construir o DataSET da SICONFI Anexo 5 RGF
''' </summary>
''' <remarks></remarks>
<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RGF_ANEXO05")>
<VBLibrary.VB6Annotation(GlobalClass:=True)>
<VBLibrary.VB6Object("CPRel.clsSICONFI_RGF_ANEXO05")>
Public Class clsSICONFI_RGF_ANEXO05

#Region "Variáveis da classe."

    ''' <summary>
    ''' Output container for the report lines. Each of the four totalizing routines replaces it with
    ''' a new instance and defines its own columns, so its layout depends on the path taken: the
    ''' 2019 detailed layout, the 2018 detailed layout, or one of the two single-row annex 6
    ''' layouts. GerarRelatorio passes it back to the caller at the end.
    ''' </summary>
    Private glfDisponibilidade As clsContainer

    ''' <summary>
    ''' Per-source rows returned by the query that GerarRelatorio builds and loads. Every totalizing
    ''' routine reads its sums from here, so the load has to happen before any of them runs. Column
    ''' names come from the SQL aliases, such as DISPONIBILIDADES, OBRIGACOES and, from 2019 on,
    ''' PORDEREXECUTIVO.
    ''' </summary>
    Dim glfDados As New SULibrary.clsContainer

    ''' <summary>
    ''' Used only by InitDatabase, which hands database setup over to it.
    ''' </summary>
    Dim objIAGlobals As New clsIAGlobals

    Dim glfContainer As clsContainer

    Private locContNivel As Short
    Private locNivel As String = ""
    ''' <summary>
    ''' True only while funMontaContainerIA runs for a municipality whose UF is RO.
    ''' sub_2019_Totaliza_Disponibilidade_Executivo reads it to add two heading rows when the
    ''' exercise is 2020 or later.
    ''' </summary>
    Private glfChamadaIARO As Boolean = False

#End Region

#Region "Rotinas públicas."

    ''' <summary>
    ''' Builds the query for the chosen closing month and report type, loads it into glfDados, runs
    ''' the matching totalizer and returns the result through parDisponibilidade. The order of these
    ''' steps matters: the totalizers read glfDados and create glfDisponibilidade, so the load comes
    ''' first. parUGCamara separates the two branches: rows from that managing unit count as
    ''' legislative, and rows from every other unit count as executive.
    ''' </summary>
    Public Sub GerarRelatorio(
         ByVal pardtMesFinal As Short _
         , ByVal parMeCaption As String _
         , ByVal parEhPoderExecutivo As Boolean _
         , ByVal parEhPoderLegislativo As Boolean _
         , ByVal parTipoRelatorio As enuTipoRelatorio _
         , ByVal parUGCamara As Short _
         , ByRef parDisponibilidade As clsContainer)

        Dim SQL As String

        SQL = ""
        ' The year test inside fugMontaSqlDisponibilidade decides which columns glfDados will
        ' hold. The totalizers chosen below apply the same glbExercicio >= 2019 test, so the query
        ' and the totalizer come from the same era as long as glbExercicio does not change during
        ' the call.
        SQL = fugMontaSqlDisponibilidade(pardtMesFinal, parEhPoderExecutivo, parEhPoderLegislativo, parTipoRelatorio, parUGCamara)

        ' Loads the query result into the shared glfDados container through the movement database
        ' connection.
        glfDados.LoadFromSQL(SQL, glbDatabaseMvtoODBC, 0, False)

        ' Disponibilidade produces the per-line statement. Any other report type goes to the annex
        ' 6 totalizer, which writes a single summary row instead of a line set.
        If parTipoRelatorio = enuTipoRelatorio.Disponibilidade Then
            sub_Totaliza_Disponibilidade(parEhPoderExecutivo, parEhPoderLegislativo)
        Else
            sub_Totaliza_Disponibilidade_Anexo6(parEhPoderExecutivo, parEhPoderLegislativo)
        End If

        ' Hands the container just built by the totalizer back through the ByRef parameter.
        ' Whatever object the caller passed in is replaced.
        parDisponibilidade = glfDisponibilidade

    End Sub

    ''' <summary>
    ''' Produces the availability statement as an ADODB recordset for unit parUG, always with the
    ''' Disponibilidade layout. For an RO municipality it raises glfChamadaIARO for the length of
    ''' the call, so that from 2020 on the executive block starts with two heading rows that carry
    ''' line number 0.
    ''' </summary>
    Public Function funMontaContainerIA(
      ByVal pardtMesFinal As Short _
      , ByVal parUG As Short _
      , ByVal parEhPoderExecutivo As Boolean _
      , ByVal parEhPoderLegislativo As Boolean) As ADODB.Recordset

        ' Only the RO case sets the flag; for every other UF it keeps its False value.
        If glbUFPrefeitura = "RO" Then
            glfChamadaIARO = True
        End If

        ' This local container shadows the field of the same name. GerarRelatorio replaces it
        ' through its ByRef parameter with glfDisponibilidade, so the instance created here is not
        ' the one that gets converted.
        Dim glfContainer As New clsContainer
        Dim glfConverte As New clsContainerToADORecordSet

        ' parUG goes where GerarRelatorio expects the legislative unit. Rows from parUG are
        ' therefore classed as legislative and all other units as executive. The caption is passed
        ' empty.
        GerarRelatorio(pardtMesFinal, "", parEhPoderExecutivo, parEhPoderLegislativo, enuTipoRelatorio.Disponibilidade, parUG, glfContainer)

        ' Clears the flag so that later direct calls to GerarRelatorio on this instance do not get
        ' the RO heading rows. This line is reached only when GerarRelatorio returns normally.
        glfChamadaIARO = False

        ' Converts the filled container into the recordset that is returned to the caller.
        funMontaContainerIA = glfConverte.Convert(glfContainer, False)

    End Function

#End Region

#Region "Rotinas privadas."

    ''' <summary>
    ''' Chooses the query builder by exercise year. From 2019 the MSC movement query is used: it
    ''' tags each row with its branch in a column and needs only the legislative flag. Earlier years
    ''' use the 2018 query, which filters the managing unit inside the SQL using both flags.
    ''' </summary>
    Private Function fugMontaSqlDisponibilidade(parMesFinal As Short, parEhPoderExecutivo As Boolean, parEhPoderLegislativo As Boolean, parTipoRelatorio As enuTipoRelatorio, ByVal parUGCamara As Short) As String

        Dim strSql As String

        If glbExercicio >= 2019 Then
            strSql = fugMontaSqlDisponibilidade2019(parMesFinal, parTipoRelatorio, parUGCamara, parEhPoderLegislativo)
        Else
            strSql = fugMontaSqlDisponibilidade2018(parMesFinal, parEhPoderExecutivo, parEhPoderLegislativo, parTipoRelatorio, parUGCamara)
        End If

        Return strSql

    End Function

    ''' <summary>
    ''' Builds the detailed line set. From 2019 the container is created once, and the executive
    ''' block, the legislative block or both are appended to it. The executive block runs unless
    ''' only the legislative flag is set. Executive True and legislative False gives executive only;
    ''' False/True gives legislative only; True/True gives both, executive first; False/False gives
    ''' executive only. Before 2019 a single unsplit block is built.
    ''' </summary>
    Private Sub sub_Totaliza_Disponibilidade(ByVal parEhPoderExecutivo As Boolean, ByVal parEhPoderLegislativo As Boolean)
        If glbExercicio >= 2019 Then
            subInicializaContainer2019()
            If Not (parEhPoderLegislativo) Or (parEhPoderExecutivo) Then
                sub_2019_Totaliza_Disponibilidade_Executivo()
            End If
            If (parEhPoderLegislativo) Then
                sub_2019_Totaliza_Disponibilidade_Legislativo()
            End If
        Else
            sub_2018_Totaliza_Disponibilidade()
        End If
    End Sub

    ''' <summary>
    ''' Annex 6 path. From 2019 the flags choose which branch's totals feed the single row. Before
    ''' 2019 the query has already filtered by unit, so the flags are not passed on.
    ''' </summary>
    Private Sub sub_Totaliza_Disponibilidade_Anexo6(ByVal parEhPoderExecutivo As Boolean, ByVal parEhPoderLegislativo As Boolean)
        If glbExercicio >= 2019 Then
            sub_2019_Totaliza_Disponibilidade_Anexo6(parEhPoderExecutivo, parEhPoderLegislativo)
        Else
            sub_2018_Totaliza_Disponibilidade_Anexo6()
        End If
    End Sub

    ''' <summary>
    ''' Builds the 2019-onward query in four levels. The innermost level turns each movement into a
    ''' signed amount, vlSaldo, and tags it with PORDEREXECUTIVO. The next level sums those amounts
    ''' by source id and branch into named columns, in two UNION ALL parts: account-prefix balances
    ''' first, then obligations from an account group. The join to FONTEDESTINACAO swaps the source
    ''' id for its code. The outer level sums again per code and branch and adds the two derived
    ''' columns. Each UNION part emits zeros in the other part's columns, so the outer SUMs merge
    ''' them.
    ''' </summary>
    Public Function fugMontaSqlDisponibilidade2019(ByVal parMesFinal As Short, ByVal parTipoRelatorio As enuTipoRelatorio, ByVal parUGCamara As Short, ByVal parEhPoderLegislativo As Boolean) As String

        Dim strSql As String

        Dim contasVinculadasTCE As New SULibrary.clsContainer
        Dim ctasCorrentesStr As String
        Dim dtAte As Date = New Date(glbExercicio, 12, 31)
        Dim objDetalhamentoDAO = New DetalhamentoFonteDAO()

        Dim service = New ControleImportacaoSRV()
        service.Inicializar()
        service.ObterListaUGs(True, String.Empty)

        strSql = "  SELECT "
        strSql = strSql & "   CODIGO_FONTE_DESTINACAO,  "
        strSql = strSql & "   PORDEREXECUTIVO, "
        strSql = strSql & "   SUM(DISPONIBILIDADES) AS DISPONIBILIDADES , "
        strSql = strSql & "   SUM(PROCESSADONAOPAGOANT) AS PROCESSADONAOPAGOANT, "
        strSql = strSql & "   SUM(PROCESSADONAOPAGOATUAL) AS PROCESSADONAOPAGOATUAL, "
        strSql = strSql & "   SUM(EMPENHADONAOLIQUIDADOANT) AS EMPENHADONAOLIQUIDADOANT, "
        strSql = strSql & "   SUM(OBRIGACOES) AS OBRIGACOES, "
        strSql = strSql & "   SUM(INSUFICIENCIAFINANCEIRA) AS INSUFICIENCIAFINANCEIRA, "
        ' Derived per row, then summed. A sum of differences equals the difference of sums, so
        ' each group gets the same result either way. Example: 1000 available, 100, 50 and 30 in
        ' the three commitment columns, 20 in OBRIGACOES and 10 of shortfall give 1000 - 200 - 10
        ' = 790.
        strSql = strSql & "   SUM(DISPONIBILIDADES - (PROCESSADONAOPAGOANT + PROCESSADONAOPAGOATUAL + EMPENHADONAOLIQUIDADOANT + OBRIGACOES) - INSUFICIENCIAFINANCEIRA) AS DISPONIBILIDADECAIXALIQUIDAANTESINSCRICAO,"
        strSql = strSql & "   SUM(EMPENHADONAOLIQUIDADOATUAL) AS EMPENHADONAOLIQUIDADOATUAL, "
        strSql = strSql & "   SUM(EMPENHADONAOLIQUIDADOCANCELADO) AS EMPENHADONAOLIQUIDADOCANCELADO, "
        'Alterando Ultimo campo para (DISPONIBILIDADES - OBRIGACOES) conforme relatório em anexo.
        strSql = strSql & "   SUM((DISPONIBILIDADES - OBRIGACOES)) AS DISPONIBILIDADELIQUIDA "
        strSql = strSql & " FROM ( "
        strSql = strSql & "  SELECT "
        strSql = strSql & "   FD.CODIGO AS CODIGO_FONTE_DESTINACAO,  "
        strSql = strSql & "   PORDEREXECUTIVO, "
        ' COALESCE turns a NULL from either UNION part into 0, so the derived arithmetic in the
        ' outer level does not turn NULL for a source.
        strSql = strSql & "   (COALESCE(DISPONIBILIDADES,0)) AS DISPONIBILIDADES , "
        strSql = strSql & "   (COALESCE(PROCESSADONAOPAGOANT,0)) AS PROCESSADONAOPAGOANT, "
        strSql = strSql & "   (COALESCE(PROCESSADONAOPAGOATUAL,0)) AS PROCESSADONAOPAGOATUAL, "
        strSql = strSql & "   (COALESCE(EMPENHADONAOLIQUIDADOANT,0)) AS EMPENHADONAOLIQUIDADOANT, "
        strSql = strSql & "   (COALESCE(OBRIGACOES,0)) AS OBRIGACOES, "
        strSql = strSql & "   (COALESCE(INSUFICIENCIAFINANCEIRA,0)) AS INSUFICIENCIAFINANCEIRA, "
        strSql = strSql & "   (COALESCE(EMPENHADONAOLIQUIDADOATUAL,0)) AS EMPENHADONAOLIQUIDADOATUAL, "
        strSql = strSql & "   (COALESCE(EMPENHADONAOLIQUIDADOCANCELADO,0)) AS EMPENHADONAOLIQUIDADOCANCELADO "
        strSql = strSql & "   FROM ( "
        strSql = strSql & "       SELECT "
        strSql = strSql & "          ID_FONTEDESTINACAO, "
        strSql = strSql & "          PORDEREXECUTIVO, "
        ' Conditional sums: each MSC account prefix feeds one column. vlSaldo is the 460/464
        ' amount minus the 461/465 amount. The commitment, shortfall and cancellation columns take
        ' vlSaldo * -1, so a row set with vlSaldo -500 gives 500. OBRIGACOES is 0 in this part and
        ' is filled by the second UNION part.
        strSql = strSql & "          SUM(IIF(CODIGO_PLANO_CONTA_MSC LIKE '1.1.1%', vlSaldo, 0)) AS DISPONIBILIDADES, "
        strSql = strSql & "          SUM(IIF(CODIGO_PLANO_CONTA_MSC LIKE '6.3.2.1%' OR CODIGO_PLANO_CONTA_MSC LIKE '6.3.1.3%', vlSaldo * -1, 0)) AS PROCESSADONAOPAGOANT, "
        strSql = strSql & "          SUM(IIF(CODIGO_PLANO_CONTA_MSC LIKE '6.3.2.7%', vlSaldo * -1, 0)) AS PROCESSADONAOPAGOATUAL, "
        strSql = strSql & "          SUM(IIF(CODIGO_PLANO_CONTA_MSC LIKE '6.3.1.1%' OR CODIGO_PLANO_CONTA_MSC LIKE '6.3.1.2%', vlSaldo * -1, 0)) AS EMPENHADONAOLIQUIDADOANT, "
        strSql = strSql & "          0 AS OBRIGACOES, "
        strSql = strSql & "          SUM(IIF(CODIGO_PLANO_CONTA_MSC LIKE '8.5.3.5%', vlSaldo * -1, 0)) AS INSUFICIENCIAFINANCEIRA, "
        strSql = strSql & "          SUM(IIF(CODIGO_PLANO_CONTA_MSC LIKE '6.3.1.7%', vlSaldo * -1, 0)) AS EMPENHADONAOLIQUIDADOATUAL, "
        strSql = strSql & "          SUM(IIF(CODIGO_PLANO_CONTA_MSC LIKE '5.2.2.9.2.01.04%', vlSaldo * -1, 0)) AS EMPENHADONAOLIQUIDADOCANCELADO "
        strSql = strSql & "        FROM ( "
        strSql = strSql & "             SELECT MVMSC.CODIGO_PLANO_CONTA_MSC, MVMSC.ID_FONTEDESTINACAO, "
        ' Any managing unit other than parUGCamara is flagged 1 and that unit is flagged 0. The
        ' totalizers filter on this column with PORDEREXECUTIVO = 1 or = 0. If parUGCamara matches
        ' no unit, every row is flagged 1.
        strSql = strSql & "                    IIF(MVMSC.cdUnidadeGestora <> " & parUGCamara & ", 1, 0) AS PORDEREXECUTIVO, "
        ' Signed amount per movement. Types 460 and 464 add, 461 and 465 subtract, and any other
        ' type contributes 0. vlVencimento is used when it is non-zero, and vlMovimento otherwise.
        ' Example: a 460 row with vlVencimento 0 and vlMovimento 100 gives +100, and a 461 row
        ' with vlVencimento 30 gives -30.
        strSql = strSql & "                    COALESCE (CASE WHEN MVMSC.cdTipoMovimento IN (460,464) THEN "
        strSql = strSql & "                                        CASE WHEN COALESCE(MVMSC.vlVencimento, 0) = 0 THEN MVMSC.vlMovimento "
        strSql = strSql & "                                             ELSE MVMSC.vlVencimento END"
        strSql = strSql & "                                   ELSE 0 "
        strSql = strSql & "                              END, 0) - "
        strSql = strSql & "                    COALESCE (CASE WHEN MVMSC.cdTipoMovimento IN (461,465) THEN "
        strSql = strSql & "                                        CASE WHEN COALESCE(MVMSC.vlVencimento, 0) = 0 THEN MVMSC.vlMovimento "
        strSql = strSql & "                                             ELSE MVMSC.vlVencimento END"
        strSql = strSql & "                                   ELSE 0 "
        strSql = strSql & "                              END, 0) vlSaldo "
        strSql = strSql & "              FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC "
        ' Only the month number is compared, so parMesFinal 6 takes every row the view holds for
        ' January to June. No year appears in this filter.
        strSql = strSql & "             WHERE MONTH(MVMSC.dtMovimento) <= " & parMesFinal
        ' This prefilter lists exactly the prefixes used by the conditional sums above. A new
        ' measure column needs its prefix added in both places, or its rows are filtered out
        ' before they are summed.
        strSql = strSql & "               AND ( MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '1.1.1%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '6.3.2.1%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '6.3.1.3%' OR "
        strSql = strSql & "                     MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '6.3.2.7%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '6.3.1.1%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '6.3.1.2%' OR "
        strSql = strSql & "                     MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '8.5.3.5%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '6.3.1.7%' OR MVMSC.CODIGO_PLANO_CONTA_MSC LIKE '5.2.2.9.2.01.04%' )"
        If glbExercicio >= 2021 And Not parEhPoderLegislativo Then
            'Conforme reunião dia 18/08/21, deve ser subtraido a conta 1.1.1.1.2, pois é conta gerencial.
            strSql = strSql & "           AND MVMSC.CODIGO_PLANO_CONTA_MSC NOT LIKE '1.1.1.1.2%' "
        End If
        strSql = strSql & "        ) DADOS "
        strSql = strSql & "              GROUP BY ID_FONTEDESTINACAO, PORDEREXECUTIVO "
        ' Second part: obligations, taken from accounts in group 74 rather than from an account
        ' prefix. Every other measure is 0 here, so the outer SUMs add the obligations to the same
        ' source and branch as the balances from the first part.
        strSql = strSql & "     UNION ALL "
        strSql = strSql & "       SELECT "
        strSql = strSql & "          ID_FONTEDESTINACAO, "
        strSql = strSql & "          PORDEREXECUTIVO, "
        strSql = strSql & "          0 AS DISPONIBILIDADES, "
        strSql = strSql & "          0 AS PROCESSADONAOPAGOANT, "
        strSql = strSql & "          0 AS PROCESSADONAOPAGOATUAL, "
        strSql = strSql & "          0 AS EMPENHADONAOLIQUIDADOANT, "
        ' Negated like the commitment columns, so a net 461/465 balance comes out as a positive
        ' obligation.
        strSql = strSql & "          SUM(vlSaldo * -1) AS OBRIGACOES, "
        strSql = strSql & "          0 AS INSUFICIENCIAFINANCEIRA, "
        strSql = strSql & "          0 AS EMPENHADONAOLIQUIDADOATUAL, "
        strSql = strSql & "          0 AS EMPENHADONAOLIQUIDADOCANCELADO "
        strSql = strSql & "        FROM ( "
        strSql = strSql & "             SELECT MVMSC.ID_FONTEDESTINACAO, "
        strSql = strSql & "                    IIF(MVMSC.cdUnidadeGestora <> " & parUGCamara & ", 1, 0) AS PORDEREXECUTIVO, "
        strSql = strSql & "                    COALESCE (CASE WHEN MVMSC.cdTipoMovimento IN (460,464) THEN "
        strSql = strSql & "                                        CASE WHEN COALESCE(MVMSC.vlVencimento, 0) = 0 THEN MVMSC.vlMovimento "
        strSql = strSql & "                                             ELSE MVMSC.vlVencimento END"
        strSql = strSql & "                                   ELSE 0 "
        strSql = strSql & "                              END, 0) - "
        strSql = strSql & "                    COALESCE (CASE WHEN MVMSC.cdTipoMovimento IN (461,465) THEN "
        strSql = strSql & "                                       CASE WHEN COALESCE(MVMSC.vlVencimento, 0) = 0 THEN MVMSC.vlMovimento "
        strSql = strSql & "                                            ELSE MVMSC.vlVencimento END"
        strSql = strSql & "                                   ELSE 0 "
        strSql = strSql & "                              END, 0) vlSaldo "
        strSql = strSql & "               FROM DATAVIEW_MOVIMENTO_CC_MSC MVMSC "
        strSql = strSql & "               WHERE MONTH(MVMSC.dtMovimento) <= " & parMesFinal
        ' A movement qualifies when its own accounting account belongs to group 74. It also
        ' qualifies when its plan account links through DATAVIEW_Plano_Conta_Relacionada to an
        ' account in that group. The link counts only with BASE_ORIGEM 'N' and ATIVADA 'S', and
        ' only when the movement date falls inside both the plan-account and the relationship
        ' validity windows.
        strSql = strSql & "                 AND EXISTS (SELECT cdContaContabil "
        strSql = strSql & "                               FROM DATAVIEW_GRUPO_ASSUNTO GA "
        strSql = strSql & "                              WHERE cdGrupoAssunto = " & 74
        strSql = strSql & "                                AND GA.cdContaContabil = MVMSC.cdContaContabil "
        strSql = strSql & "                            UNION ALL "
        strSql = strSql & "                             SELECT cdContaContabil "
        strSql = strSql & "                               FROM DATAVIEW_Plano_Conta_Relacionada PCR "
        strSql = strSql & "                               JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = PCR.ID_PLANO_CONTA_TORRAVO "
        strSql = strSql & "                              WHERE cdGrupoAssunto = " & 74
        strSql = strSql & "                                AND PCR.ID_PLANO_CONTA = MVMSC.ID_PLANO_CONTA "
        strSql = strSql & "                                AND PCR.BASE_ORIGEM = 'N' AND PCR.ATIVADA = 'S' "
        strSql = strSql & "                                AND MVMSC.dtMovimento BETWEEN PCR.DATA_INICIO_PLANO_CONTA AND PCR.DATA_FINAL_PLANO_CONTA "
        strSql = strSql & "                                AND MVMSC.dtMovimento BETWEEN PCR.DATA_INICIO_RELACIONAMENTO AND PCR.DATA_FINAL_RELACIONAMENTO) "
        strSql = strSql & "        ) DADOS "
        strSql = strSql & "              GROUP BY ID_FONTEDESTINACAO, PORDEREXECUTIVO "
        strSql = strSql & "    ) AS TabelaDisponibilidades "
        ' The INNER JOIN keeps only rows whose ID_FONTEDESTINACAO exists in the FONTEDESTINACAO
        ' table of the PPA database named by glbPrefixoPPA. Rows with an unmatched or NULL source
        ' id drop out of every report line.
        strSql = strSql & String.Format("   INNER JOIN {0}PPA.dbo.FONTEDESTINACAO FD ON FD.id = TabelaDisponibilidades.ID_FONTEDESTINACAO ", glbPrefixoPPA)
        strSql = strSql & " ) NivelExterno "

        ' Both report types group by code and branch; only Disponibilidade adds ordering by code.
        ' For any other report type no GROUP BY or ORDER BY is appended.
        If parTipoRelatorio = enuTipoRelatorio.Disponibilidade Then
            strSql = strSql & " GROUP BY CODIGO_FONTE_DESTINACAO, PORDEREXECUTIVO "
            strSql = strSql & " ORDER BY CODIGO_FONTE_DESTINACAO"
        ElseIf parTipoRelatorio = enuTipoRelatorio.Anexo6 Then
            strSql = strSql & " GROUP BY CODIGO_FONTE_DESTINACAO, PORDEREXECUTIVO "
        End If

        Return strSql

    End Function

    ''' <summary>
    ''' Defines the 2019-onward line layout: identifiers and descriptions, line type, branch flag
    ''' and ten currency columns filled by subInsereDestinacao2019. The column named
    ''' vlEmpenhadoLiquidadoAtual receives the EMPENHADONAOLIQUIDADOATUAL sum. The executive and
    ''' legislative blocks are both appended to this one container.
    ''' </summary>
    Private Sub subInicializaContainer2019()
        glfDisponibilidade = New clsContainer
        glfDisponibilidade.AddField("cdFonte", enuContainerDataType.cdtString)
        glfDisponibilidade.AddField("ContaLRF", enuContainerDataType.cdtString)
        glfDisponibilidade.AddField("DscContaLRF", enuContainerDataType.cdtString)

        glfDisponibilidade.AddField("nrLinha", enuContainerDataType.cdtShort)
        glfDisponibilidade.AddField("dsLinha", enuContainerDataType.cdtString)
        glfDisponibilidade.AddField("nrTipoLinha", enuContainerDataType.cdtShort)
        glfDisponibilidade.AddField("blPoderExecutivo", enuContainerDataType.cdtBoolean)
        glfDisponibilidade.AddField("vlDisponibilidade", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlProcessadoNaoPagoAnt", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlProcessadoNaoPagoAtual", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlEmpenhadoNaoLiquidadoAnt", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlObrigacoes", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlInsuficienciaFinanceira", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlDisponibilidadeCaixaLiquidaAntesInscricao", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlEmpenhadoLiquidadoAtual", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlEmpenhadoNaoLiquidadoCancelado", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlDisponibilidadeCaixaLiquidaDepoisInscricao", enuContainerDataType.cdtCurrency)
    End Sub

    ''' <summary>
    ''' Appends the executive block. Each call sums glfDados over PORDEREXECUTIVO = 1 combined with
    ''' one source filter, then writes a row with its line number, its line type, the executive flag
    ''' True and a fixed ContaLRF code. The line type is 2 for subtotals, 1 for detail lines and 3
    ''' for the grand total. Rows are added to the container in call order.
    ''' </summary>
    Private Sub sub_2019_Totaliza_Disponibilidade_Executivo()

        Dim strWhere As String
        Dim strFiltro As String

        ' Heading rows. Their filter 1<>1 matches no row, so the sums cover nothing and only the
        ' texts and codes matter. They are added only when funMontaContainerIA has set the flag
        ' and the exercise is 2020 or later.
        If glfChamadaIARO And glbExercicio >= 2020 Then
            subInsereDestinacao2019(0, "DEMONSTRATIVO DA DISPONIBILIDADE DE CAIXA E RESTOS A PAGAR", 2, " 1<>1 ", True, glfDados, , "0205000000000000")
            subInsereDestinacao2019(0, "IDENTIFICAÇÃO DE RECURSOS", 2, " 1<>1 ", True, glfDados, , "0205010000000000")
        End If

        'constroi linhas com fonte detalhada
        strWhere = "TOTAL DOS RECURSOS NÃO VINCULADOS (I)" : subInsereDestinacao2019(1, strWhere, 2, funWhere2019PoderExecutivo() & " And (" & funWhere2019RecursoNaoVinculados() & ")", True, glfDados, , "0205010100000000")
        strWhere = "Recursos Ordinários" : subInsereDestinacao2019(2, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019RecursoOrdinario() & ")", True, glfDados, , "0205010101000000")
        strWhere = "Outros Recursos não Vinculados" : subInsereDestinacao2019(3, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019OutrosRecursoNaoVinculados() & ")", True, glfDados, , "0205010102000000")
        ' The linked subtotal uses FunWhereRecursosVinculadosExecutivo, which ORs together the
        ' eleven detail filters that follow. It equals their sum as long as no source code appears
        ' in two of those lists.
        strWhere = "TOTAL DOS RECURSOS VINCULADOS (II)" : subInsereDestinacao2019(4, strWhere, 2, funWhere2019PoderExecutivo() & " And (" & FunWhereRecursosVinculadosExecutivo() & ")", True, glfDados, , "0205010200000000")
        strWhere = "Receitas de Impostos e de Transferência de Impostos - Educação" : subInsereDestinacao2019(5, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019ReceitasImpostosTransferenciaImpostosEducacao() & ")", True, glfDados, , "0205010201000000")
        ' The FUNDEB filter is chosen by year here the same way FunWhereTransferenciasFUNDEB
        ' chooses it: from 2021 the list adds codes 118, 119 and 129.
        strWhere = "Transferências do FUNDEB"

        If glbExercicio >= 2021 Then
            strFiltro = funWhere2019PoderExecutivo() & " And (" & funWhere2021TransferenciasFUNDEB() & ")"
        Else
            strFiltro = funWhere2019PoderExecutivo() & " And (" & funWhere2019TransferenciasFUNDEB() & ")"
        End If

        subInsereDestinacao2019(6, strWhere, 1, strFiltro, True, glfDados, , "0205010202000000")

        strWhere = "Outros Recursos Vinculados à Educação" : subInsereDestinacao2019(7, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019OutrosRecursosVinculadosEducacao() & ")", True, glfDados, , "0205010203000000")
        strWhere = "Receitas de Impostos e de Transferência de Impostos - Saúde" : subInsereDestinacao2019(8, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019ReceitasImpostosTransferenciaImpostosSaude() & ")", True, glfDados, , "0205010204000000")
        strWhere = "Outros Recursos Vinculados à Saúde" : subInsereDestinacao2019(9, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019OutrosRecursosVinculadosSaude() & ")", True, glfDados, , "0205010205000000")
        strWhere = "Recursos Vinculados à Assistência Social" : subInsereDestinacao2019(10, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019RecursosVinculadosAssistenciaSocial() & ")", True, glfDados, , "0205010206000000")
        ' The two RPPS lines split the codes: 410 and 430 go on this line, and 420 goes on the
        ' next. The legislative block puts 410 and 420 together on one line.
        strWhere = "Recursos Vinculados ao RPPS - Plano Previdenciário" : subInsereDestinacao2019(11, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019RecursosVinculadosRPPSPlanoPrevidenciario() & ")", True, glfDados, , "0205010207000000")
        strWhere = "Recursos Vinculados ao RPPS - Plano Financeiro" : subInsereDestinacao2019(12, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019RecursosVinculadosRPPSPlanoFinanceiro() & ")", True, glfDados, , "0205010208000000")
        strWhere = "Recursos de Operações de Crédito (exceto vinculados à Educação e à Saúde)" : subInsereDestinacao2019(13, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019RecursoOperacoesCredito() & ")", True, glfDados, , "0205010209000000")
        strWhere = "Recursos de Alienação de Bens/Ativos" : subInsereDestinacao2019(14, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & funWhere2019RecursoAlienacaoBensAtivos() & ")", True, glfDados, , "0205010210000000")
        strWhere = "Outros Recursos Vinculados" : subInsereDestinacao2019(15, strWhere, 1, funWhere2019PoderExecutivo() & " And (" & FunWhereOutrasDestinacoesVinculadasRecursos() & ")", True, glfDados, , "0205010211000000")
        ' The grand total uses the union of all executive source lists. A code found in no
        ' executive list, such as 971, which only the legislative lists use, is left out of this
        ' total as well.
        strWhere = "TOTAL (III) = (I + II)" : subInsereDestinacao2019(16, strWhere, 3, funWhere2019PoderExecutivo() & " And (" & FunWhereTotaisExecutivo() & ")", True, glfDados, , "0205020000000000")
    End Sub

    ''' <summary>
    ''' Appends the legislative block with PORDEREXECUTIVO = 0, blPoderExecutivo False and no
    ''' ContaLRF code. Its line numbers restart at 1, so when both blocks are present, executive and
    ''' legislative rows are told apart by the flag and not by nrLinha.
    ''' </summary>
    Private Sub sub_2019_Totaliza_Disponibilidade_Legislativo()

        Dim strWhere As String

        'constroi linhas com fonte detalhada
        strWhere = "TOTAL DOS RECURSOS NÃO VINCULADOS (I)" : subInsereDestinacao2019(1, strWhere, 2, funWhere2019PoderLegislativo() & " And (" & funWhere2019RecursoNaoVinculados() & ")", False, glfDados)
        strWhere = "Recursos Ordinários" : subInsereDestinacao2019(2, strWhere, 1, funWhere2019PoderLegislativo() & " And (" & funWhere2019RecursoOrdinario() & ")", False, glfDados)
        strWhere = "Outros Recursos não Vinculados" : subInsereDestinacao2019(3, strWhere, 1, funWhere2019PoderLegislativo() & " And (" & funWhere2019OutrosRecursoNaoVinculados() & ")", False, glfDados)
        strWhere = "TOTAL DOS RECURSOS VINCULADOS (II)" : subInsereDestinacao2019(4, strWhere, 2, funWhere2019PoderLegislativo() & " And (" & funWhere2019RecursosVinculadosLegislativo() & ")", False, glfDados)
        ' Both 410 and 420 fall on this single line.
        strWhere = "Recursos Vinculados ao RPPS" : subInsereDestinacao2019(5, strWhere, 1, funWhere2019PoderLegislativo() & " And (" & funWhere2019RecursoVinculadosRPPS() & ")", False, glfDados)
        strWhere = "Recursos de Operações de Crédito" : subInsereDestinacao2019(6, strWhere, 1, funWhere2019PoderLegislativo() & " And (" & funWhere2019RecursoOperacoesCredito() & ")", False, glfDados)
        strWhere = "Recursos de Alienação de Bens/Ativos" : subInsereDestinacao2019(7, strWhere, 1, funWhere2019PoderLegislativo() & " And (" & funWhere2019RecursoAlienacaoBensAtivos() & ")", False, glfDados)
        strWhere = "Recusos Vinculados a Precatórios" : subInsereDestinacao2019(8, strWhere, 1, funWhere2019PoderLegislativo() & " And (" & funWhere2019RecursoVinculadosPrecatorios() & ")", False, glfDados)
        strWhere = "Recursos Vinculados a Depósitos Judiciais" : subInsereDestinacao2019(9, strWhere, 1, funWhere2019PoderLegislativo() & " And (" & funWhere2019RecursoVinculadosDepositosJudiciais() & ")", False, glfDados)
        ' This line reuses funWhere2019OutrosRecursosOrdinarios, which matches 979, 980 and 990.
        strWhere = "Outros Recursos Vinculados" : subInsereDestinacao2019(10, strWhere, 1, funWhere2019PoderLegislativo() & " And (" & funWhere2019OutrosRecursosOrdinarios() & ")", False, glfDados)
        ' The grand total is the non-linked codes plus the six legislative linked lists. Codes
        ' such as 111 or 211, which appear only in executive lists, are not counted here.
        strWhere = "TOTAL (III) = (I + II)" : subInsereDestinacao2019(11, strWhere, 3, funWhere2019PoderLegislativo() & " And (" & funWhere2019TotaisLegislativo() & ")", False, glfDados)
    End Sub

    ''' <summary>
    ''' Computes one report line. Each stored sum is the matching glfDados column summed over the
    ''' rows that satisfy parWhere, and the after-registration value is derived from two of those
    ''' sums. No call in this class passes parCdFonte, so cdFonte stays empty; only the executive
    ''' block passes parContaLRF.
    ''' </summary>
    Private Sub subInsereDestinacao2019(ByVal parNrLinha As Short,
                                        ByVal pardsLinha As String,
                                        ByVal parTipoLinha As Short,
                                        ByVal parWhere As String,
                                        ByVal parPorderExecutivo As Boolean,
                                        ByVal parDados As SULibrary.clsContainer,
                                        Optional ByVal parCdFonte As String = "",
                                        Optional ByVal parContaLRF As String = "")

        ' The container evaluates parWhere over glfDados columns, not the database, so the text
        ' has to use the column names of the loaded query. MID(CODIGO_FONTE_DESTINACAO, 3, 3) on
        ' '1.001' gives '001'.
        Dim varVlDisponibilidade As Decimal = parDados.SumWhere("DISPONIBILIDADES", parWhere)
        Dim varVlProcessadoNaoPagoAnt As Decimal = parDados.SumWhere("PROCESSADONAOPAGOANT", parWhere)
        Dim varVlProcessadoNaoPagoAtual As Decimal = parDados.SumWhere("PROCESSADONAOPAGOATUAL", parWhere)
        Dim varVlEmpenhadoNaoLiquidadoAnt As Decimal = parDados.SumWhere("EMPENHADONAOLIQUIDADOANT", parWhere)
        Dim varVlObrigacoes As Decimal = parDados.SumWhere("OBRIGACOES", parWhere)
        Dim varVlInsuficienciaFinanceira As Decimal = parDados.SumWhere("INSUFICIENCIAFINANCEIRA", parWhere)
        Dim varVlDisponibilidadeCaixaLiquidaAntesInscricao As Decimal = parDados.SumWhere("DISPONIBILIDADECAIXALIQUIDAANTESINSCRICAO", parWhere)
        Dim varVlEmpenhadoLiquidadoAtual As Decimal = parDados.SumWhere("EMPENHADONAOLIQUIDADOATUAL", parWhere)
        Dim varVlEmpenhadoNaoLiquidadoCancelado As Decimal = parDados.SumWhere("EMPENHADONAOLIQUIDADOCANCELADO", parWhere)
        ' Example: 790 before registration minus 40 of current unliquidated commitments gives 750
        ' after registration.
        Dim varVlDisponibilidadeCaixaLiquidaDepoisInscricao As Decimal = varVlDisponibilidadeCaixaLiquidaAntesInscricao - varVlEmpenhadoLiquidadoAtual

        ' Inserir linha de detalemento da fonte
        glfDisponibilidade.Insert()
        ' Insert comes first, and the assignments that follow fill the row it added. If a new
        ' column is written before Insert, the value goes to the wrong row.
        glfDisponibilidade.FieldByName("cdFonte").AsString = parCdFonte
        glfDisponibilidade.FieldByName("ContaLRF").AsString = parContaLRF
        glfDisponibilidade.FieldByName("nrLinha").AsShort = parNrLinha
        glfDisponibilidade.FieldByName("dsLinha").AsString = pardsLinha
        ' The line description and the ContaLRF description receive the same text.
        glfDisponibilidade.FieldByName("DscContaLRF").AsString = pardsLinha
        glfDisponibilidade.FieldByName("nrTipoLinha").AsShort = parTipoLinha
        glfDisponibilidade.FieldByName("blPoderExecutivo").AsBoolean = parPorderExecutivo
        glfDisponibilidade.FieldByName("vlDisponibilidade").AsCurrency = varVlDisponibilidade
        glfDisponibilidade.FieldByName("vlProcessadoNaoPagoAnt").AsCurrency = varVlProcessadoNaoPagoAnt
        glfDisponibilidade.FieldByName("vlProcessadoNaoPagoAtual").AsCurrency = varVlProcessadoNaoPagoAtual
        glfDisponibilidade.FieldByName("vlEmpenhadoNaoLiquidadoAnt").AsCurrency = varVlEmpenhadoNaoLiquidadoAnt
        glfDisponibilidade.FieldByName("vlObrigacoes").AsCurrency = varVlObrigacoes
        glfDisponibilidade.FieldByName("vlInsuficienciaFinanceira").AsCurrency = varVlInsuficienciaFinanceira
        glfDisponibilidade.FieldByName("vlDisponibilidadeCaixaLiquidaAntesInscricao").AsCurrency = varVlDisponibilidadeCaixaLiquidaAntesInscricao
        glfDisponibilidade.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency = varVlEmpenhadoLiquidadoAtual
        glfDisponibilidade.FieldByName("vlEmpenhadoNaoLiquidadoCancelado").AsCurrency = varVlEmpenhadoNaoLiquidadoCancelado
        glfDisponibilidade.FieldByName("vlDisponibilidadeCaixaLiquidaDepoisInscricao").AsCurrency = varVlDisponibilidadeCaixaLiquidaDepoisInscricao

    End Sub

    ''' <summary>
    ''' Builds the single annex 6 row from 2019 on. Executive wins when both flags are set and gets
    ''' line number 74. Legislative alone gets 42. With neither flag, the executive and legislative
    ''' totals are combined under 74. The net cash value is the before-registration total minus the
    ''' current unliquidated commitments, which are read back from the field just written.
    ''' </summary>
    Private Sub sub_2019_Totaliza_Disponibilidade_Anexo6(ByVal parEhPoderExecutivo As Boolean, ByVal parEhPoderLegislativo As Boolean)

        glfDisponibilidade = New clsContainer
        glfDisponibilidade.AddField("idRegistro", enuContainerDataType.cdtString)
        glfDisponibilidade.AddField("nrLinha", enuContainerDataType.cdtShort)
        glfDisponibilidade.AddField("dsLinha", enuContainerDataType.cdtString)
        glfDisponibilidade.AddField("vlDisponibilidadeCaixaLiquida", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlEmpenhadoLiquidadoAtual", enuContainerDataType.cdtCurrency)

        ' idRegistro and the description are set once, before the branch choice, so all three
        ' branches share them.
        glfDisponibilidade.FieldByName("idRegistro").AsString = "130"
        glfDisponibilidade.FieldByName("dsLinha").AsString = "Restos a Pagar"

        Dim wherePoder As String

        If parEhPoderExecutivo Then
            wherePoder = funWhere2019PoderExecutivo() & " AND (" & FunWhereTotaisExecutivo() & ")"
            glfDisponibilidade.FieldByName("nrLinha").AsShort = 74
            glfDisponibilidade.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency = glfDados.SumWhere("EMPENHADONAOLIQUIDADOATUAL", wherePoder)
            ' Example: a before-registration total of 790 and 40 of current unliquidated
            ' commitments give 750 for vlDisponibilidadeCaixaLiquida.
            glfDisponibilidade.FieldByName("vlDisponibilidadeCaixaLiquida").AsCurrency = glfDados.SumWhere("DISPONIBILIDADECAIXALIQUIDAANTESINSCRICAO", wherePoder) - glfDisponibilidade.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency
        ElseIf parEhPoderLegislativo Then
            wherePoder = funWhere2019PoderLegislativo() & " AND (" & funWhere2019TotaisLegislativo() & ")"
            glfDisponibilidade.FieldByName("nrLinha").AsShort = 42
            glfDisponibilidade.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency = glfDados.SumWhere("EMPENHADONAOLIQUIDADOATUAL", wherePoder)
            glfDisponibilidade.FieldByName("vlDisponibilidadeCaixaLiquida").AsCurrency = glfDados.SumWhere("DISPONIBILIDADECAIXALIQUIDAANTESINSCRICAO", wherePoder) - glfDisponibilidade.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency
        Else
            ' Combined filter: (executive and the executive total list) OR (legislative and the
            ' legislative total list). Each side is parenthesised so its AND binds before the
            ' central OR. A legislative row with source 111 is excluded, because 111 appears only
            ' in the executive list.
            wherePoder = "(" & funWhere2019PoderExecutivo() & " AND (" & FunWhereTotaisExecutivo() & ")) OR " & "(" & funWhere2019PoderLegislativo() & " AND (" & funWhere2019TotaisLegislativo() & "))"
            glfDisponibilidade.FieldByName("nrLinha").AsShort = 74
            glfDisponibilidade.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency = glfDados.SumWhere("EMPENHADONAOLIQUIDADOATUAL", wherePoder)
            glfDisponibilidade.FieldByName("vlDisponibilidadeCaixaLiquida").AsCurrency = glfDados.SumWhere("DISPONIBILIDADECAIXALIQUIDAANTESINSCRICAO", wherePoder) - glfDisponibilidade.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency
        End If

    End Sub

    ''' <summary>
    ''' Matches the flag computed in the 2019 query, where every unit other than the legislative one
    ''' is 1.
    ''' </summary>
    Private Function funWhere2019PoderExecutivo() As String
        Return " PORDEREXECUTIVO = 1 "
    End Function

    ''' <summary>
    ''' Matches rows from the unit passed as parUGCamara, which the query flags 0.
    ''' </summary>
    Private Function funWhere2019PoderLegislativo() As String
        Return " PORDEREXECUTIVO = 0 "
    End Function

    ''' <summary>
    ''' Joins two OR chains with Or. Callers still wrap the result in parentheses before adding the
    ''' branch condition.
    ''' </summary>
    Private Function funWhere2019RecursoNaoVinculados() As String
        Return String.Format("{0} Or {1}", funWhere2019RecursoOrdinario(), funWhere2019OutrosRecursoNaoVinculados())
    End Function

    ''' <summary>
    ''' Source filters compare characters 3 to 5 of the code, so '1.001' and '2.001' both match
    ''' '001' and the leading digit plays no part.
    ''' </summary>
    Private Function funWhere2019RecursoOrdinario() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '001' "
    End Function

    Private Function funWhere2019OutrosRecursoNaoVinculados() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '090' "
    End Function

    ''' <summary>
    ''' Linked total for the executive: the eleven detail lists joined with OR, in the order of the
    ''' detail lines. A list added to or removed from the executive block must be changed here too,
    ''' or the linked subtotal and the grand total will no longer match the detail lines.
    ''' </summary>
    Private Function FunWhereRecursosVinculadosExecutivo() As String
        Return String.Format("{0} OR ", funWhere2019ReceitasImpostosTransferenciaImpostosEducacao()) &
               String.Format("{0} OR ", FunWhereTransferenciasFUNDEB()) &
               String.Format("{0} OR ", funWhere2019OutrosRecursosVinculadosEducacao()) &
               String.Format("{0} OR ", funWhere2019ReceitasImpostosTransferenciaImpostosSaude()) &
               String.Format("{0} OR ", funWhere2019OutrosRecursosVinculadosSaude()) &
               String.Format("{0} OR ", funWhere2019RecursosVinculadosAssistenciaSocial()) &
               String.Format("{0} OR ", funWhere2019RecursosVinculadosRPPSPlanoPrevidenciario()) &
               String.Format("{0} OR ", funWhere2019RecursosVinculadosRPPSPlanoFinanceiro()) &
               String.Format("{0} OR ", funWhere2019RecursoOperacoesCredito()) &
               String.Format("{0} OR ", funWhere2019RecursoAlienacaoBensAtivos()) &
               String.Format("{0}", FunWhereOutrasDestinacoesVinculadasRecursos())
    End Function

    ''' <summary>
    ''' Matches 111 and 150.
    ''' </summary>
    Private Function funWhere2019ReceitasImpostosTransferenciaImpostosEducacao() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '111' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '150' "
    End Function

    ''' <summary>
    ''' Year switch for the FUNDEB codes: 2021 onward uses the longer list, and earlier years use
    ''' the 2019 list.
    ''' </summary>
    Private Function FunWhereTransferenciasFUNDEB() As String
        Dim wherePoder As String

        If glbExercicio >= 2021 Then
            wherePoder = funWhere2021TransferenciasFUNDEB()
        Else
            wherePoder = funWhere2019TransferenciasFUNDEB()
        End If

        Return wherePoder
    End Function

    ''' <summary>
    ''' The 2019 list plus 118, 119 and 129.
    ''' </summary>
    Private Function funWhere2021TransferenciasFUNDEB() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '112' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '113' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '114' OR  MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '115' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '116' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '117' OR  " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '151' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '152' OR  " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '118' OR MID(CODIGO_FONTE_DESTINACAO, 3,3) = '119' OR" &
               " MID(CODIGO_FONTE_DESTINACAO, 3,3) = '129'"
    End Function

    ''' <summary>
    ''' Matches 112 to 117, 151 and 152.
    ''' </summary>
    Private Function funWhere2019TransferenciasFUNDEB() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '112' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '113' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '114' OR  MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '115' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '116' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '117' OR  " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '151' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '152' "
    End Function

    ''' <summary>
    ''' Nine codes: 120 to 125, 130, 140 and 190.
    ''' </summary>
    Private Function funWhere2019OutrosRecursosVinculadosEducacao() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '120' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '121' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '122' OR  MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '123' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '124' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '125' OR  " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '130' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '140' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '190' "
    End Function

    ''' <summary>
    ''' Matches 211 and 250.
    ''' </summary>
    Private Function funWhere2019ReceitasImpostosTransferenciaImpostosSaude() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '211' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '250' "
    End Function

    ''' <summary>
    ''' Matches 212 to 215, 220, 230, 240 and 290.
    ''' </summary>
    Private Function funWhere2019OutrosRecursosVinculadosSaude() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '212' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '213' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '214' OR  MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '215' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '220' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '230' OR  " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '240' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '290' "
    End Function

    ''' <summary>
    ''' Matches 311, 312 and 390.
    ''' </summary>
    Private Function funWhere2019RecursosVinculadosAssistenciaSocial() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '311' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '312' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '390'"
    End Function

    ''' <summary>
    ''' 410 and 430 make up this line. 420 is matched separately by the Plano Financeiro filter
    ''' below.
    ''' </summary>
    Private Function funWhere2019RecursosVinculadosRPPSPlanoPrevidenciario() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '410' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '430' "
    End Function

    Private Function funWhere2019RecursosVinculadosRPPSPlanoFinanceiro() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '420' "
    End Function

    ''' <summary>
    ''' Both branches use this single code for the credit-operation line.
    ''' </summary>
    Private Function funWhere2019RecursoOperacoesCredito() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '920' "
    End Function

    Private Function funWhere2019RecursoAlienacaoBensAtivos() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '930' "
    End Function

    ''' <summary>
    ''' Chooses the list of other linked codes by year: 2021 onward, 2020, or 2019 and earlier. Each
    ''' newer list is the previous one plus a few codes.
    ''' </summary>
    Private Function FunWhereOutrasDestinacoesVinculadasRecursos() As String
        Dim wherePoder As String

        If glbExercicio >= 2021 Then
            wherePoder = funWhere2021OutrasDestinacoesVinculadasRecursos()
        ElseIf glbExercicio >= 2020 Then
            wherePoder = funWhere2020OutrasDestinacoesVinculadasRecursos()
        Else
            wherePoder = funWhere2019OutrasDestinacoesVinculadasRecursos()
        End If

        Return wherePoder
    End Function

    ''' <summary>
    ''' Thirteen codes, including 979, 980 and 990, which the legislative block reports on its own
    ''' Outros Recursos Vinculados line.
    ''' </summary>
    Private Function funWhere2019OutrasDestinacoesVinculadasRecursos() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '510' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '520' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '530' OR  MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '540' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '610' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '620' OR  " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '630' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '910' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '940' OR  MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '950' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '979' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '980' OR  " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '990' "
    End Function

    ''' <summary>
    ''' The 2019 list plus 961 and 962.
    ''' </summary>
    Private Function funWhere2020OutrasDestinacoesVinculadasRecursos() As String
        'Montado a cláusula WHRE conforme arquivo 4. Dados Contábeis ex 2020-2.doc - página 6
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '510' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '520' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '530' OR  MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '540' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '610' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '620' OR  " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '630' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '910' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '940' OR  MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '950' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '961' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '962' OR  " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '979' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '980' OR " &
               "MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '990' "
    End Function

    ''' <summary>
    ''' The 2020 list plus 460, 550 and 560.
    ''' </summary>
    Private Function funWhere2021OutrasDestinacoesVinculadasRecursos() As String
        'Montado a cláusula WHRE conforme arquivo 4. Dados Contábeis ex 2020-2.doc - página 6
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '460' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '510' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '520' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '530' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '540' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '550' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '560' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '610' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '620' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '630' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '910' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '940' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '950' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '961' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '962' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '979' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '980' OR " &
               " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '990' "
    End Function

    ''' <summary>
    ''' Legislative linked total: RPPS, credit operations, asset sales, codes 971 and 972, and 979,
    ''' 980 and 990, all joined with OR.
    ''' </summary>
    Private Function funWhere2019RecursosVinculadosLegislativo() As String
        Return String.Format(" {0} OR {1} OR {2} OR ", funWhere2019RecursoVinculadosRPPS(), funWhere2019RecursoOperacoesCredito(), funWhere2019RecursoAlienacaoBensAtivos()) &
               String.Format(" {0} OR {1} OR {2}", funWhere2019RecursoVinculadosPrecatorios(), funWhere2019RecursoVinculadosDepositosJudiciais(), funWhere2019OutrosRecursosOrdinarios())
    End Function

    ''' <summary>
    ''' Both 410 and 420, since the legislative block has a single RPPS line.
    ''' </summary>
    Private Function funWhere2019RecursoVinculadosRPPS() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '410' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '420'"
    End Function

    Private Function funWhere2019RecursoVinculadosPrecatorios() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '971' "
    End Function

    Private Function funWhere2019RecursoVinculadosDepositosJudiciais() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '972' "
    End Function

    Private Function funWhere2019OutrosRecursosOrdinarios() As String
        Return " MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '979' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '980' OR MID(CODIGO_FONTE_DESTINACAO, 3, 3) = '990' "
    End Function

    ''' <summary>
    ''' Executive grand-total filter. A code that no executive list names, such as 460 before 2021,
    ''' matches nothing here.
    ''' </summary>
    Private Function FunWhereTotaisExecutivo() As String
        Return String.Format("{0} OR {1}", funWhere2019RecursoNaoVinculados(), FunWhereRecursosVinculadosExecutivo())
    End Function

    ''' <summary>
    ''' Legislative grand-total filter: the non-linked codes plus the legislative linked lists.
    ''' </summary>
    Private Function funWhere2019TotaisLegislativo() As String
        Return String.Format("{0} OR {1}", funWhere2019RecursoNaoVinculados(), funWhere2019RecursosVinculadosLegislativo())
    End Function

    ''' <summary>
    ''' Builds the pre-2019 query. It first loads the TCE current accounts tied to accounting group
    ''' 73, which restrict the two movement parts. A UNION then gathers, per source and application
    ''' code, cash balances, obligations, balances from DATAVIEW_SALDO_EMPENHO_RESTOS, current-year
    ''' expense balances and one more movement sum. Each source and application pair is then mapped
    ''' to a destination code. For annex 6 there is no code column and no GROUP BY, so the result
    ''' collapses into one row.
    ''' </summary>
    Public Function fugMontaSqlDisponibilidade2018(ByVal parMesFinal As Short, ByVal parEhPoderExecutivo As Boolean, ByVal parEhPoderLegislativo As Boolean, ByVal parTipoRelatorio As enuTipoRelatorio, ByVal parUGCamara As Short) As String

        Dim strSql As String = ""
        Dim ctasCorrentes As String = ""

        Dim contasVinculadasTCE As New SULibrary.clsContainer
        Dim ctasCorrentesStr As String
        Dim dtAte As Date = New Date(glbExercicio, 12, 31)
        Dim objDetalhamentoDAO = New DetalhamentoFonteDAO()

        'monta filtro para receitas de crédito e despesas conforme relatório de conciliacao
        strSql = " SELECT DISTINCT cdContaCorrenteTCE "
        ' The table function is called with the last day of the exercise as month/day/year text
        ' and a second argument of 1. Accounts of idTipoCC 1 and 0 are both accepted.
        strSql = strSql & "       FROM " & glbPrefixoPPA & "ppa.dbo.Fc_contacontabilccr ('12/31/" & glbExercicio & "', 1) "
        strSql = strSql & "      WHERE cdContaContabil in (SELECT cdContaContabil FROM dataview_grupo_assunto WHERE  cdGrupoAssunto = 73) "
        strSql = strSql & "AND idTipoCC IN ( " & 1 & "," & 0 & ")"
        contasVinculadasTCE.LoadFromSQL(strSql, glbDatabaseMvtoODBC, 0, False)

        ' Joins every loaded code into a comma list for the IN clauses below, for example
        ' 10,11,12.
        ctasCorrentesStr = contasVinculadasTCE.FieldByName("cdContaCorrenteTCE").Join(",")

        ' With no matching accounts the list would be empty and IN () would not be valid SQL. -1
        ' keeps the clause valid.
        If ctasCorrentesStr = "" Then
            ctasCorrentesStr = "-1"
        End If

        strSql = "  SELECT "
        ' The code column is selected only for Disponibilidade. For annex 6 the outer level has no
        ' grouping column and returns a single total row.
        If (parTipoRelatorio = enuTipoRelatorio.Disponibilidade) Then
            strSql = strSql & " CODIGO_FONTE_DESTINACAO,  "
        End If
        strSql = strSql & "   SUM(DISPONIBILIDADES) as DISPONIBILIDADES , "
        strSql = strSql & "   SUM(PROCESSADONAOPAGOANT) PROCESSADONAOPAGOANT, "
        strSql = strSql & "   SUM(PROCESSADONAOPAGOATUAL) PROCESSADONAOPAGOATUAL, "
        strSql = strSql & "   SUM(EMPENHADONAOLIQUIDADOANT) EMPENHADONAOLIQUIDADOANT, "
        strSql = strSql & "   SUM(OBRIGACOES) AS OBRIGACOES, "
        ' Shortfall is a constant 0 in this query, so INSUFICIENCIAFINANCEIRA is 0 on every
        ' pre-2019 line.
        strSql = strSql & "   0 AS INSUFICIENCIAFINANCEIRA, "
        strSql = strSql & "   SUM(DISPONIBILIDADECAIXALIQUIDAANTESINSCRICAO) DISPONIBILIDADECAIXALIQUIDAANTESINSCRICAO,"
        strSql = strSql & "   SUM(EMPENHADONAOLIQUIDADOATUAL) EMPENHADONAOLIQUIDADOATUAL, "
        strSql = strSql & "   SUM(EMPENHADONAOLIQUIDADOCANCELADO) EMPENHADONAOLIQUIDADOCANCELADO, "
        strSql = strSql & "   SUM(DISPONIBILIDADELIQUIDA) DISPONIBILIDADELIQUIDA "
        strSql = strSql & "  FROM ( SELECT "
        If (parTipoRelatorio = enuTipoRelatorio.Disponibilidade) Then
            strSql = strSql & " CODIGO_FONTE_DESTINACAO,  "
        End If
        strSql = strSql & "   (COALESCE(DISPONIBILIDADES,0)) as DISPONIBILIDADES , "
        strSql = strSql & "   (COALESCE(TabelaDisponibilidades.OBRIGACOES,0)) AS OBRIGACOES, "
        strSql = strSql & "   (COALESCE(PROCESSADONAOPAGOATUAL,0)) PROCESSADONAOPAGOATUAL, "
        strSql = strSql & "   (COALESCE(EMPENHADONAOLIQUIDADOATUAL,0)) EMPENHADONAOLIQUIDADOATUAL, "
        strSql = strSql & "   (COALESCE(EMPENHADONAOLIQUIDADOCANCELADO,0)) EMPENHADONAOLIQUIDADOCANCELADO, "
        strSql = strSql & "   (COALESCE(PROCESSADONAOPAGOANT,0)) PROCESSADONAOPAGOANT, "
        strSql = strSql & "   (COALESCE(EMPENHADONAOLIQUIDADOANT,0)) EMPENHADONAOLIQUIDADOANT, "
        ' Example: 1000 available and 200 of obligations give 800 of net availability.
        strSql = strSql & "   (COALESCE(DISPONIBILIDADES,0) - COALESCE(TabelaDisponibilidades.OBRIGACOES,0)) DISPONIBILIDADELIQUIDA, "
        ' The before-registration value here has no shortfall term. Example: 1000 - (100 + 50 + 30
        ' + 20) = 800.
        strSql = strSql & "   (COALESCE(DISPONIBILIDADES,0) - (COALESCE(PROCESSADONAOPAGOANT,0) + COALESCE(PROCESSADONAOPAGOATUAL,0) + COALESCE(EMPENHADONAOLIQUIDADOANT,0) + COALESCE(OBRIGACOES,0))) DisponibilidadeCaixaLiquidaAntesInscricao"
        strSql = strSql & " FROM (SELECT "
        strSql = strSql & "           cdFonteRecurso  "
        strSql = strSql & "        ,  cdAplicacao "
        strSql = strSql & "        ,   0 AS PROCESSADONAOPAGOATUAL "
        strSql = strSql & "        ,   0 AS EMPENHADONAOLIQUIDADOATUAL "
        strSql = strSql & "        ,   0 EMPENHADONAOLIQUIDADOCANCELADO "
        strSql = strSql & "        ,   0 PROCESSADONAOPAGOANT "
        strSql = strSql & "        ,   0 EMPENHADONAOLIQUIDADOANT "
        strSql = strSql & "        ,   0 OBRIGACOES "
        ' Cash part: vlCredito (types 461/465) minus vlDebito (types 460/464) per source and
        ' application. For example, 500 and 200 give 300. The column order of this first SELECT
        ' fixes the names for the whole UNION, because later parts are matched by position.
        strSql = strSql & "        ,  (sum(vlCredito)-sum(vlDebito)) as DISPONIBILIDADES "
        strSql = strSql & "        from ( "

        strSql = strSql & "        SELECT MovimentoCC_TCE.cdFonteRecurso, "
        ' For SC in 2018 with glbidUtilizaAplicacao 2, the application code comes from
        ' DATAVIEW_CODIGO_APLICACAO.idCodigoAplicacao through a join. In that case the select, the
        ' FROM and the GROUP BY change together, in both movement parts.
        If (glbUFPrefeitura = "SC" And glbExercicio = 2018 And glbidUtilizaAplicacao = 2) Then
            strSql = strSql & "               DATAVIEW_CODIGO_APLICACAO.idCodigoAplicacao as cdAplicacao, "
        Else
            strSql = strSql & "               MovimentoCC_TCE.cdAplicacao, "
        End If
        strSql = strSql & "             Sum (COALESCE (CASE WHEN MovimentoCC_TCE.cdTipoMovimento IN (460,464) THEN "
        strSql = strSql & "                            CASE WHEN MovimentoCC_TCE.vlVencimento = 0 THEN MovimentoCC_TCE.vlMovimento "
        strSql = strSql & "                            ELSE MovimentoCC_TCE.vlVencimento END"
        strSql = strSql & "                            ELSE 0 "
        strSql = strSql & "                            END, 0)) vlDebito, "
        strSql = strSql & "             Sum (COALESCE (CASE WHEN MovimentoCC_TCE.cdTipoMovimento IN (461,465) THEN "
        strSql = strSql & "                            CASE WHEN MovimentoCC_TCE.vlVencimento = 0 THEN MovimentoCC_TCE.vlMovimento "
        strSql = strSql & "                            ELSE MovimentoCC_TCE.vlVencimento END"
        strSql = strSql & "                            ELSE 0 "
        strSql = strSql & "                            END, 0)) vlCredito "
        If (glbUFPrefeitura = "SC" And glbExercicio = 2018 And glbidUtilizaAplicacao = 2) Then
            strSql = strSql & "        FROM   MovimentoCC_TCE"
            strSql = strSql & "           INNER JOIN DATAVIEW_CODIGO_APLICACAO"
            strSql = strSql & "           ON DATAVIEW_CODIGO_APLICACAO.cdAplicacao = MovimentoCC_TCE.cdAplicacao"
        Else
            strSql = strSql & "        FROM   MovimentoCC_TCE "
        End If
        strSql = strSql & "        WHERE MONTH(MovimentoCC_TCE.dtMovimento) <= " & parMesFinal & " "
        ' Restricts the movements to the TCE current accounts loaded above.
        strSql = strSql & "              AND MovimentoCC_TCE.cdContaCorrenteTCE in (" & ctasCorrentesStr & ")"
        ' Accounting accounts come from the group named gctDisponibilidades. The obligations part
        ' uses gctRestosPagarEmpenhadoNaoLiquidado instead.
        strSql = strSql & "              AND MovimentoCC_TCE.cdContaContabil IN ( select cdContaContabil from dataview_grupo_assunto where cdGrupoAssunto = " & GrupoAssunto.gctDisponibilidades & " )"

        ' Unit filter: executive excludes the legislative unit, legislative keeps only that unit,
        ' and with neither flag every unit is included. Executive wins when both flags are set.
        ' The same rule repeats in each UNION part.
        If parEhPoderExecutivo Then
            strSql = strSql & "          AND MovimentoCC_TCE.cdUnidadeGestora <>  " & parUGCamara
        ElseIf parEhPoderLegislativo Then
            strSql = strSql & "          AND MovimentoCC_TCE.cdUnidadeGestora =  " & parUGCamara
        End If
        strSql = strSql & "        GROUP  BY MovimentoCC_TCE.cdFonteRecurso, "
        If (glbUFPrefeitura = "SC" And glbExercicio = 2018 And glbidUtilizaAplicacao = 2) Then
            strSql = strSql & "              DATAVIEW_CODIGO_APLICACAO.idCodigoAplicacao"
        Else
            strSql = strSql & "              MovimentoCC_TCE.cdAplicacao"
        End If
        strSql = strSql & "        ) DADOS "
        strSql = strSql & "              GROUP BY cdFonteRecurso, cdAplicacao "
        strSql = strSql & " UNION ALL "
        strSql = strSql & "     SELECT cdFonteRecurso  "
        strSql = strSql & "        ,  cdAplicacao "
        strSql = strSql & "        ,   0                                 AS PROCESSADONAOPAGOATUAL "
        strSql = strSql & "        ,   0                                 AS EMPENHADONAOLIQUIDADOATUAL "
        strSql = strSql & "        ,   0                                 EMPENHADONAOLIQUIDADOCANCELADO "
        strSql = strSql & "        ,   0                                 PROCESSADONAOPAGOANT "
        strSql = strSql & "        ,   0                                 EMPENHADONAOLIQUIDADOANT "
        ' Obligations part: the same signed sums as the cash part, but over the second account
        ' group. OBRIGACOES takes the value and the other measures are 0.
        strSql = strSql & "        ,   (sum(vlCredito)-sum(vlDebito))    OBRIGACOES "
        strSql = strSql & "        ,   0                                 DISPONIBILIDADES "
        strSql = strSql & "        from ( "
        strSql = strSql & "        SELECT MovimentoCC_TCE.cdFonteRecurso, "
        If (glbUFPrefeitura = "SC" And glbExercicio = 2018 And glbidUtilizaAplicacao = 2) Then
            strSql = strSql & "           DATAVIEW_CODIGO_APLICACAO.idCodigoAplicacao as cdAplicacao, "
        Else
            strSql = strSql & "           MovimentoCC_TCE.cdAplicacao, "
        End If
        strSql = strSql & "             Sum (COALESCE (CASE WHEN MovimentoCC_TCE.cdTipoMovimento IN (460,464) THEN "
        strSql = strSql & "                            CASE WHEN MovimentoCC_TCE.vlVencimento = 0 THEN MovimentoCC_TCE.vlMovimento "
        strSql = strSql & "                            ELSE MovimentoCC_TCE.vlVencimento END"
        strSql = strSql & "                            ELSE 0 "
        strSql = strSql & "                            END, 0)) vlDebito, "
        strSql = strSql & "             Sum (COALESCE (CASE WHEN MovimentoCC_TCE.cdTipoMovimento IN (461,465) THEN "
        strSql = strSql & "                            CASE WHEN MovimentoCC_TCE.vlVencimento = 0 THEN MovimentoCC_TCE.vlMovimento "
        strSql = strSql & "                            ELSE MovimentoCC_TCE.vlVencimento END"
        strSql = strSql & "                            ELSE 0 "
        strSql = strSql & "                            END, 0)) vlCredito "
        If (glbUFPrefeitura = "SC" And glbExercicio = 2018 And glbidUtilizaAplicacao = 2) Then
            strSql = strSql & "        FROM   MovimentoCC_TCE"
            strSql = strSql & "           INNER JOIN DATAVIEW_CODIGO_APLICACAO"
            strSql = strSql & "           ON DATAVIEW_CODIGO_APLICACAO.cdAplicacao = MovimentoCC_TCE.cdAplicacao"
        Else
            strSql = strSql & "        FROM   MovimentoCC_TCE "
        End If
        strSql = strSql & "        WHERE MONTH(MovimentoCC_TCE.dtMovimento) <= " & parMesFinal & " "
        strSql = strSql & "              AND MovimentoCC_TCE.cdContaCorrenteTCE in (" & ctasCorrentesStr & ")"
        strSql = strSql & "              AND MovimentoCC_TCE.cdContaContabil IN ( select cdContaContabil from dataview_grupo_assunto where cdGrupoAssunto = " & GrupoAssunto.gctRestosPagarEmpenhadoNaoLiquidado & ")"

        If parEhPoderExecutivo Then
            strSql = strSql & "          AND MovimentoCC_TCE.cdUnidadeGestora <>  " & parUGCamara
        ElseIf parEhPoderLegislativo Then
            strSql = strSql & "          AND MovimentoCC_TCE.cdUnidadeGestora =  " & parUGCamara
        End If
        strSql = strSql & "        GROUP BY MovimentoCC_TCE.cdFonteRecurso, "
        If (glbUFPrefeitura = "SC" And glbExercicio = 2018 And glbidUtilizaAplicacao = 2) Then
            strSql = strSql & "             DATAVIEW_CODIGO_APLICACAO.idCodigoAplicacao"
        Else
            strSql = strSql & "             MovimentoCC_TCE.cdAplicacao"
        End If
        strSql = strSql & "        ) DADOS "
        strSql = strSql & "              GROUP BY cdFonteRecurso, cdAplicacao "
        ' Part from DATAVIEW_SALDO_EMPENHO_RESTOS: vlTotalPagar goes to PROCESSADONAOPAGOANT, and
        ' committed minus liquidated goes to EMPENHADONAOLIQUIDADOANT.
        strSql = strSql & "      UNION ALL "
        strSql = strSql & "      SELECT "
        strSql = strSql & "          DATAVIEW_SALDO_EMPENHO_RESTOS.cdFonteRecurso"
        strSql = strSql & "        , DATAVIEW_SALDO_EMPENHO_RESTOS.cdAplicacao"
        strSql = strSql & "        , 0  PROCESSADONAOPAGOATUAL "
        strSql = strSql & "        , 0  EMPENHADONAOLIQUIDADOATUAL "
        strSql = strSql & "        , 0  EMPENHADONAOLIQUIDADOCANCELADO "
        strSql = strSql & "        , SUM(vlTotalPagar) PROCESSADONAOPAGOANT"
        strSql = strSql & "        , SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno) EMPENHADONAOLIQUIDADOANT"
        strSql = strSql & "        , 0 OBRIGACOES "
        strSql = strSql & "        , 0 Disponibilidades "
        strSql = strSql & "       FROM DATAVIEW_SALDO_EMPENHO_RESTOS "
        ' Compares the full date against the value fugRetornaUltimoDiadoMes returns for
        ' parMesFinal, unlike the month-number filters in the other parts.
        strSql = strSql & "      WHERE dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(parMesFinal))
        If parEhPoderExecutivo Then
            strSql = strSql & "          AND DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora <>  " & parUGCamara
        ElseIf parEhPoderLegislativo Then
            strSql = strSql & "          AND DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora =  " & parUGCamara
        End If
        strSql = strSql & "         GROUP BY DATAVIEW_SALDO_EMPENHO_RESTOS.cdFonteRecurso, DATAVIEW_SALDO_EMPENHO_RESTOS.cdAplicacao "

        ' Part from QUERYSALDODESPESA: liquidated minus paid goes to PROCESSADONAOPAGOATUAL, and
        ' committed minus liquidated goes to EMPENHADONAOLIQUIDADOATUAL. The three zeros fill the
        ' cancelled column and the two ANT columns by position.
        strSql = strSql & " UNION ALL "
        strSql = strSql & " SELECT "
        strSql = strSql & "       EMPENHO.cdFonteRecurso ,  "
        strSql = strSql & "          SALDODESPESA.cdAplicacao,  "
        strSql = strSql & "          SUM(saldodespesa.vlliquidadomenosestorno - saldodespesa.vlPagoMenosEstorno)PROCESSADONAOPAGOATUAL, "
        strSql = strSql & "          SUM(saldodespesa.vlempenhadoliquido -  saldodespesa.vlliquidadoMenosEstorno) EMPENHADONAOLIQUIDADOATUAL, "
        strSql = strSql & "          0,0,0, "
        strSql = strSql & "          0 AS OBRIGACOES, "
        strSql = strSql & "          0 DISPONIBILIDADE"
        strSql = strSql & "       FROM QUERYSALDODESPESA SALDODESPESA "
        ' The source comes from EMPENHO through a LEFT JOIN on year, unit and number. A balance
        ' with no matching EMPENHO row keeps its amounts with a NULL source.
        strSql = strSql & "       LEFT JOIN EMPENHO "
        strSql = strSql & "       ON EMPENHO.DTANOEMISSAO = SALDODESPESA.DTANOEMISSAO"
        strSql = strSql & "       AND EMPENHO.CDUNIDADEGESTORA = SALDODESPESA.CDUNIDADEGESTORA"
        strSql = strSql & "       AND EMPENHO.NREMPENHO = SALDODESPESA.NREMPENHO"
        strSql = strSql & "            WHERE MONTH(SALDODESPESA.DTMOVIMENTO) <=  " & parMesFinal
        If parEhPoderExecutivo Then
            strSql = strSql & "          AND SALDODESPESA.cdUnidadeGestora <>  " & parUGCamara
        ElseIf parEhPoderLegislativo Then
            strSql = strSql & "          AND SALDODESPESA.cdUnidadeGestora =  " & parUGCamara
        End If


        strSql = strSql & "         GROUP BY "
        strSql = strSql & "      EMPENHO.cdFonteRecurso,  "
        strSql = strSql & "      SALDODESPESA.cdAplicacao  "
        ' The last part sums movements of type 433 with dtMesConciliacao 99. UNION ALL matches
        ' columns by position, so the sum named VlInsuficiencia lands in the fifth column,
        ' EMPENHADONAOLIQUIDADOCANCELADO. The zeros fill the remaining columns.
        strSql = strSql & " UNION ALL "
        strSql = strSql & " SELECT  "
        strSql = strSql & "      EMPENHO.cdFonteRecurso cdFonteRecurso,  "
        strSql = strSql & "        EMPENHO.cdAplicacao,"
        strSql = strSql & "        0,0, "
        strSql = strSql & "        SUM(vlMovimento) As VlInsuficiencia,0,0,0,0 "
        ' Joins written in the WHERE clause tie movement, expense, commitment and unit together by
        ' unit, expense code, year and commitment number.
        strSql = strSql & "        from Movimento, Despesa, EMPENHO, UnidadeGestora "
        strSql = strSql & " Where Movimento.cdUnidadeGestora = Despesa.cdUnidadeGestora "
        strSql = strSql & "   AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
        strSql = strSql & "   AND Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
        strSql = strSql & "   AND Movimento.cdDespesa = Despesa.cdDespesa "
        strSql = strSql & "   AND Empenho.cdunidadegestora = Unidadegestora.cdunidadegestora "
        strSql = strSql & "   AND Movimento.dtAnoEmissao = EMPENHO.dtAnoEmissao "
        strSql = strSql & "   AND Movimento.nrEmpenho = EMPENHO.nrEmpenho "
        strSql = strSql & "   AND Month ( dtMovimento ) <= " & parMesFinal
        strSql = strSql & "   AND Movimento.cdTipoMovimento = 433 "
        strSql = strSql & "   AND Movimento.dtMesConciliacao = 99 "
        If parEhPoderExecutivo Then
            strSql = strSql & "          AND Despesa.cdUnidadeGestora <>  " & parUGCamara
        ElseIf parEhPoderLegislativo Then
            strSql = strSql & "          AND Despesa.cdUnidadeGestora =  " & parUGCamara
        End If
        strSql = strSql & " GROUP BY "
        strSql = strSql & "      EMPENHO.cdFonteRecurso,  "
        strSql = strSql & "      EMPENHO.cdAplicacao  "
        strSql = strSql & ") AS TabelaDisponibilidades "
        ' When application codes are in use (1 or 2), the mapping matches on both source and
        ' application through the detail SQL from DetalhamentoFonteDAO; otherwise it matches on
        ' source alone. Both versions take only active relationships with BASE_ORIGEM 'N' and the
        ' detailed origin that are valid on the last day of the exercise.
        If glbidUtilizaAplicacao = 1 Or glbidUtilizaAplicacao = 2 Then
            strSql = strSql & " LEFT JOIN (SELECT CD_FONTE_RECURSO_SISTEMA, idCodigoAplicacao, CODIGO_FONTE_DESTINACAO "
            strSql = strSql & " FROM DATAVIEW_Fonte_Destinacao_Relacionada INNER JOIN ("
            strSql = strSql & objDetalhamentoDAO.ObterSQLDetalhamentosFontesdeRecurso()
            strSql = strSql & ") CodigoAplicacao "
            strSql = strSql & " ON   CODIGOAPLICACAO.cdAplicacao = DATAVIEW_Fonte_Destinacao_Relacionada.CD_APLICACAO "
            strSql = strSql & " AND " & funSQLAjustaData_SQLSemConversao(dtAte) & " BETWEEN DATAVIEW_FONTE_DESTINACAO_RELACIONADA.DATA_INICIO_RELACIONAMENTO AND DATAVIEW_FONTE_DESTINACAO_RELACIONADA.DATA_FINAL_RELACIONAMENTO "
            strSql = strSql & " AND   " & funSQLAjustaData_SQLSemConversao(dtAte) & " BETWEEN DATAVIEW_FONTE_DESTINACAO_RELACIONADA.DATA_INICIO_FONTE_DESTINACAO AND DATAVIEW_FONTE_DESTINACAO_RELACIONADA.DATA_FINAL_FONTE_DESTINACAO "
            strSql = strSql & " AND   DATAVIEW_FONTE_DESTINACAO_RELACIONADA.BASE_ORIGEM = 'N' AND DATAVIEW_FONTE_DESTINACAO_RELACIONADA.ATIVADA = 'S' AND DATAVIEW_FONTE_DESTINACAO_RELACIONADA.ID_FONTE_DESTINACAO_ORIGEM = " & enuIdFonteDestinacao.Detalhada & ")"
            strSql = strSql & " AS DATAVIEW_Fonte_Destinacao_Relacionada "
            ' This is a LEFT JOIN, so a pair with no valid mapping keeps its amounts with a NULL
            ' CODIGO_FONTE_DESTINACAO. Disponibilidade groups those rows under the NULL code as a
            ' row of their own.
            strSql = strSql & " ON   TabelaDisponibilidades.cdFonteRecurso = DATAVIEW_Fonte_Destinacao_Relacionada.CD_FONTE_RECURSO_SISTEMA "
            strSql = strSql & " AND  TabelaDisponibilidades.cdAplicacao = DATAVIEW_Fonte_Destinacao_Relacionada.idCodigoAplicacao "
        Else
            strSql = strSql & " LEFT JOIN DATAVIEW_Fonte_Destinacao_Relacionada "
            strSql = strSql & " ON TabelaDisponibilidades.cdFonteRecurso = DATAVIEW_Fonte_Destinacao_Relacionada.CD_FONTE_RECURSO_SISTEMA "
            strSql = strSql & " AND " & funSQLAjustaData_SQLSemConversao(dtAte) & " BETWEEN DATAVIEW_FONTE_DESTINACAO_RELACIONADA.DATA_INICIO_RELACIONAMENTO AND DATAVIEW_FONTE_DESTINACAO_RELACIONADA.DATA_FINAL_RELACIONAMENTO "
            strSql = strSql & " AND   " & funSQLAjustaData_SQLSemConversao(dtAte) & " BETWEEN DATAVIEW_FONTE_DESTINACAO_RELACIONADA.DATA_INICIO_FONTE_DESTINACAO AND DATAVIEW_FONTE_DESTINACAO_RELACIONADA.DATA_FINAL_FONTE_DESTINACAO "
            strSql = strSql & " AND   DATAVIEW_FONTE_DESTINACAO_RELACIONADA.BASE_ORIGEM = 'N' AND DATAVIEW_FONTE_DESTINACAO_RELACIONADA.ATIVADA = 'S' AND DATAVIEW_FONTE_DESTINACAO_RELACIONADA.ID_FONTE_DESTINACAO_ORIGEM = " & enuIdFonteDestinacao.Detalhada
        End If
        strSql = strSql & " ) NivelExterno "

        If (parTipoRelatorio = enuTipoRelatorio.Disponibilidade) Then
            strSql = strSql & " GROUP BY CODIGO_FONTE_DESTINACAO "
        End If

        ' Annex 6 keeps the single total row only if cash or obligations are non-zero.
        ' Disponibilidade keeps a source if any of seven measures is non-zero, so sources whose
        ' measures are all zero never reach glfDados.
        If parTipoRelatorio = enuTipoRelatorio.Anexo6 Then
            strSql = strSql & " HAVING (SUM(COALESCE(DISPONIBILIDADES,0)) <> 0 OR SUM(COALESCE(OBRIGACOES,0)) <> 0) "
        Else
            strSql = strSql & " HAVING ("
            strSql = strSql & "   SUM(COALESCE(DISPONIBILIDADES,0)) <> 0 OR "
            strSql = strSql & "   SUM(COALESCE(OBRIGACOES,0)) <> 0 OR "
            strSql = strSql & "   SUM(PROCESSADONAOPAGOATUAL) <> 0 OR "
            strSql = strSql & "   SUM(EMPENHADONAOLIQUIDADOATUAL) <> 0 OR  "
            strSql = strSql & "   SUM(EMPENHADONAOLIQUIDADOCANCELADO) <> 0 OR "
            strSql = strSql & "   SUM(PROCESSADONAOPAGOANT) <> 0 OR "
            strSql = strSql & "   SUM(EMPENHADONAOLIQUIDADOANT) <> 0) "
        End If

        If parTipoRelatorio = enuTipoRelatorio.Disponibilidade Then
            strSql = strSql & " ORDER BY CODIGO_FONTE_DESTINACAO"
        End If

        Return strSql

    End Function

    ''' <summary>
    ''' Pre-2019 annex 6 row. It reads the one aggregated row that the annex 6 query returns
    ''' directly, with no filter. Net cash is the before-registration value minus the current
    ''' unliquidated commitments: for example, 800 - 40 = 760.
    ''' </summary>
    Private Sub sub_2018_Totaliza_Disponibilidade_Anexo6()

        glfDisponibilidade = New clsContainer
        glfDisponibilidade.AddField("idRegistro", enuContainerDataType.cdtString)
        glfDisponibilidade.AddField("nrLinha", enuContainerDataType.cdtShort)
        glfDisponibilidade.AddField("dsLinha", enuContainerDataType.cdtString)
        glfDisponibilidade.AddField("vlDisponibilidadeCaixaLiquidaAntesInscricao", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlEmpenhadoLiquidadoAtual", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlDisponibilidadeCaixaLiquida", enuContainerDataType.cdtCurrency)

        glfDisponibilidade.FieldByName("idRegistro").AsString = "130"
        ' The record id, line number and description are fixed here. Line number 76 differs from
        ' the 74 or 42 used from 2019 on.
        glfDisponibilidade.FieldByName("nrLinha").AsShort = 76
        glfDisponibilidade.FieldByName("dsLinha").AsString = "Restos a Pagar Inscritos com Disponibilidade Financeira"
        glfDisponibilidade.FieldByName("vlDisponibilidadeCaixaLiquidaAntesInscricao").AsCurrency = glfDados.FieldByName("DISPONIBILIDADECAIXALIQUIDAANTESINSCRICAO").AsCurrency
        glfDisponibilidade.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency = glfDados.FieldByName("EMPENHADONAOLIQUIDADOATUAL").AsCurrency
        glfDisponibilidade.FieldByName("vlDisponibilidadeCaixaLiquida").AsCurrency = glfDisponibilidade.FieldByName("vlDisponibilidadeCaixaLiquidaAntesInscricao").AsCurrency - glfDisponibilidade.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency
    End Sub

    Private Sub sub_2018_Totaliza_Disponibilidade()

        glfDisponibilidade = New clsContainer
        glfDisponibilidade.AddField("nrLinha", enuContainerDataType.cdtShort)
        glfDisponibilidade.AddField("dsLinha", enuContainerDataType.cdtString)
        glfDisponibilidade.AddField("vlDisponibilidade", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlProcessadoNaoPagoAnt", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlProcessadoNaoPagoAtual", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlEmpenhadoNaoLiquidadoAnt", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlObrigacoes", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlInsuficienciaFinanceira", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlDisponibilidadeCaixaLiquidaAntesInscricao", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlEmpenhadoLiquidadoAtual", enuContainerDataType.cdtCurrency)
        glfDisponibilidade.AddField("vlEmpenhadoNaoLiquidadoCancelado", enuContainerDataType.cdtCurrency)


        Dim StrDsLinha As String
        Dim StrWhere As String

        ' Linha 1 - TOTAL DOS RECURSOS VINCULADOS (I)
        StrDsLinha = "TOTAL DOS RECURSOS VINCULADOS (I)"
        StrWhere = " CODIGO_FONTE_DESTINACAO <>'1.001' AND CODIGO_FONTE_DESTINACAO <>'2.001' AND CODIGO_FONTE_DESTINACAO <>'1.090' AND CODIGO_FONTE_DESTINACAO <>'2.090'"
        subInsereDestinacao2018(1, StrDsLinha, StrWhere, glfDados)

        ' Linha 2 - Receitas de Impostos e de Transferência de Impostos - Educação
        StrDsLinha = "Receitas de Impostos e de Transferência de Impostos - Educação"
        StrWhere = " CODIGO_FONTE_DESTINACAO = '1.111' OR CODIGO_FONTE_DESTINACAO = '2.111'"
        subInsereDestinacao2018(2, StrDsLinha, StrWhere, glfDados)

        ' Linha 3 - Transferências do FUNDEB 60%
        StrDsLinha = "Transferências do FUNDEB 60%"
        ' FUNDEB is split into two lines here: 112 and 114 on this one, and 113 and 115 on the
        ' next.
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.112' OR CODIGO_FONTE_DESTINACAO ='2.112' OR CODIGO_FONTE_DESTINACAO ='1.114' OR CODIGO_FONTE_DESTINACAO ='2.114'"
        subInsereDestinacao2018(3, StrDsLinha, StrWhere, glfDados)

        ' Linha 4 - Transferências do FUNDEB 40%
        StrDsLinha = "Transferências do FUNDEB 40%"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.113' OR CODIGO_FONTE_DESTINACAO ='2.113' OR CODIGO_FONTE_DESTINACAO ='1.115' OR CODIGO_FONTE_DESTINACAO ='2.115'"
        subInsereDestinacao2018(4, StrDsLinha, StrWhere, glfDados)

        ' Linha 5 - Outros Recursos Destinados à Educação
        StrDsLinha = "Outros Recursos Destinados à Educação"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.120' OR CODIGO_FONTE_DESTINACAO ='2.120' OR CODIGO_FONTE_DESTINACAO ='1.121' OR CODIGO_FONTE_DESTINACAO ='2.121' OR "
        StrWhere = StrWhere & "CODIGO_FONTE_DESTINACAO ='1.122' OR CODIGO_FONTE_DESTINACAO ='2.122' OR CODIGO_FONTE_DESTINACAO ='1.123' OR CODIGO_FONTE_DESTINACAO ='2.123' OR "
        StrWhere = StrWhere & "CODIGO_FONTE_DESTINACAO ='1.124' OR CODIGO_FONTE_DESTINACAO ='2.124' OR CODIGO_FONTE_DESTINACAO ='1.125' OR CODIGO_FONTE_DESTINACAO ='2.125' OR "
        StrWhere = StrWhere & "CODIGO_FONTE_DESTINACAO ='1.130' OR CODIGO_FONTE_DESTINACAO ='2.130' OR CODIGO_FONTE_DESTINACAO ='1.140' OR CODIGO_FONTE_DESTINACAO ='2.140' OR "
        StrWhere = StrWhere & "CODIGO_FONTE_DESTINACAO ='1.190' OR CODIGO_FONTE_DESTINACAO ='2.190'"
        subInsereDestinacao2018(5, StrDsLinha, StrWhere, glfDados)

        ' Linha 6 - Receitas de Impostos e de Transferência de Impostos - Saúde
        StrDsLinha = "Receitas de Impostos e de Transferência de Impostos - Saúde"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.211' OR CODIGO_FONTE_DESTINACAO ='2.211'"
        subInsereDestinacao2018(6, StrDsLinha, StrWhere, glfDados)

        ' Linha 7 - Outros Recursos Destinados à Saúde
        StrDsLinha = "Outros Recursos Destinados à Saúde"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.212' OR CODIGO_FONTE_DESTINACAO ='2.212' OR CODIGO_FONTE_DESTINACAO ='1.213' OR CODIGO_FONTE_DESTINACAO ='2.213' OR "
        StrWhere = StrWhere & "CODIGO_FONTE_DESTINACAO ='1.220' OR CODIGO_FONTE_DESTINACAO ='2.220' OR CODIGO_FONTE_DESTINACAO ='1.230' OR CODIGO_FONTE_DESTINACAO ='2.230' OR "
        StrWhere = StrWhere & "CODIGO_FONTE_DESTINACAO ='1.240' OR CODIGO_FONTE_DESTINACAO ='2.240' OR CODIGO_FONTE_DESTINACAO ='1.290' OR CODIGO_FONTE_DESTINACAO ='2.290'"
        subInsereDestinacao2018(7, StrDsLinha, StrWhere, glfDados)

        ' Linha 8 - Recursos Destinados à Assistência Social
        StrDsLinha = "Recursos Destinados à Assistência Social"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.311' OR CODIGO_FONTE_DESTINACAO ='2.311' OR CODIGO_FONTE_DESTINACAO ='1.312' OR CODIGO_FONTE_DESTINACAO ='2.312' OR "
        StrWhere = StrWhere & "CODIGO_FONTE_DESTINACAO ='1.390' OR CODIGO_FONTE_DESTINACAO ='2.390'"
        subInsereDestinacao2018(8, StrDsLinha, StrWhere, glfDados)

        ' Linha 9 - Recursos destinados ao RPPS - Plano Previdenciário
        StrDsLinha = "Recursos destinados ao RPPS - Plano Previdenciário"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.410' OR CODIGO_FONTE_DESTINACAO ='2.410'"
        subInsereDestinacao2018(9, StrDsLinha, StrWhere, glfDados)

        ' Linha 10 - Recursos destinados ao RPPS - Plano Financeiro
        StrDsLinha = "Recursos destinados ao RPPS - Plano Financeiro"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.420' OR CODIGO_FONTE_DESTINACAO ='2.420'"
        subInsereDestinacao2018(10, StrDsLinha, StrWhere, glfDados)

        ' Linha 11 - Recursos de Operações de Crédito (exceto destinados à Educação e à Saúde)
        StrDsLinha = "Recursos de Operações de Crédito (exceto destinados à Educação e à Saúde)"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.920' OR CODIGO_FONTE_DESTINACAO ='2.920'"
        subInsereDestinacao2018(11, StrDsLinha, StrWhere, glfDados)

        ' Linha 12 - Recursos de Alienação de Bens/Ativos
        StrDsLinha = "Recursos de Alienação de Bens/Ativos"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.930' OR CODIGO_FONTE_DESTINACAO ='2.930'"
        subInsereDestinacao2018(12, StrDsLinha, StrWhere, glfDados)

        ' Linha 13 - Outras Destinações Vinculadas de Recursos
        StrDsLinha = "Outras Destinações Vinculadas de Recursos"
        ' This list includes 450 and 970, which none of the 2019-onward lists use.
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.450' OR CODIGO_FONTE_DESTINACAO ='2.450' OR CODIGO_FONTE_DESTINACAO ='1.910' OR CODIGO_FONTE_DESTINACAO ='2.910' OR "
        StrWhere = StrWhere & "CODIGO_FONTE_DESTINACAO ='1.940' OR CODIGO_FONTE_DESTINACAO ='2.940' OR CODIGO_FONTE_DESTINACAO ='1.950' OR CODIGO_FONTE_DESTINACAO ='2.950' OR "
        StrWhere = StrWhere & "CODIGO_FONTE_DESTINACAO ='1.970' OR CODIGO_FONTE_DESTINACAO ='2.970' OR CODIGO_FONTE_DESTINACAO ='1.980' OR CODIGO_FONTE_DESTINACAO ='2.980' OR "
        StrWhere = StrWhere & "CODIGO_FONTE_DESTINACAO ='1.990' OR CODIGO_FONTE_DESTINACAO ='2.990'"
        subInsereDestinacao2018(13, StrDsLinha, StrWhere, glfDados)

        ' Linha 14 - TOTAL DOS RECURSOS NÃO VINCULADOS (II)
        StrDsLinha = "TOTAL DOS RECURSOS NÃO VINCULADOS (II)"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.001' OR CODIGO_FONTE_DESTINACAO ='2.001' OR CODIGO_FONTE_DESTINACAO ='1.090' OR CODIGO_FONTE_DESTINACAO ='2.090'"
        subInsereDestinacao2018(14, StrDsLinha, StrWhere, glfDados)

        ' Linha 15 - Recursos Ordinários
        StrDsLinha = "Recursos Ordinários"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.001' OR CODIGO_FONTE_DESTINACAO ='2.001'"
        subInsereDestinacao2018(15, StrDsLinha, StrWhere, glfDados)

        ' Linha 16 - Outros Recursos não Vinculados
        StrDsLinha = "Outros Recursos não Vinculados"
        StrWhere = " CODIGO_FONTE_DESTINACAO ='1.090' OR CODIGO_FONTE_DESTINACAO ='2.090'"
        subInsereDestinacao2018(16, StrDsLinha, StrWhere, glfDados)

        ' Linha 17 - TOTAL (III) = (I + II)
        StrDsLinha = "TOTAL (III) = (I + II)"
        ' 1=1 matches every row of glfDados, including any with a NULL code, so the grand total is
        ' the sum of all loaded rows.
        StrWhere = "1=1"
        subInsereDestinacao2018(17, StrDsLinha, StrWhere, glfDados)
    End Sub

    ''' <summary>
    ''' Writes one pre-2019 line. Each money column is the glfDados sum over the rows matching
    ''' parWhere. Unlike the 2019 version there is no source, ContaLRF, branch flag or
    ''' after-registration column.
    ''' </summary>
    Private Sub subInsereDestinacao2018(ByVal parnrLinha As Short, ByVal pardsLinha As String, ByVal parWhere As String, ByVal parDados As SULibrary.clsContainer)

        Dim varVlDisponibilidade As Decimal
        Dim varVlProcessadoNaoPagoAnt As Decimal
        Dim varVlProcessadoNaoPagoAtual As Decimal
        Dim varVlEmpenhadoNaoLiquidadoAnt As Decimal
        Dim varVlObrigacoes As Decimal
        Dim varVlInsuficienciaFinanceira As Decimal
        Dim varVlDisponibilidadeCaixaLiquidaAntesInscricao As Decimal
        Dim varVlEmpenhadoLiquidadoAtual As Decimal
        Dim varVlEmpenhadoNaoLiquidadoCancelado As Decimal

        ' Inserir linha de detalemento da fonte
        glfDisponibilidade.Insert()
        ' Insert above comes first, and these writes fill the new row.
        glfDisponibilidade.FieldByName("nrLinha").AsShort = parnrLinha
        glfDisponibilidade.FieldByName("dsLinha").AsString = pardsLinha

        ' vlEmpenhadoLiquidadoAtual receives the EMPENHADONAOLIQUIDADOATUAL sum, and
        ' EMPENHADONAOLIQUIDADOCANCELADO carries the type 433 movement sum from the query's last
        ' part.
        varVlDisponibilidade = parDados.SumWhere("DISPONIBILIDADES", parWhere)
        varVlProcessadoNaoPagoAnt = parDados.SumWhere("PROCESSADONAOPAGOANT", parWhere)
        varVlProcessadoNaoPagoAtual = parDados.SumWhere("PROCESSADONAOPAGOATUAL", parWhere)
        varVlEmpenhadoNaoLiquidadoAnt = parDados.SumWhere("EMPENHADONAOLIQUIDADOANT", parWhere)
        varVlObrigacoes = parDados.SumWhere("OBRIGACOES", parWhere)
        ' This sum is 0 before 2019, since the query selects a constant 0 for this column.
        varVlInsuficienciaFinanceira = parDados.SumWhere("INSUFICIENCIAFINANCEIRA", parWhere)
        varVlDisponibilidadeCaixaLiquidaAntesInscricao = parDados.SumWhere("DISPONIBILIDADECAIXALIQUIDAANTESINSCRICAO", parWhere)
        varVlEmpenhadoLiquidadoAtual = parDados.SumWhere("EMPENHADONAOLIQUIDADOATUAL", parWhere)
        varVlEmpenhadoNaoLiquidadoCancelado = parDados.SumWhere("EMPENHADONAOLIQUIDADOCANCELADO", parWhere)
        glfDisponibilidade.FieldByName("vlDisponibilidade").AsCurrency = varVlDisponibilidade
        glfDisponibilidade.FieldByName("vlProcessadoNaoPagoAnt").AsCurrency = varVlProcessadoNaoPagoAnt
        glfDisponibilidade.FieldByName("vlProcessadoNaoPagoAtual").AsCurrency = varVlProcessadoNaoPagoAtual
        glfDisponibilidade.FieldByName("vlEmpenhadoNaoLiquidadoAnt").AsCurrency = varVlEmpenhadoNaoLiquidadoAnt
        glfDisponibilidade.FieldByName("vlObrigacoes").AsCurrency = varVlObrigacoes
        glfDisponibilidade.FieldByName("vlInsuficienciaFinanceira").AsCurrency = varVlInsuficienciaFinanceira
        glfDisponibilidade.FieldByName("vlDisponibilidadeCaixaLiquidaAntesInscricao").AsCurrency = varVlDisponibilidadeCaixaLiquidaAntesInscricao
        glfDisponibilidade.FieldByName("vlEmpenhadoLiquidadoAtual").AsCurrency = varVlEmpenhadoLiquidadoAtual
        glfDisponibilidade.FieldByName("vlEmpenhadoNaoLiquidadoCancelado").AsCurrency = varVlEmpenhadoNaoLiquidadoCancelado

    End Sub

#End Region

#Region "Rotinas."
    ''' <summary>
    ''' Passes the INI path to objIAGlobals for database setup of the financial system, with the
    ''' other arguments fixed. No value is assigned to the function's result.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Financeiro, True)
    End Function
#End Region

End Class
