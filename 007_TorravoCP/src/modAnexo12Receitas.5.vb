' Produces a health spending report in two ways: a printing path that writes each section in a
' fixed order, and a path that fills nine section containers. Both public entry points first copy
' their arguments into module-level fields (scale factor, margins, comments, month range, unit
' group), because the query and print routines read those fields and not parameters. Before
' filling containers, a consortium check loads expense groups whose accounted amounts exceed what
' was paid, offers to list them to a spreadsheet, and lets filling go ahead only when none exist.
' The carried-over commitments table comes from one grouped query. For some states and output
' types, it also gets padded year rows and a row summing earlier years, and a total row is always
' appended.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Partial Public Module modAnexo12Receitas


    ''' <summary>
    ''' Rebuilds glfExecucaoRAP from scratch with seven fields and loads one row per emission year
    ''' of unprocessed carried-over health commitments. It may pad and aggregate years, then always
    ''' appends a Total row marked idTotalGeral = -1. Errors go to a message box and leave the
    ''' container in whatever state it had reached.
    ''' </summary>
    Private Sub subAlimentaExecucaoRAP()

        Dim vlSQL As String = ""
        Dim vldsTemp As String = ""

        Try
            ' Row label prefix; the padding and aggregation below strip this same literal to get
            ' the year back, so the two texts must stay identical.
            vldsTemp = "Inscritos em "

            glfExecucaoRAP = New clsContainer
            glfExecucaoRAP.AddField("idTotalGeral", enuContainerDataType.enuContainerDataTypeNumeric)

            glfExecucaoRAP.AddField("dsLinha", enuContainerDataType.enuContainerDataTypeString)
            glfExecucaoRAP.AddField("vlInscrito", enuContainerDataType.enuContainerDataTypeCurrency)
            glfExecucaoRAP.AddField("vlCanceladoPrescrito", enuContainerDataType.enuContainerDataTypeCurrency)
            glfExecucaoRAP.AddField("vlPago", enuContainerDataType.enuContainerDataTypeCurrency)
            glfExecucaoRAP.AddField("VlAPagar", enuContainerDataType.enuContainerDataTypeCurrency)
            glfExecucaoRAP.AddField("vlParcelaConsideradaNoLimite", enuContainerDataType.enuContainerDataTypeCurrency)
            ' Starts from an empty container before the query fills it.
            glfExecucaoRAP.DeleteAll()

            vlSQL = "SELECT"
            ' The label is built in SQL as prefix plus the four-digit year, e.g. 'Inscritos em
            ' 2022'; dtAnoInscricao is selected for the ORDER BY and has no field declared above.
            vlSQL &= "   " & funSQLAjustaString(vldsTemp) & " + cast((QuerySaldoRestosAPagarSaude.dtAnoEmissao) " & _
                                                                                     "as varchar(4))               AS dsLinha,"
            vlSQL &= "   QuerySaldoRestosAPagarSaude.dtAnoEmissao as dtAnoInscricao,"
            ' Coalesce turns a sum with no non-null values into 0, so the currency fields never
            ' receive NULL.
            vlSQL &= "   Coalesce(Sum(QuerySaldoRestosAPagarSaude.vlInscritoNaoProcessado), 0)                       " & _
                                                                                     "                                AS"
            vlSQL &= "   vlInscrito,"
            ' Cancelled amounts are net of cancellation reversals: 500 cancelled with 120 reversed
            ' yields 380.
            vlSQL &= "   Coalesce(Sum(QuerySaldoRestosAPagarSaude.vlCanceladoNaoProcessado" & _
                                                                                     " - QuerySaldoRestosAPagarSaude.vlEstornoCanceladoNaoProcessado)," & _
                                                                                     " 0)                                                          " & _
                                                                                     "                            AS"
            vlSQL &= "   vlCanceladoPrescrito,"
            vlSQL &= "   Coalesce(Sum(QuerySaldoRestosAPagarSaude.vlPagoNaoProcessado), 0) AS"
            vlSQL &= "   vlPago,"
            vlSQL &= "   Coalesce(Sum(QuerySaldoRestosAPagarSaude.vlAPagarNaoProcessado), 0" & _
                                                                                     ")                           AS"
            vlSQL &= "   VlAPagar,"
            ' This column repeats the inscribed sum, so for each year row it holds the same value
            ' as vlInscrito.
            vlSQL &= "   Coalesce(Sum(QuerySaldoRestosAPagarSaude.vlInscritoNaoProcessado), 0)         " & _
                                                                                     "                            AS"
            vlSQL &= "   vlParcelaConsideradaNoLimite"
            vlSQL &= " FROM"
            vlSQL &= "   (SELECT"
            vlSQL &= "      querysaldorestosapagar.dtanoemissao, vlinscritonaoprocessado, vlcanceladonaoprocessado, vlestornocanceladonaoprocessado, vlpagonaoprocessado, vlapagarnaoprocessado"
            vlSQL &= "    FROM"
            vlSQL &= "      QuerySaldoRestosAPagar"
            vlSQL &= "    WHERE"
            ' Only rows flagged as health spending and with financial availability flag 1 are
            ' counted.
            vlSQL &= "           QuerySaldoRestosAPagar.idGastosSaude = 1"
            vlSQL &= "       AND QuerySaldoRestosAPagar.iddispfinanceira = 1"
            'Se Não Consolidar pelo Grupo de Unidade Gestora
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                ' Applies only when the unit group is not consolidated and has a list. Parentheses
                ' are added only if the stored list lacks them, so '3,7' becomes '(3,7)' and
                ' '(3,7)' is used as is.
                vlSQL &= "    AND QuerySaldoRestosAPagar.CdUnidadeGestora in "
                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                    vlSQL &= "("
                End If
                vlSQL &= glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                    vlSQL &= ")"
                End If
            End If
            ' The cutoff is the last day of the final month in the movement year. With month 6 and
            ' year 2024, '6/01/2024' plus one month is July 1, and minus one day is June 30. The
            ' cast relies on the server reading the month first.
            vlSQL &= "       AND QuerySaldoRestosAPagar.dtMovimento <= Dateadd(d, -1, Dateadd(m, 1, Cast(Cast(" & glfnrMesFinal & " " & _
                                                                                     "AS VARCHAR(2)) + '/01/' +"
            vlSQL &= "                                                                                 " & _
                                                                                     "  Cast(dbo.Fc_dtanomovimento() AS VARCHAR(4)) AS"
            vlSQL &= "                                                                                 " & _
                                                                                     "  DATETIME))) "
            ' A movement row is kept if any of the four amounts is positive; all-zero or negative
            ' rows are dropped before grouping.
            vlSQL &= "       AND (vlInscritoNaoProcessado > 0 OR vlCanceladoNaoProcessado > 0 OR vlPagoNaoProcessado > 0 OR vlAPagar > 0)"
            vlSQL &= "       ) AS QuerySaldoRestosAPagarSaude"
            vlSQL &= " GROUP BY QuerySaldoRestosAPagarSaude.dtAnoEmissao"
            ' Years come newest first; the padding loop below does not depend on this because it
            ' scans every row.
            vlSQL &= " ORDER BY dtAnoInscricao DESC "

            CarregaSQL_Mvto(vlSQL, glfExecucaoRAP)

            ' Padding runs for MS with any output except IA (XML already satisfies 'not IA'), or
            ' for RO only with XML. In both cases the query must have returned fewer than five
            ' rows.
            If (((glbUFPrefeitura = "MS" And (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or _
                                              Not glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA)) Or _
                                              (glbUFPrefeitura = "RO" And glfTipoGeracao = _
                                              enuAnexosTipoGeracao.eGeracaoXML)) And _
                                              glfExecucaoRAP.Count < 5) Then
                Dim vllocAno As Short
                ' Walks the five years from glbExercicio down to glbExercicio - 4, e.g. 2024 to
                ' 2020. Each year not found among the labels gets a zero row, so the table shows
                ' all five recent years.
                For vllocAno = (glbExercicio) To (glbExercicio - 4) Step -1
                    Dim vlBlnIncluir As Boolean
                    vlBlnIncluir = True
                    glfExecucaoRAP.MoveFirst()
                    Do While Not glfExecucaoRAP.EOF
                        ' The stripped label is compared with the Short year through Option Strict
                        ' Off conversion, so '2022' equals 2022. Zero rows inserted for earlier
                        ' years in this loop are scanned too.
                        If Replace(glfExecucaoRAP.FieldByName("dsLinha").AsString, "Inscritos em ", "") = vllocAno Then
                            vlBlnIncluir = False
                            Exit Do
                        End If
                        glfExecucaoRAP.MoveNext()
                    Loop
                    If vlBlnIncluir Then
                        glfExecucaoRAP.Insert()
                        glfExecucaoRAP.FieldByName("idTotalGeral").AsInteger = 0
                        glfExecucaoRAP.FieldByName("dsLinha").AsString = "Inscritos em " & vllocAno
                        glfExecucaoRAP.FieldByName("vlInscrito").AsCurrency = 0
                        glfExecucaoRAP.FieldByName("vlCanceladoPrescrito").AsCurrency = 0
                        glfExecucaoRAP.FieldByName("vlPago").AsCurrency = 0
                        glfExecucaoRAP.FieldByName("VlAPagar").AsCurrency = 0
                        glfExecucaoRAP.FieldByName("vlParcelaConsideradaNoLimite").AsCurrency = 0
                    End If
                Next
                ' Sums every row whose year is earlier than glbExercicio - 4 into one extra row.
                ' With 2024, rows for 2019 and before are added up, while 2020 to 2024 stay as
                ' their own rows. The older individual rows are not removed.
                Dim vlTorInscrito, vlTorCancelado, vlTorPago, vlTorAPagar, vltorParcelaNoLimite As Decimal
                vlTorInscrito = 0
                vlTorCancelado = 0
                vlTorPago = 0
                vlTorAPagar = 0
                vltorParcelaNoLimite = 0
                Dim vlAnoAnterior As Short
                vlAnoAnterior = (glbExercicio - 4)
                glfExecucaoRAP.MoveFirst()
                Do While Not glfExecucaoRAP.EOF
                    If Replace(glfExecucaoRAP.FieldByName("dsLinha").AsString, "Inscritos em ", "") < vlAnoAnterior Then
                        vlTorInscrito = vlTorInscrito + glfExecucaoRAP.FieldByName("vlInscrito").AsCurrency
                        vlTorCancelado = vlTorCancelado + glfExecucaoRAP.FieldByName("vlCanceladoPrescrito").AsCurrency
                        vlTorPago = vlTorPago + glfExecucaoRAP.FieldByName("vlPago").AsCurrency
                        vlTorAPagar = vlTorAPagar + glfExecucaoRAP.FieldByName("vlAPagar").AsCurrency
                        vltorParcelaNoLimite = vltorParcelaNoLimite + glfExecucaoRAP.FieldByName("vlParcelaConsideradaNoLimite").AsCurrency
                    End If
                    glfExecucaoRAP.MoveNext()
                Loop
                ' The aggregate row is appended even when no older year exists, and then it
                ' carries zeros.
                glfExecucaoRAP.Insert()
                glfExecucaoRAP.FieldByName("idTotalGeral").AsInteger = 0
                glfExecucaoRAP.FieldByName("dsLinha").AsString = "Inscritos em Exercicios Anteriores ao " & _
                                                                           "Referência " & glbExercicio & "  ( 5 anos anteriores)"
                glfExecucaoRAP.FieldByName("vlInscrito").AsCurrency = vlTorInscrito
                glfExecucaoRAP.FieldByName("vlCanceladoPrescrito").AsCurrency = vlTorCancelado
                glfExecucaoRAP.FieldByName("vlPago").AsCurrency = vlTorPago
                glfExecucaoRAP.FieldByName("VlAPagar").AsCurrency = vlTorAPagar
                glfExecucaoRAP.FieldByName("vlParcelaConsideradaNoLimite").AsCurrency = vltorParcelaNoLimite
            End If

            ' The Total row takes each column's Sum over the container. It is the only row flagged
            ' -1; padded and aggregate rows use 0.
            glfExecucaoRAP.Insert()
            glfExecucaoRAP.FieldByName("idTotalGeral").AsInteger = -1
            glfExecucaoRAP.FieldByName("dsLinha").AsString = "Total"
            glfExecucaoRAP.FieldByName("vlInscrito").AsCurrency = glfExecucaoRAP.FieldByName("vlInscrito").Sum
            glfExecucaoRAP.FieldByName("vlCanceladoPrescrito").AsCurrency = glfExecucaoRAP.FieldByName("vlCanceladoPrescrito").Sum
            glfExecucaoRAP.FieldByName("vlPago").AsCurrency = glfExecucaoRAP.FieldByName("vlPago").Sum
            glfExecucaoRAP.FieldByName("VlAPagar").AsCurrency = glfExecucaoRAP.FieldByName("VlAPagar").Sum
            glfExecucaoRAP.FieldByName("vlParcelaConsideradaNoLimite").AsCurrency = _
            glfExecucaoRAP.FieldByName("vlParcelaConsideradaNoLimite").Sum

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err), mdtTipoMensagem.mdtTipoMensagemErroForm)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the report's section containers. It stores arguments in module fields, builds the XML
    ''' container for XML or IA output, and then, if the consortium check passes, fills the nine
    ''' sections in order.
    ''' </summary>
    Public Sub subImprimeRelatorio12_Stimulsoft( _
    ByVal clsGrupoUnidadeGestora As objGrupoUnidadeGestora, _
    ByVal parNrMesInicial As Short, _
     ByVal parnrMesFinal As Short, _
     ByVal parVlDifExecutadoLimiteMinConst As Decimal, _
     ByVal parnrSaltoLinhas As Short, _
     ByVal pardsComentario1 As String, _
     ByVal pardsComentario2 As String, _
     ByVal pardsComentario3 As String, _
     ByVal parnrMargemSuperior As Short, _
     ByVal parnrMargemEsquerda As Short, _
     ByVal paridImprimeRodape As String, _
     ByVal parCdRelatorio As Short, _
    ByVal parMilhares As Boolean, parCdUG As String, ByVal parTipoGeracao As enuAnexosTipoGeracao)

        Dim AuxWHERE As String = ""

        glfTipoGeracao = parTipoGeracao

        ' locValor is the scale factor for amounts: 1000 when values are shown in thousands, 1
        ' otherwise.
        If parMilhares Then
            locValor = 1000
        Else
            locValor = 1
        End If
        loccdRelatorio = parCdRelatorio
        locnrSaltoLinhas = parnrSaltoLinhas
        locdsComentario1 = pardsComentario1
        locdsComentario2 = pardsComentario2
        locdsComentario3 = pardsComentario3
        locnrMargemSuperior = parnrMargemSuperior
        locnrMargemEsquerda = parnrMargemEsquerda
        locidImprimeRodape = paridImprimeRodape

        ' Runs for XML and IA output only, before the month range and unit group are assigned
        ' below.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA Then subMontaContainerXMLAnexo12Receitas()

        glfNrMesInicial = parNrMesInicial
        glfnrMesFinal = parnrMesFinal

        ' The unit group and month range must be set before the consortium check, because the
        ' check's query reads glfGrupoUnidadeGestora and glfnrMesFinal.
        glfGrupoUnidadeGestora = clsGrupoUnidadeGestora

        ' Nothing is filled when inconsistent consortium expenses exist, whether or not the user
        ' listed them, or when the check raised an error.
        If funVerificaImprimeDespesasInconsistentesConsorcioMod12() Then

            Dim vlDatIni As Date, vlDatFim As Date

            ' The period starts on the first day of the initial month of glbExercicio. The end
            ' comes from fugRetornaUltimoDiaMes applied to the first day of the final month.
            vlDatIni = CDate6("01/" & glfNrMesInicial & "/" & glbExercicio)
            vlDatFim = fugRetornaUltimoDiaMes("01/" & glfnrMesFinal & "/" & glbExercicio)

            AuxWHERE = fugPublicaTB(AuxWHERE, glbExercicio, 4, 5, 12, vlDatIni, vlDatFim, glfGrupoUnidadeGestora.cdGrupoUnidadeGestora)

            ' Sections are filled in a fixed order. Sections 2 and 8 take the final month as an
            ' argument; the others rely on module fields or receive Nothing.
            subAlimentaContainerReceitasResultantesImpostos_Quadro1(Nothing)
            subAlimentaContainerDespesaASPSPorSubFuncaoCatEconomica_Quadro2(parnrMesFinal)
            subAlimentaContainerApuracaoCumprimentoLimiteMinimoASPS_Quadro3(Nothing)
            subAlimentaContainerControleValorMinimoNaoCumpridoExerciciosAnteriores_Quadro4(Nothing)
            subAlimentaContainerExecucaoRestosPagar_Quadro5(Nothing)
            subAlimentaContainerControleRestosPagarCanceladosAplicadosDispCaixa_Quadro6(Nothing)
            subAlimentaContainerReceitasAdicionaisFinanciamentoSaudeNaoComputadasMinimo_Quadro7()
            subAlimentaContainerDespesasSaudeSubFuncaoCatEconomicaComputadas_Quadro8(parnrMesFinal)
            subAlimentaContainerDespesasTotaisSaudeExecutadasRecPropriosTransferidosOutrosEntes_Quadro9()

        End If
    End Sub

    ''' <summary>
    ''' Printing entry point. It stores arguments the same way as the container path, also keeps the
    ''' minimum-limit difference, and resets glfQuadroXML to -1. It prints the sections in this
    ''' order only when funInicializaRelatorio succeeds.
    ''' </summary>
    Public Sub subImprimeRelatorio12( _
    ByVal clsGrupoUnidadeGestora As objGrupoUnidadeGestora, _
    ByVal parNrMesInicial As Short, _
     ByVal parnrMesFinal As Short, _
     ByVal parVlDifExecutadoLimiteMinConst As Decimal, _
     ByVal parnrSaltoLinhas As Short, _
     ByVal pardsComentario1 As String, _
     ByVal pardsComentario2 As String, _
     ByVal pardsComentario3 As String, _
     ByVal parnrMargemSuperior As Short, _
     ByVal parnrMargemEsquerda As Short, _
     ByVal paridImprimeRodape As String, _
     ByVal parCdRelatorio As Short, _
    ByVal parMilhares As Boolean, parCdUG As String, ByVal parTipoGeracao As enuAnexosTipoGeracao)

        glfTipoGeracao = parTipoGeracao

        If parMilhares Then
            locValor = 1000
        Else
            locValor = 1
        End If
        loccdRelatorio = parCdRelatorio
        locnrSaltoLinhas = parnrSaltoLinhas
        locdsComentario1 = pardsComentario1
        locdsComentario2 = pardsComentario2
        locdsComentario3 = pardsComentario3
        locnrMargemSuperior = parnrMargemSuperior
        locnrMargemEsquerda = parnrMargemEsquerda
        locidImprimeRodape = paridImprimeRodape


        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA Then subMontaContainerXMLAnexo12Receitas()

        glfNrMesInicial = parNrMesInicial
        glfnrMesFinal = parnrMesFinal
        glfVlDifExecutadoLimiteMinConst = parVlDifExecutadoLimiteMinConst
        glfQuadroXML = -1
        If funInicializaRelatorio(clsGrupoUnidadeGestora, parMilhares) Then

            ' Column widths are adjusted only for screen output.
            If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela Then subAjustaTamanhoColunas()
            subImprimeReceitasApuracaoSaude()
            subImprimeReceitasAdicionaisSaude()
            subImprimeDespesasAcoesSaude()
            subImprimeDespesasSaudeNaoComputadas()
            subImprimePercentuaisDiferencas()
            subImprimeExecucaoRAP()
            subImprimeControleRAPCancelados()
            subImprimeDifLimiteNaoCumprido()
            subImprimeDespesasPorSubfuncao()
            subImprimeFontes()
            ' The closing comment, which takes parCdUG, is left out for IA output; every other
            ' output gets it before the report is finalised.
            If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then subImprimeComentarioFinal(parCdUG)
            subAjustaFinalizaRelatorio()
        End If
    End Sub

    ''' <summary>
    ''' Applies page setup and closes the spreadsheet, but only for screen output; other outputs
    ''' pass through unchanged. The last value passed to supXLSAjustaPagina is 68 when the final
    ''' month is 12 and 75 otherwise.
    ''' </summary>
    Private Sub subAjustaFinalizaRelatorio()

        Try

            Dim vlFim As Byte

            If Val(glfnrMesFinal) = 12 Then
                vlFim = 68
            Else
                vlFim = 75
            End If

            If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela Then

                supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, _
                glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, vlFim)

                supXLSFinalizaRelatorio(glbQuebraPagina)
            End If


        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err), mdtTipoMensagem.mdtTipoMensagemErroForm)
        End Try

    End Sub

    ''' <summary>
    ''' Finds consortium expenses whose accounted amounts exceed what was paid. They are grouped by
    ''' unit and expense up to glfnrMesFinal and copied into glfDespesasInconsistentesConsorcio,
    ''' which the caller must have created beforehand.
    ''' </summary>
    Private Sub subCarregaPrestacaoContasConsorcioNegativo()
        Dim vlSQL As String = ""
        Dim vlContainer As New clsContainer
        Try

            vlSQL &= " SELECT "
            vlSQL &= "   *"
            vlSQL &= " FROM"
            vlSQL &= "   (SELECT"
            vlSQL &= "      cdUnidadeGestora,"
            vlSQL &= "      cdDespesa,"
            vlSQL &= "      SUM(VLPAGO) as vlPago,  "  ' Valor Pago
            vlSQL &= "      SUM(VlPrestacaoContaRecAntecipados) AS VlPrestacaoContaRecAntecipados, "
            vlSQL &= "      SUM(VlPrestacaoContaRF) AS VlPrestacaoContaRF, "
            ' Pending equals paid minus both accounting amounts, e.g. 100 - (80 + 30) = -10.
            vlSQL &= "      SUM((vlPago - (VlPrestacaoContaRecAntecipados + VlPrestacaoContaRF))) AS VlPrestacaoContaPendente "
            vlSQL &= "    FROM"
            vlSQL &= "      DATAVIEW_SALDO_DESPESA_CONSORCIO "
            vlSQL &= "    WHERE nrMes <= " & glfnrMesFinal
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                ' The group list is concatenated as stored, so it must already carry its own
                ' parentheses for the IN clause to parse.
                vlSQL &= " AND cdUnidadeGestora in " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            vlSQL &= "    GROUP BY cdUnidadeGestora, cdDespesa) AS PrestacaoContasPendente"
            ' Only groups with a negative pending value are kept. The -10 example above is
            ' returned, while a group paid 100 with 60 + 40 accounted (pending 0) is not.
            vlSQL &= " WHERE (vlPago - (VlPrestacaoContaRecAntecipados + VlPrestacaoContaRF)) < 0"

            CarregaSQL_Mvto(vlSQL, vlContainer)

            ' The target is loaded only when rows came back; otherwise it stays as the caller
            ' created it, with Count 0.
            If Not vlContainer.EOF Then

                glfDespesasInconsistentesConsorcio.LoadFromContainer(vlContainer)
            End If

            vlContainer = Nothing

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err), mdtTipoMensagem.mdtTipoMensagemErroForm)
        End Try

    End Sub

    ''' <summary>
    ''' Writes a spreadsheet with one six-column row per inconsistent consortium expense. It reads
    ''' glfDespesasInconsistentesConsorcio, so it must run before the caller sets that container to
    ''' Nothing.
    ''' </summary>
    Private Sub subListaDespesasInconsistentesConsorcioPublico()
        Dim vlSQL As String = ""
        Try

            locFonteXLS = 7

            ' Here vlSQL holds page layout tags, not a query: margins, orientation, a right header
            ' with page count, date and time, and a left footer. These tags are handed to the
            ' report start-up calls.
            vlSQL = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:08>"
            vlSQL &= "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & _
                                                                    "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA> "
            vlSQL &= "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">"
            vlSQL &= ">"

            Dim vldatInicio As Date, vldatFim As Date

            vldatInicio = CDate6("01/" & glfNrMesInicial & "/" & glbExercicio)
            vldatFim = fugRetornaUltimoDiaMes("01/" & glfNrMesInicial & "/" & glbExercicio)

            ' vlSQL is replaced by what fugPublicaTB returns for this year, period and unit group.
            vlSQL = fugPublicaTB(vlSQL, glbExercicio, 4, 5, 12, vldatInicio, vldatFim, glfGrupoUnidadeGestora.cdGrupoUnidadeGestora)

            ' If either start-up step fails, the listing ends without writing any cells.
            If Not FugPublicarAssinantesRelatorio(loccdRelatorio, glfGrupoUnidadeGestora.cdGrupoUnidadeGestora, _
                                                 enuTipoSaidaRelatorio.enuExcel, vlSQL) Then Exit Sub

            If Not supXLSInicializaRelatorio(loccdRelatorio, vlSQL) Then Exit Sub

            supXLSTratadorEventos(New clsXLSTrataEventos)

            Dim locnrLinha As Integer

            ' Output starts at row 2. The title and subtitle each span columns 1 to 6, with two
            ' lines skipped after each, and a bordered header row comes before the data.
            locnrLinha = 2

            subXLSImprimeCelula(glbGenericas.NomeCliente & "-" & glbUFPrefeitura, locnrLinha, 1, "C")

            subXLSAgrupaCelulas(locnrLinha, 1, locnrLinha, 6)

            subXLSPulaLinha(2, locnrLinha)

            subXLSAgrupaCelulas(locnrLinha, 1, locnrLinha, 6)

            subXLSImprimeCelula("Prestações de Conta Inconsistentes - Consórcio Público", locnrLinha, 1, "C")

            subXLSPulaLinha(2, locnrLinha)

            subXLSImprimeCelula("Unidade Gestora", locnrLinha, 1, "D", locFonteXLS)
            subXLSImprimeCelula("Despesa", locnrLinha, 2, "D", locFonteXLS)
            subXLSImprimeCelula("Pago", locnrLinha, 3, "D", locFonteXLS)
            subXLSImprimeCelula("Prestação de Contas Automático", locnrLinha, 4, "D", locFonteXLS)
            subXLSImprimeCelula("Prestação de Contas Manual", locnrLinha, 5, "D", locFonteXLS)
            subXLSImprimeCelula("Pendente de Prestação de Contas", locnrLinha, 6, "D", locFonteXLS)

            subXLSPoeBordas(locnrLinha, 1, locnrLinha, 6)

            subXLSPulaLinha(1, locnrLinha)

            ' Writes one row per record; the four amount columns use locMascaraXLS as their number
            ' mask.
            glfDespesasInconsistentesConsorcio.MoveFirst()
            Do While Not glfDespesasInconsistentesConsorcio.EOF

                subXLSImprimeCelula(glfDespesasInconsistentesConsorcio.FieldByName("cdUnidadeGestora").AsInteger, _
                  locnrLinha, 1, "D", locFonteXLS)

                subXLSImprimeCelula(glfDespesasInconsistentesConsorcio.FieldByName("cdDespesa").AsInteger, _
                    locnrLinha, 2, "D", locFonteXLS)

                subXLSImprimeCelula(glfDespesasInconsistentesConsorcio.FieldByName("vlPago").AsCurrency, _
                    locnrLinha, 3, "D", locFonteXLS, , , , , , locMascaraXLS)


                subXLSImprimeCelula(glfDespesasInconsistentesConsorcio.FieldByName("VlPrestacaoContaRecAntecipados").AsCurrency, _
                    locnrLinha, 4, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula(glfDespesasInconsistentesConsorcio.FieldByName("VlPrestacaoContaRF").AsCurrency, _
                    locnrLinha, 5, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSImprimeCelula(glfDespesasInconsistentesConsorcio.FieldByName("VlPrestacaoContaPendente").AsCurrency, _
                    locnrLinha, 6, "D", locFonteXLS, , , , , , locMascaraXLS)

                subXLSPoeBordas(locnrLinha, 1, locnrLinha, 6, XL_BORDAEXTERNA.xlBordaExternaNenhuma)

                subXLSPulaLinha(1, locnrLinha)

                glfDespesasInconsistentesConsorcio.MoveNext()
            Loop

            ' After the loop the row counter sits one past the last record, so locnrLinha - 1 is
            ' the last data row and gets the medium outer border.
            ' funVerificaImprimeDespesasInconsistentesConsorcioMod12 calls this listing only when
            ' Count > 0.
            subXLSPoeBordas(locnrLinha - 1, 1, locnrLinha - 1, 6, XL_BORDAEXTERNA.xlBordaExternaContornoMedia, 2, 0, _
                            XL_BORDAINTERNA.xlBordaInternaNenhuma)

            ' Fixed widths for the six columns, in the same order as the header cells.
            subXLSAjustaColuna(1, 13)
            subXLSAjustaColuna(2, 9)
            subXLSAjustaColuna(3, 17)
            subXLSAjustaColuna(4, 18)
            subXLSAjustaColuna(5, 18)
            subXLSAjustaColuna(6, 18)

            supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, _
                    glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 90)

            supXLSFinalizaRelatorio(glbQuebraPagina)

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err), mdtTipoMensagem.mdtTipoMensagemErroForm)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when no inconsistent consortium expenses are found. When some exist, the
    ''' user may list them (answer 6 is Yes), but the result stays False either way. An exception
    ''' also leaves False.
    ''' </summary>
    Public Function funVerificaImprimeDespesasInconsistentesConsorcioMod12() As Boolean

        Dim vlRetorna As Boolean = False

        Try

            ' Created here because subCarregaPrestacaoContasConsorcioNegativo loads into this
            ' container and does not create it; it is set to Nothing again before returning.
            glfDespesasInconsistentesConsorcio = New clsContainer

            subCarregaPrestacaoContasConsorcioNegativo()

            If glfDespesasInconsistentesConsorcio.Count > 0 Then
                If supFMsgBox("Foram encontradas despesas com prestações de conta (consórcio público) inconsistentes. Deseja listar? ", _
                               mdtTipoMensagem.mdtTipoMensagemConfirmacao, 0) = 6 Then

                    subListaDespesasInconsistentesConsorcioPublico()
                End If
            Else
                vlRetorna = True
            End If

            glfDespesasInconsistentesConsorcio = Nothing

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err), mdtTipoMensagem.mdtTipoMensagemErroForm)
        End Try

        Return vlRetorna

    End Function

End Module
