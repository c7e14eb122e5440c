' Builds the rows of a health-spending "restos a pagar" table (Quadro 5) into global containers:
' one row for the current exercise, one per earlier year from glbExercicio - 1 down to 2013, and a
' separate container with the three totals XXI, XXII and XXIII. The main sub reads per-year
' figures from RF_RESTOS_APAGAR_SAUDE, joined with payments and cancellations taken from the
' exercise's CPE database, and hands each matching year to the row helper. The helper accumulates
' into the row just inserted and passes the running sum of negative differences back by reference.
' Globals such as glbExercicio, glfnrMesFinal and the Quadro 2 totals must already be set before
' the call. For XML or IA generation the rows are then copied into glfQUADRO_5_2020 at fixed row
' and column positions.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Module modAnexo12Receitas
	
    ''' <summary>
    ''' Rebuilds glfExecucaoRestosPagar and glfExecucaoRestosPagarTOTAIS and publishes
    ''' glfTotalRestosPagarCancelados_XXIII. Both containers are replaced, not appended to, so
    ''' calling it twice gives the same rows rather than duplicates.
    ''' </summary>
    Public Sub subAlimentaContainerExecucaoRestosPagar_Quadro5(Optional ByVal parDatabaseMvtoODBC As DAODatabase = Nothing)
        Dim lint_Linha As Short
        Dim lcon_RestosAPagar As clsContainer
        Dim lstr_Filtro As String = ""
        Dim vlSomaVBletraPositivo As Decimal
        Dim vlSomaVBletraNegativo As Decimal

        Dim vlTotalRestosPagar_XXI As Decimal
        Dim vlTotalRestosPagar_XXII As Decimal
        ' The two dates end up as the last day of month glfnrMesFinal of the exercise. For
        ' example, exercise 2023 with final month 12 gives 2023-12-01, then 2024-01-01, then
        ' 2023-12-31. A final month of 6 gives 2023-06-30. This cutoff bounds the movements and
        ' the fonte/destinação validity checks in the query.
        Dim dtFimAnoExercicio As Date = New Date(glbExercicio, glfnrMesFinal, 1)
        dtFimAnoExercicio = dtFimAnoExercicio.AddMonths(1)
        Dim dtInicioAnoExercicio As Date
        dtInicioAnoExercicio = dtFimAnoExercicio.AddDays(-1)


        Try
            ' The container is replaced before the query runs. If the query fails, the global is
            ' left with its fields but no rows, and the totals container keeps whatever instance
            ' it held before.
            glfExecucaoRestosPagar = New clsContainer

            glfExecucaoRestosPagar.AddField("Nrlinha", enuContainerDataType.Inteiro)
            glfExecucaoRestosPagar.AddField("idGrupo", enuContainerDataType.Inteiro)
            glfExecucaoRestosPagar.AddField("idTitulo", enuContainerDataType.Texto)
            glfExecucaoRestosPagar.AddField("idTotalGeral", enuContainerDataType.Texto)
            glfExecucaoRestosPagar.AddField("dsLinha", enuContainerDataType.String)
            glfExecucaoRestosPagar.AddField("exercicioEmpenho", enuContainerDataType.Valor)

            glfExecucaoRestosPagar.AddField("vlMinimoASPS_m", enuContainerDataType.Valor)
            glfExecucaoRestosPagar.AddField("vlAplicadoASPSNoExercicio_n", enuContainerDataType.Valor)
            glfExecucaoRestosPagar.AddField("vlAplicadoAlemLimiteMinimo", enuContainerDataType.Valor)
            glfExecucaoRestosPagar.AddField("vlTotalInscritoRPNoExercicio", enuContainerDataType.Valor)
            glfExecucaoRestosPagar.AddField("vlRPNPInscritosIndevidamenteNoExercicioSemDispFinanceira", enuContainerDataType.Valor)
            glfExecucaoRestosPagar.AddField("vlInscritosRPNoLimite", enuContainerDataType.Valor)
            glfExecucaoRestosPagar.AddField("vlTotalRPPagos", enuContainerDataType.Valor)
            glfExecucaoRestosPagar.AddField("vlTotalRPAPagos", enuContainerDataType.Valor)
            glfExecucaoRestosPagar.AddField("vlTotalRPCanceladosOuPrescritos", enuContainerDataType.Valor)
            glfExecucaoRestosPagar.AddField("vlDiferencaValorAplicadoAlemLimite_TotalRPCancelados", enuContainerDataType.Valor)

            glfExecucaoRestosPagar.DeleteAll()

            lint_Linha = 0


            Dim sSql As String

            ' Returns one row per earlier exercise (EXERCICIO < glbExercicio) filed under the
            ' current reference exercise, newest first. dsLinha prefixes lstr_Filtro to the year
            ' text. The LEFT JOIN adds sums per emission year of paid and cancelled amounts whose
            ' movement year is the exercise or later. Processed amounts are included only for
            ' emission years from 2019. COALESCE turns a year with no matching movements into 0,
            ' so the stored RF totals are used alone.
            sSql = "   SELECT " & modFuncoesString.funSQLAjustaString(lstr_Filtro) & " + cast((EXERCICIO) as varchar(4)) AS dsLinha," _
                 & "         RAS.EXERCICIO as dtAnoInscricao," _
                 & "         RAS.VALOR_MINIMO_APL_ASPS vlMinimoAPSP, " _
                 & "         RAS.VALOR_APLICADO_ASPS As vlAplicadoASPSNoExercicio, " _
                 & "         RAS.TOTAL_INSCRITO_RP AS vlInscrito, " _
                 & "         RAS.TOTAL_RPNP_INSCRITO_INDEVIDAMENTE vlIncritosIndevidamentNoExercicioSemDispFinanceira, " _
                 & "         RAS.TOTAL_RP_PAGO + COALESCE(Restos.vlPago, 0) AS vTotalRPlPagos, " _
                 & "         RAS.TOTAL_RP_CANCELADO + COALESCE(Restos.vlCancelamento, 0) AS vlTotalRPCanceladoPrescrito " _
                 & "    FROM RF_RESTOS_APAGAR_SAUDE RAS " _
                 & "    LEFT JOIN (SELECT SER.dtAnoEmissao,  " & _
                 $"                     SUM(IIF(YEAR(SER.dtMovimento) >= {modConstantesGerais.glbExercicio}, SER.vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio + SER.vlRetencaoMenosEstorno + IIF(SER.dtAnoEmissao >= 2019, SER.vlPagoProcessadoMenosEstornoExercicio, 0),0)) AS vlPago, " & _
                 $"                     SUM(IIF(YEAR(SER.dtMovimento) >= {modConstantesGerais.glbExercicio}, SER.vlCancelamentoNaoProcessadoMenosEstorno + IIF(SER.dtAnoEmissao >= 2019, SER.vlCancelamentoProcessadoMenosEstorno, 0),0) ) AS vlCancelamento " & _
                 $"                FROM {glbPrefixoSql}CPE{modConstantesGerais.glbExercicio}.dbo.DATAVIEW_SALDO_EMPENHO_RESTOS SER  " & _
                 $"          INNER JOIN {glbPrefixoSql}CPE{modConstantesGerais.glbExercicio}.dbo.Empenho E ON E.cdUnidadeGestora = SER.cdUnidadeGestora AND E.nrEmpenho = SER.nrEmpenho AND E.dtAnoEmissao = SER.dtAnoEmissao " & _
                 $"          INNER JOIN {glbPrefixoSql}CPE{modConstantesGerais.glbExercicio}.dbo.DATAVIEW_Fonte_Destinacao_Relacionada FDR ON FDR.CD_FONTE_RECURSO_SISTEMA = SER.cdFonteRecurso " & _
                 $"          INNER JOIN REL_GASTOS_SAUDE_FONTE_DEST RGSFD ON RGSFD.ID_FONTE_DESTINACAO = FDR.CODIGO_FONTE_DESTINACAO AND RGSFD.ANO_VIGENCIA = {modConstantesGerais.glbExercicio} " & _
                 "           INNER JOIN GASTOS_SAUDE GS ON GS.ID = RGSFD.ID_GASTOS_SAUDE " & _
                 "            LEFT JOIN PPACodigoAplicacao PCA ON PCA.idCodigoAplicacao = SER.cdAplicacao AND PCA.cdAplicacao = FDR.CD_APLICACAO " & _
                 $"               WHERE SER.dtMovimento <= {modFuncoesString.funSQLAjustaData_SQLSemConversao(dtInicioAnoExercicio)} AND E.dtAnoEmissao >= 2012 " & _
                 "                  AND ( PCA.idCodigoAplicacao IS NOT NULL OR FDR.CD_APLICACAO = - 1 ) " & _
                 $"                 AND {modFuncoesString.funSQLAjustaData_SQLSemConversao(dtInicioAnoExercicio)} BETWEEN FDR.DATA_INICIO_RELACIONAMENTO AND FDR.DATA_FINAL_RELACIONAMENTO " & _
                 $"                 AND {modFuncoesString.funSQLAjustaData_SQLSemConversao(dtInicioAnoExercicio)} BETWEEN FDR.DATA_INICIO_FONTE_DESTINACAO AND FDR.DATA_FINAL_FONTE_DESTINACAO " & _
                 "                  AND FDR.BASE_ORIGEM = 'N' AND FDR.ATIVADA = 'S' AND FDR.ID_FONTE_DESTINACAO_ORIGEM = 2 " & _
                 "                  AND E.idGastosSaude = 1 AND GS.ID = 1 " & _
                 "                GROUP BY SER.dtAnoEmissao ) Restos ON Restos.dtAnoEmissao = RAS.EXERCICIO " & _
                 "  WHERE RAS.EXERCICIO_REFERENCIA = " & glbExercicio & " " & _
                 "    AND RAS.EXERCICIO < " & glbExercicio & " " & _
                 "   ORDER BY RAS.EXERCICIO DESC"


            lcon_RestosAPagar = New clsContainer
            ' Everything below runs only when the query succeeds. The helper later reads fields by
            ' the aliases above (dtAnoInscricao, vlMinimoAPSP, vlInscrito, vTotalRPlPagos, and so
            ' on), so renaming an alias breaks the lookup.
            If funExecRecordSetContainer(sSql, lcon_RestosAPagar, glbDataBasePAODBC, enuBancoFinanceira.PA) Then
                ' Running sum of the magnitudes of every negative difference column, from the
                ' current-year row and from each year passed to the helper. It becomes total XXI.
                vlSomaVBletraNegativo = 0
                lint_Linha = lint_Linha + 1
                glfExecucaoRestosPagar.Insert()
                glfExecucaoRestosPagar.FieldByName("nrLinha").AsInteger = lint_Linha
                glfExecucaoRestosPagar.FieldByName("idGrupo").AsInteger = 1
                glfExecucaoRestosPagar.FieldByName("idTotalGeral").AsInteger = -1
                glfExecucaoRestosPagar.FieldByName("dsLinha").AsString = $"Empenhos de {glbExercicio}"
                ' The current-year row takes its minimum and applied amounts from globals computed
                ' earlier. The applied amount uses committed expenses only when the period ends in
                ' December; otherwise it uses liquidated expenses.
                glfExecucaoRestosPagar.FieldByName("vlMinimoASPS_m").AsCurrency = glfDespesaMinimaAplicadaASPS_XVII
                If glfnrMesFinal = 12 Then
                    glfExecucaoRestosPagar.FieldByName("vlAplicadoASPSNoExercicio_n").AsCurrency = glfTotalDespesasEmpenhadas_DespesasComSaude_Quadro2
                Else
                    glfExecucaoRestosPagar.FieldByName("vlAplicadoASPSNoExercicio_n").AsCurrency = glfTotalDespesasLiquidadas_DespesasComSaude_Quadro2
                End If

                ' Excess over the minimum, clamped at zero. For example, applied 1000 and minimum
                ' 800 give 200 in vlAplicadoAlemLimiteMinimo. Applied 700 gives 0, and the field
                ' is not written.
                vlTotalRestosPagar_XXI = glfExecucaoRestosPagar.FieldByName("vlAplicadoASPSNoExercicio_n").AsCurrency - glfExecucaoRestosPagar.FieldByName("vlMinimoASPS_m").AsCurrency
                If vlTotalRestosPagar_XXI < 0 Then
                    vlTotalRestosPagar_XXI = 0
                Else
                    glfExecucaoRestosPagar.FieldByName("vlAplicadoAlemLimiteMinimo").AsCurrency = vlTotalRestosPagar_XXI
                End If

                ' The current exercise has no inscriptions or payments of its own, so these
                ' columns are zero. That makes the value below 0 - (excess + indevidos). With
                ' excess 200 and indevidos 50 it is -250, so vlInscritosRPNoLimite is not written.
                glfExecucaoRestosPagar.FieldByName("vlTotalInscritoRPNoExercicio").AsCurrency = 0

                glfExecucaoRestosPagar.FieldByName("vlRPNPInscritosIndevidamenteNoExercicioSemDispFinanceira").AsCurrency = glfInscritosIndevidamenteNoExercicioSemDisponibilidadeFinanceira

                vlSomaVBletraPositivo = glfExecucaoRestosPagar.FieldByName("vlTotalInscritoRPNoExercicio").AsCurrency - (vlTotalRestosPagar_XXI + glfExecucaoRestosPagar.FieldByName("vlRPNPInscritosIndevidamenteNoExercicioSemDispFinanceira").AsCurrency)
                If vlSomaVBletraPositivo < 0 Then
                    vlSomaVBletraPositivo = 0
                Else
                    glfExecucaoRestosPagar.FieldByName("vlInscritosRPNoLimite").AsCurrency = vlSomaVBletraPositivo
                End If

                glfExecucaoRestosPagar.FieldByName("vlTotalRPPagos").AsCurrency = 0
                glfExecucaoRestosPagar.FieldByName("vlTotalRPAPagos").AsCurrency = 0

                glfExecucaoRestosPagar.FieldByName("vlTotalRPCanceladosOuPrescritos").AsCurrency = 0


                ' Difference column V for the current year is excess + indevidos - cancelled, and
                ' cancelled is 0 here. With the numbers above it is 250. Only a negative result
                ' feeds the XXI sum.
                glfExecucaoRestosPagar.FieldByName("vlDiferencaValorAplicadoAlemLimite_TotalRPCancelados").AsCurrency = ((vlTotalRestosPagar_XXI + glfExecucaoRestosPagar.FieldByName("vlRPNPInscritosIndevidamenteNoExercicioSemDispFinanceira").AsCurrency)) - glfExecucaoRestosPagar.FieldByName("vlTotalRPCanceladosOuPrescritos").AsCurrency
                If glfExecucaoRestosPagar.FieldByName("vlDiferencaValorAplicadoAlemLimite_TotalRPCancelados").AsCurrency < 0 Then
                    vlSomaVBletraNegativo = vlSomaVBletraNegativo + (-glfExecucaoRestosPagar.FieldByName("vlDiferencaValorAplicadoAlemLimite_TotalRPCancelados").AsCurrency)
                End If

                ' Every year down to 2013 gets a labelled row even when the query returned nothing
                ' for it. Such rows keep only their label and group fields.
                For iAno As Short = glbExercicio - 1 To 2013 Step -1

                    lint_Linha = lint_Linha + 1
                    glfExecucaoRestosPagar.Insert()
                    glfExecucaoRestosPagar.FieldByName("nrLinha").AsInteger = lint_Linha
                    glfExecucaoRestosPagar.FieldByName("idGrupo").AsInteger = 1
                    glfExecucaoRestosPagar.FieldByName("idTotalGeral").AsInteger = -1
                    glfExecucaoRestosPagar.FieldByName("dsLinha").AsString = $"Empenhos de {iAno}"


                    ' Years are matched on the RF EXERCICIO value. The helper reads the located
                    ' record of lcon_RestosAPagar and writes into the row just inserted.
                    If lcon_RestosAPagar.LocateWhere($"dtAnoInscricao={iAno}", True) Then

                        subPreencheLinhaExecucaoRestoaAPagarQUadro5(lcon_RestosAPagar, vlSomaVBletraNegativo)

                    End If
                Next iAno


                glfExecucaoRestosPagarTOTAIS = New clsContainer

                glfExecucaoRestosPagarTOTAIS.AddField("Nrlinha", enuContainerDataType.Inteiro)
                glfExecucaoRestosPagarTOTAIS.AddField("idGrupo", enuContainerDataType.Inteiro)
                glfExecucaoRestosPagarTOTAIS.AddField("idTitulo", enuContainerDataType.Texto)
                glfExecucaoRestosPagarTOTAIS.AddField("idTotalGeral", enuContainerDataType.Texto)
                glfExecucaoRestosPagarTOTAIS.AddField("dsLinha", enuContainerDataType.String)
                glfExecucaoRestosPagarTOTAIS.AddField("VlTotaisRestosAPagar", enuContainerDataType.Valor)
                lint_Linha = 1


                glfExecucaoRestosPagarTOTAIS.Insert()
                glfExecucaoRestosPagarTOTAIS.FieldByName("nrLinha").AsInteger = lint_Linha
                glfExecucaoRestosPagarTOTAIS.FieldByName("idGrupo").AsInteger = 1
                glfExecucaoRestosPagarTOTAIS.FieldByName("idTotalGeral").AsInteger = -1
                glfExecucaoRestosPagarTOTAIS.FieldByName("dsLinha").AsString = "TOTAL DOS RESTOS A PAGAR CANCELADOS OU PRESCRITOS ATÉ O FINAL DO EXERCÍCIO ATUAL QUE AFETARAM O CUMPRIMENTO DO LIMITE (XXI)"
                glfExecucaoRestosPagarTOTAIS.FieldByName("VlTotaisRestosAPagar").AsCurrency = vlSomaVBletraNegativo
                ' The XXI value used for XXIII is read back from the field after assignment. This
                ' replaces the current-year excess that the variable held earlier.
                vlTotalRestosPagar_XXI = glfExecucaoRestosPagarTOTAIS.FieldByName("VlTotaisRestosAPagar").AsCurrency

                lint_Linha = lint_Linha + 1
                glfExecucaoRestosPagarTOTAIS.Insert()
                glfExecucaoRestosPagarTOTAIS.FieldByName("nrLinha").AsInteger = lint_Linha
                glfExecucaoRestosPagarTOTAIS.FieldByName("idGrupo").AsInteger = 1
                glfExecucaoRestosPagarTOTAIS.FieldByName("idTotalGeral").AsInteger = -1
                glfExecucaoRestosPagarTOTAIS.FieldByName("dsLinha").AsString = "TOTAL DOS RESTOS A PAGAR CANCELADOS OU PRESCRITOS ATÉ O FINAL DO EXERCÍCIO ANTERIOR QUE AFETARAM O CUMPRIMENTO DO LIMITE (XXII)"

                ' XXII repeats the per-year V formula over all earlier RF rows, summing only
                ' negative saldos as positive amounts. It uses the stored TOTAL_RP_CANCELADO
                ' without the movement cancellations that the main query adds, and it has no 2013
                ' lower bound. For example, with excess 100, indevidos 0, stored cancel 80 and
                ' movement cancel 50, XXI gets 30 from that year but XXII gets 0 (saldo 20).
                vlTotalRestosPagar_XXII = supValorSQL(" SELECT SUM(IIF(Saldo < 0, -Saldo, 0)) AS Saldo" _
                                                     & "  FROM ( SELECT IIF(VALOR_APLICADO_ASPS - VALOR_MINIMO_APL_ASPS > 0, VALOR_APLICADO_ASPS - VALOR_MINIMO_APL_ASPS, 0) + TOTAL_RPNP_INSCRITO_INDEVIDAMENTE - TOTAL_RP_CANCELADO AS Saldo " _
                                                     & "           FROM RF_RESTOS_APAGAR_SAUDE " _
                                                     & $"         WHERE EXERCICIO_REFERENCIA = {glbExercicio} " _
                                                     & $"           AND EXERCICIO < {glbExercicio} ) restos", enuTipoCampoSQL.Monetario, glbDataBasePAODBC, "Saldo", 0)


                glfExecucaoRestosPagarTOTAIS.FieldByName("VlTotaisRestosAPagar").AsCurrency = vlTotalRestosPagar_XXII
                vlTotalRestosPagar_XXII = glfExecucaoRestosPagarTOTAIS.FieldByName("VlTotaisRestosAPagar").AsCurrency

                lint_Linha = lint_Linha + 1
                glfExecucaoRestosPagarTOTAIS.Insert()
                glfExecucaoRestosPagarTOTAIS.FieldByName("nrLinha").AsInteger = lint_Linha
                glfExecucaoRestosPagarTOTAIS.FieldByName("idGrupo").AsInteger = 1
                glfExecucaoRestosPagarTOTAIS.FieldByName("idTotalGeral").AsInteger = -1
                glfExecucaoRestosPagarTOTAIS.FieldByName("dsLinha").AsString = "TOTAL DOS RESTOS A PAGAR CANCELADOS OU PRESCRITOS NO EXERCÍCIO ATUAL QUE AFETARAM O CUMPRIMENTO DO LIMITE (XXIII) = (XXI - XXII)"
                ' XXIII = XXI - XXII. Continuing the example gives 30 - 0 = 30. This value is kept
                ' in a global for use outside this module.
                glfExecucaoRestosPagarTOTAIS.FieldByName("VlTotaisRestosAPagar").AsCurrency = vlTotalRestosPagar_XXI - vlTotalRestosPagar_XXII
                glfTotalRestosPagarCancelados_XXIII = glfExecucaoRestosPagarTOTAIS.FieldByName("VlTotaisRestosAPagar").AsCurrency

                ' The copy into glfQUADRO_5_2020 happens only for XML or IA generation. It must
                ' come after both containers are complete.
                If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML OrElse glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA Then
                    subGerarContainer_Quadro5()
                End If

            End If

        Catch E As Exception
            ' Any exception is reported with style 16 (critical) and swallowed. Callers cannot
            ' tell from the return that the containers may be partly built.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    ''' <summary>
    ''' Copies both containers into glfQUADRO_5_2020 through subSomaValores. Column 0 holds the
    ''' label and columns 3 to 12 hold the ten value fields, in container order.
    ''' </summary>
    Private Sub subGerarContainer_Quadro5()

        Dim lint_NrLinha_glfQUADRO_5_2020 As Integer
        Try

            ' The walk over the shared global container with MoveFirst and MoveNext is bracketed
            ' by SaveIndex and LoadIndex.
            glfExecucaoRestosPagar.SaveIndex()
            glfExecucaoRestosPagar.MoveFirst()
            While Not glfExecucaoRestosPagar.EOF
                ' Only rows 1 to 5 set a new target row (nrLinha + 65, so 66 to 70) and write a
                ' label. Later rows keep the target at 70 and go to that same row without a label.
                ' For exercise 2023, 2023 goes to 66 and 2019 to 70, and 2018 down to 2013 also go
                ' to 70.
                If glfExecucaoRestosPagar.FieldByName("nrLinha").AsCurrency < 6 Then
                    lint_NrLinha_glfQUADRO_5_2020 = glfExecucaoRestosPagar.FieldByName("nrLinha").AsInteger + 65
                    subSomaValores(glfQUADRO_5_2020, 0, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("dsLinha").AsString, True)
                End If
                subSomaValores(glfQUADRO_5_2020, 3, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("vlMinimoASPS_m").AsCurrency, False)
                subSomaValores(glfQUADRO_5_2020, 4, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("vlAplicadoASPSNoExercicio_n").AsCurrency, False)
                subSomaValores(glfQUADRO_5_2020, 5, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("vlAplicadoAlemLimiteMinimo").AsCurrency, False)
                subSomaValores(glfQUADRO_5_2020, 6, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("vlTotalInscritoRPNoExercicio").AsCurrency, False)
                subSomaValores(glfQUADRO_5_2020, 7, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("vlRPNPInscritosIndevidamenteNoExercicioSemDispFinanceira").AsCurrency, False)
                subSomaValores(glfQUADRO_5_2020, 8, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("vlInscritosRPNoLimite").AsCurrency, False)
                subSomaValores(glfQUADRO_5_2020, 9, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("vlTotalRPPagos").AsCurrency, False)
                subSomaValores(glfQUADRO_5_2020, 10, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("vlTotalRPAPagos").AsCurrency, False)
                subSomaValores(glfQUADRO_5_2020, 11, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("vlTotalRPCanceladosOuPrescritos").AsCurrency, False)
                subSomaValores(glfQUADRO_5_2020, 12, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagar.FieldByName("vlDiferencaValorAplicadoAlemLimite_TotalRPCancelados").AsCurrency, False)

                glfExecucaoRestosPagar.MoveNext()
            End While
            glfExecucaoRestosPagar.LoadIndex()

            glfExecucaoRestosPagarTOTAIS.SaveIndex()
            glfExecucaoRestosPagarTOTAIS.MoveFirst()
            While Not glfExecucaoRestosPagarTOTAIS.EOF
                ' The totals continue after the last year row, so XXI, XXII and XXIII go to rows
                ' 71, 72 and 73. Their values are written only in column 12.
                lint_NrLinha_glfQUADRO_5_2020 = lint_NrLinha_glfQUADRO_5_2020 + 1
                subSomaValores(glfQUADRO_5_2020, 0, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagarTOTAIS.FieldByName("dsLinha").AsString, True)
                subSomaValores(glfQUADRO_5_2020, 12, lint_NrLinha_glfQUADRO_5_2020, glfExecucaoRestosPagarTOTAIS.FieldByName("VlTotaisRestosAPagar").AsCurrency, False)
                glfExecucaoRestosPagarTOTAIS.MoveNext()
            End While
            glfExecucaoRestosPagarTOTAIS.LoadIndex()

        Catch E As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try


    End Sub


    ''' <summary>
    ''' Adds one RF year record (parLinhasPesquisa, already positioned) into the current row of
    ''' glfExecucaoRestosPagar. If that year's V column is negative, its magnitude is added to the
    ''' ByRef running sum.
    ''' </summary>
    Private Sub subPreencheLinhaExecucaoRestoaAPagarQUadro5(ByVal parLinhasPesquisa As clsContainer,
                                                           ByRef parSomaValoresNegativos_ColunaV As Decimal)

        Dim lDblValorColunaT As Decimal
        Dim lDblValorColunaV As Decimal
        Dim lDblTotalInscritoRPNoLimiteMinimo_ColunaU As Decimal

        ' Most columns are added with += into the freshly inserted row. The exception is
        ' vlTotalRPAPagos, which is recomputed from the row's totals.
        glfExecucaoRestosPagar.FieldByName("vlMinimoASPS_m").AsCurrency += parLinhasPesquisa.FieldByName("vlMinimoAPSP").AsCurrency
        glfExecucaoRestosPagar.FieldByName("vlAplicadoASPSNoExercicio_n").AsCurrency += parLinhasPesquisa.FieldByName("vlAplicadoASPSNoExercicio").AsCurrency

        ' Column T is the excess of applied over minimum, clamped at zero. The clamped value is
        ' reused in U and V, so a shortfall never reduces them.
        lDblValorColunaT = parLinhasPesquisa.FieldByName("vlAplicadoASPSNoExercicio").AsCurrency - parLinhasPesquisa.FieldByName("vlMinimoAPSP").AsCurrency
        If lDblValorColunaT > 0 Then
            glfExecucaoRestosPagar.FieldByName("vlAplicadoAlemLimiteMinimo").AsCurrency += lDblValorColunaT
        Else
            lDblValorColunaT = 0
        End If
        glfExecucaoRestosPagar.FieldByName("vlTotalInscritoRPNoExercicio").AsCurrency += parLinhasPesquisa.FieldByName("vlInscrito").AsCurrency
        glfExecucaoRestosPagar.FieldByName("vlRPNPInscritosIndevidamenteNoExercicioSemDispFinanceira").AsCurrency += parLinhasPesquisa.FieldByName("vlIncritosIndevidamentNoExercicioSemDispFinanceira").AsCurrency

        ' Column U = inscribed - T - indevidos, added only when non-negative. For example,
        ' inscribed 300, T 100 and indevidos 20 give 180.
        lDblTotalInscritoRPNoLimiteMinimo_ColunaU = parLinhasPesquisa.FieldByName("vlInscrito").AsCurrency - lDblValorColunaT - parLinhasPesquisa.FieldByName("vlIncritosIndevidamentNoExercicioSemDispFinanceira").AsCurrency
        If lDblTotalInscritoRPNoLimiteMinimo_ColunaU < 0 Then
            glfExecucaoRestosPagar.FieldByName("vlInscritosRPNoLimite").AsCurrency += 0
        Else
            glfExecucaoRestosPagar.FieldByName("vlInscritosRPNoLimite").AsCurrency += lDblTotalInscritoRPNoLimiteMinimo_ColunaU
        End If
        glfExecucaoRestosPagar.FieldByName("vlTotalRPPagos").AsCurrency += parLinhasPesquisa.FieldByName("vTotalRPlPagos").AsCurrency
        glfExecucaoRestosPagar.FieldByName("vlTotalRPCanceladosOuPrescritos").AsCurrency += parLinhasPesquisa.FieldByName("vlTotalRPCanceladoPrescrito").AsCurrency

        ' A pagar = inscribed - paid - cancelled, taken from the row's accumulated totals. With
        ' inscribed 300, paid 150 and cancelled 130 this gives 20.
        glfExecucaoRestosPagar.FieldByName("vlTotalRPAPagos").AsCurrency = glfExecucaoRestosPagar.FieldByName("vlTotalInscritoRPNoExercicio").AsCurrency - glfExecucaoRestosPagar.FieldByName("vlTotalRPPagos").AsCurrency - glfExecucaoRestosPagar.FieldByName("vlTotalRPCanceladosOuPrescritos").AsCurrency


        ' Column V = T + indevidos - cancelled. It is added to the row even when negative. With T
        ' 100, indevidos 20 and cancelled 130, V is -10, and the running sum grows by 10.
        lDblValorColunaV = lDblValorColunaT + parLinhasPesquisa.FieldByName("vlIncritosIndevidamentNoExercicioSemDispFinanceira").AsCurrency - parLinhasPesquisa.FieldByName("vlTotalRPCanceladoPrescrito").AsCurrency
        glfExecucaoRestosPagar.FieldByName("vlDiferencaValorAplicadoAlemLimite_TotalRPCancelados").AsCurrency += lDblValorColunaV

        If lDblValorColunaV < 0 Then
            parSomaValoresNegativos_ColunaV = parSomaValoresNegativos_ColunaV + (-lDblValorColunaV)
        End If

    End Sub


End Module
