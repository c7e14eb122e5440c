' Builds and shows the Stimulsoft financial balance report (Anexo 13) from one container of
' balance rows that are already computed. The entry sub creates the report object and fills its
' header variables. It then calls builders that copy selected rows into the module's global report
' containers and register each one with the report by name, after which the report is shown.
' Source rows are addressed by cdGrupo and cdSubGrupo codes: each section first writes a title row
' from the group's total row, then walks the container again for that group's detail rows.
' Positive amounts are divided by the thousands divisor, while zero and negative amounts are
' copied unscaled.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIXFinanceiraDados = GARMETIX.Financeira.Dados

Partial Public Module modAnexo13

    ''' <summary>
    ''' Entry point that assembles and displays the report. parContainerDadosBalanco must already
    ''' hold the computed balance rows, since this sub only formats and copies them. Any exception
    ''' is caught and shown as a translated message box rather than propagated, and a failed signer
    ''' publication returns silently, so the caller cannot tell whether the report was shown.
    ''' </summary>
    Public Sub sugImprimeBalancoFinanceiro_Stimulsoft(parCdRelatorio As Short, ByRef parNrPaginaInicial As Integer, parMesInicial As Date, parMesFinal As Date, pardsUnidadegestora As String, parAgrupaDespesa As enuAgrupaDespesa, parBalanco As Boolean, parUsaMilhares As Boolean,
                                                      parUsaColunaExercAnt As Boolean, parListarQuadro02 As Boolean, parCdUG As Short, parMoedaUtilizaCotacao As Boolean, parCodigoMoeda As Short, parCotacaoMoedaMedia As Double,
                                                      parCotacaoMoedaFechamento As Double, pardtFechamento As Date, parContainerDadosBalanco As clsContainer, Optional parModeloAnexo As enumModeloAnexo13 = enumModeloAnexo13.enuModeloPCASP, Optional parTipoGeracao As enuAnexosTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela)
        Dim strParam As String = ""
        Dim CdRelatorio As Short
        Dim UGestora As Short
        Dim UGestoraInicio As Short
        Dim UGestoraFim As Short
        Dim FiltrosUsadosUG As String = ""
        Dim FiltrosUsadosFonte As String = ""
        Dim FiltrosUsadosOP As String = ""
        Dim StUG As String = ""
        Dim FonteInicial As Short
        Dim FonteFim As Short
        Dim OPInicial As Short
        Dim OPFim As Short
        Dim sFonte As String = ""
        Dim DsUG As String
        Dim ListaUgs As List(Of Short)
        Dim MesInicial As Date
        Dim MesFinal As Date
        Dim strDescricaoPeriodo As String
        Dim RelAnual As Boolean
        Dim strSimboloMoeda As String
        Dim objProgressoImp As clsProgresso = New clsProgresso
        Dim strDirBaseApp As String
        Dim intCdTipoCargo As Integer
        Dim strMilhar As String
        Dim FormatoMilhar As Short
        Dim strDescricaoAG As String = ""
        Dim strDescricaoElemento As String = ""

        Try
            ' FormatoMilhar starts at 1, so unless AtribuirFormatoMilharBalancoFinanceiro changes
            ' it, amounts are divided by 1 and printed unscaled. The value it holds after that
            ' call is passed to the section builders as parValor.
            FormatoMilhar = 1
            Call AtribuirFormatoMilharBalancoFinanceiro(parUsaMilhares, strMilhar, FormatoMilhar)
            ' Must run before the builders below, because they only append rows to the module's
            ' global containers with Insert and never clear them themselves.
            subInicializaContainer_Anexo13()
            '=== Inicializando os parâmetros ===
            CdRelatorio = parCdRelatorio
            FiltrosUsadosUG = ""
            FiltrosUsadosFonte = ""
            FiltrosUsadosOP = ""
            strDescricaoPeriodo = CStr(RetornarDescricaoPeriodo(parMesInicial, parMesFinal))
            strSimboloMoeda = ImprimeSimboloMoeda(parCodigoMoeda, parUsaMilhares)

            AtribuirParametrosRelatorio(CdRelatorio, UGestora, FiltrosUsadosUG, FiltrosUsadosFonte, FiltrosUsadosOP, StUG, UGestoraInicio, UGestoraFim)
            MesInicial = parMesInicial
            MesFinal = parMesFinal

            'esconde barra de progresso
            objProgressoImp.EscondeJanela()

            '=== Cria o objeto relatório ===
            If parMoedaUtilizaCotacao = False Then
                ' strParam is built only when no currency quotation is used. With a quotation it
                ' stays empty, and that empty string is what reaches
                ' FugPublicarAssinantesRelatorio and the report's Parametros.
                strParam = fugPublicaTB(strParam, CShort(glbExercicio), 4, 6, 12, MesInicial, MesFinal, parCdUG)
            End If

            ' The average and closing quotation rates are forwarded only when
            ' parMoedaUtilizaCotacao is set; otherwise both go as 0. The report is created from
            ' the named template in landscape orientation.
            glfRel = fugCreateDevReport(CdRelatorio, "IPC06-Anexo-13-Balanco-Financeiro.mrt",
                                                 parCdUG, MesInicial, MesFinal, "",
                                                 enuOrientacao.enuPaisagem, False, If(parMoedaUtilizaCotacao, parCotacaoMoedaMedia, 0), If(parMoedaUtilizaCotacao, parCotacaoMoedaFechamento, 0), pardtFechamento)

            ' When signer publication returns False, the sub returns before any variable or
            ' section is set, so the report is never shown and no message is raised here.
            If FugPublicarAssinantesRelatorio(glfRel, CdRelatorio, parCdUG, strParam) = False Then
                Exit Sub
            End If

            'Parâmetros
            glfRel.Parametros = strParam

            'Variáveis internas
            glfRel.ConfiguraVariavel("nmRelatorio", If(parBalanco, "BALANÇO FINANCEIRO", "BALANCETE FINANCEIRO"))
            ' parNrPaginaInicial is declared ByRef but is only read here, so the caller's page
            ' number is not advanced by this sub.
            glfRel.ConfiguraVariavel("nrPaginaInicial", parNrPaginaInicial)
            glfRel.ConfiguraVariavel("AnoExercicio", glbExercicio)
            ' The template receives flags as the strings "1" or "0" rather than Booleans.
            ' ImprimeQuadroAnexo mirrors parListarQuadro02, which also decides whether
            ' subGeraQuadroAnexo inserts any rows.
            glfRel.ConfiguraVariavel("ImprimeQuadroAnexo", If(parListarQuadro02 = True, "1", "0"))
            ' The unit code is zero-padded to four digits, so code 7 with description X prints as
            ' "0007 - X".
            glfRel.ConfiguraVariavel("dsUnidadeGestora", VB6Methods.Format6(parCdUG, "0000", 0, 0) & " - " & pardsUnidadegestora)
            'monta cabeçalho complementar
            glfRel.ConfiguraVariavel("nmCidadePrefeitura", glbnmPrefeitura)
            glfRel.ConfiguraVariavel("nmEstadoPrefeitura", glbnmEstado)
            glfRel.ConfiguraVariavel("dsPeriodoRel", VB6Methods.Format6(MesInicial, "DD/MM/YYYY", 0, 0) & " até " & VB6Methods.Format6(MesFinal, "DD/MM/YYYY", 0, 0))
            ' chkMilhares only tells the template the divisor as text ("1000" or "1"); the stored
            ' values are scaled separately by FormatoMilhar in the builders.
            glfRel.ConfiguraVariavel("chkMilhares", If(parUsaMilhares = True, "1000", "1"))
            glfRel.ConfiguraVariavel("ImprimeAnoAnterior", If(parUsaColunaExercAnt = True, "1", "0"))
            glfRel.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
            glfRel.ConfiguraVariavel("dsSimboloMoeda", strSimboloMoeda)
            'imagem cabeçalho estimulsoft
            Call AtribuirCaminhoFiguraRelatorio(strDirBaseApp)
            ' strDirBaseApp is only assigned through the call above, and whatever it holds
            ' afterwards becomes the logo path variable.
            glfRel.ConfiguraVariavel("dsCaminhoLogoTipo", strDirBaseApp)
            ' The two builders in this module both rewind the shared container with MoveFirst
            ' before every scan, so they do not depend on where a previous call left the cursor.
            Call subGeraIngressos(parContainerDadosBalanco, parUsaColunaExercAnt, RelAnual, FormatoMilhar, parAgrupaDespesa, parModeloAnexo)
            Call subGeraDispendios(parContainerDadosBalanco, parUsaColunaExercAnt, RelAnual, FormatoMilhar, parModeloAnexo)
            Call subGeraQuadroAnexo(parContainerDadosBalanco, parUsaColunaExercAnt, FormatoMilhar, parListarQuadro02)

            ' Reset before MostraRelatorio, the last step, so the default pointer is in place
            ' while the report is displayed.
            Screen6.MousePointer = MousePointerConstants.vbDefault
            objProgressoImp = Nothing

            glfRel.MostraRelatorio()

        Catch ex As Exception
            ' Err carries the details of whichever step threw, so the message reflects the failing
            ' call rather than a fixed text.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the outflow side of the balance, each part in its own global container registered
    ''' with glfRel: budget expense, granted financial transfers, extra-budget payments, the cash
    ''' balance (PCASP model only) and the grand total. A positive amount v is stored as v /
    ''' parValor, so 12500 with parValor 1000 becomes 12.5, while 0 and negative amounts such as
    ''' -12500 are copied as they are.
    ''' </summary>
    Public Sub subGeraDispendios(parContainerDadosBalanco As clsContainer, parUsaColunaExercAnt As Boolean, parRelAnual As Boolean, parValor As Short, Optional parModeloAnexo As enumModeloAnexo13 = enumModeloAnexo13.enuModeloPCASP)
        ' rotina que monta o resumo da despesa orçamentária
        glfDespesaOrcamentaria.Insert()
        glfDespesaOrcamentaria.FieldByName("Texto").AsString = "Despesa Orçamentária (VI)"
        glfDespesaOrcamentaria.FieldByName("ehTitulo").AsBoolean = True
        ' The title row copies its values from whatever row this call leaves the container on,
        ' here the total for group 5 subgroup 480. The same pattern repeats for each section
        ' below.
        Call sugPosicionaTotalGrupoBalancoFinan(5, 480, parContainerDadosBalanco)

        glfDespesaOrcamentaria.FieldByName("ValorAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, _
                                                                                     parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency))

        ' ValorAnterior is written only when the prior-year column is requested; otherwise the
        ' field keeps whatever value Insert gives it.
        If parUsaColunaExercAnt = True Then
            glfDespesaOrcamentaria.FieldByName("ValorAnterior").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor,
                                                                             parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency))
        End If

        parContainerDadosBalanco.MoveFirst()
        ' The scan starts at the first group 5 row found by Locate instead of the top. cdGrupo is
        ' still checked on every row, so rows of other groups after it are skipped rather than
        ' ending the loop.
        parContainerDadosBalanco.Locate("CdGrupo", CShort(5))
        Dim GrupoAtual As Short = parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger
        While parContainerDadosBalanco.EOF = False
            ' Subgroup 480 is excluded because its total already fed the title row; without this
            ' check the total would be listed twice.
            If parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 5 And parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 480 Then
                glfDespesaOrcamentaria.Insert()
                Dim TipoLinha As Short = parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger
                ' Descriptions ORDINÁRIA and VINCULADA, compared trimmed and upper-cased, become
                ' bold lines indented by five spaces. All other descriptions are trimmed flush
                ' left.
                If UCase(Trim(parContainerDadosBalanco.FieldByName("Texto").AsString)) = "ORDINÁRIA" Or UCase(Trim(parContainerDadosBalanco.FieldByName("Texto").AsString)) = "VINCULADA" Then
                    glfDespesaOrcamentaria.FieldByName("Negrito").AsBoolean = True
                    glfDespesaOrcamentaria.FieldByName("Texto").AsString = "     " & funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0)
                Else
                    glfDespesaOrcamentaria.FieldByName("Texto").AsString = Trim(funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0))
                End If
                ' Amounts are filled only for TipoLinha above 1 or for subgroups 460 and 470.
                ' Other lines, such as TipoLinha 1, appear as text-only headings with no values
                ' written.
                If parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 460 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 470 Then
                    glfDespesaOrcamentaria.FieldByName("ValorAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor,
                                                                                             parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency))
                    If parUsaColunaExercAnt = True Then
                        glfDespesaOrcamentaria.FieldByName("ValorAnterior").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor,
                                                                                         parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency))
                    End If
                End If
            End If
            parContainerDadosBalanco.MoveNext()

        End While

        ' The Name property and the key passed to AdicionaContainer are set to the same fixed
        ' string, which is the name the template's data source is bound to.
        glfDespesaOrcamentaria.Name = "DespesaOrcamentaria"
        glfRel.AdicionaContainer("DespesaOrcamentaria", glfDespesaOrcamentaria)

        ' rotina que monta o resumo de transferencias financeiras concedidas
        glfTransfFinanConcedida.Insert()
        glfTransfFinanConcedida.FieldByName("Texto").AsString = "Transferências Financeiras Concedidas (VII)"
        glfTransfFinanConcedida.FieldByName("ehTitulo").AsBoolean = True
        ' Group 20 subgroup 10 is the granted transfers total. Unlike the expense section, the
        ' scan below applies no bold or indentation to any row.
        Call sugPosicionaTotalGrupoBalancoFinan(20, 10, parContainerDadosBalanco)

        glfTransfFinanConcedida.FieldByName("ValorAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor,
                                                                                      parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency))
        If parUsaColunaExercAnt = True Then
            glfTransfFinanConcedida.FieldByName("ValorAnterior").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor,
                                                                              parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency))
        End If

        ' Each section restarts from MoveFirst because the previous scan left the cursor at EOF;
        ' without it the loop below would not run at all.
        parContainerDadosBalanco.MoveFirst()
        While parContainerDadosBalanco.EOF = False
            If parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 20 And parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 10 Then
                glfTransfFinanConcedida.Insert()
                glfTransfFinanConcedida.FieldByName("Texto").AsString = funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0)
                If parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1 Then
                    glfTransfFinanConcedida.FieldByName("ValorAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor,
                                                                                                 parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency))
                    If parUsaColunaExercAnt = True Then
                        glfTransfFinanConcedida.FieldByName("ValorAnterior").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor,
                                                                                             parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency))
                    End If
                End If
            End If
            parContainerDadosBalanco.MoveNext()
        End While

        glfTransfFinanConcedida.Name = "TransferenciaFinanceiraConcedida"
        glfRel.AdicionaContainer("TransferenciaFinanceiraConcedida", glfTransfFinanConcedida)

        ' rotina que monta o resumo de Pagamentos Extraorcamentários
        glfPagamentosExtra.Insert()
        glfPagamentosExtra.FieldByName("Texto").AsString = "Pagamentos Extraorçamentários (VIII)"
        glfPagamentosExtra.FieldByName("ehTitulo").AsBoolean = True
        ' For extra-budget payments the total row is group 65 subgroup 65, so the detail filter
        ' excludes subgroup 65 within group 65.
        Call sugPosicionaTotalGrupoBalancoFinan(65, 65, parContainerDadosBalanco)

        glfPagamentosExtra.FieldByName("ValorAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor,
                                                                                      parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency))
        If parUsaColunaExercAnt = True Then
            glfPagamentosExtra.FieldByName("ValorAnterior").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor,
                                                                              parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency))

        End If

        parContainerDadosBalanco.MoveFirst()
        While parContainerDadosBalanco.EOF = False
            If parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 65 And parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 65 Then
                ' Rows whose description is blank after trimming are dropped entirely, so they
                ' produce no empty line in this section.
                If Trim(parContainerDadosBalanco.FieldByName("Texto").AsString) <> "" Then
                    glfPagamentosExtra.Insert()
                    glfPagamentosExtra.FieldByName("Texto").AsString = funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0)

                    If parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1 And VB6Methods.Len6(parContainerDadosBalanco.FieldByName("Texto").AsString) > 0 Then
                        glfPagamentosExtra.FieldByName("ValorAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor,
                                                                                                parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency))
                        If parUsaColunaExercAnt = True Then
                            glfPagamentosExtra.FieldByName("ValorAnterior").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor,
                                                                                             parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency))
                        End If
                    End If
                End If
            End If
            parContainerDadosBalanco.MoveNext()

        End While

        glfPagamentosExtra.Name = "PagamentosExtraorcamentarios"
        glfRel.AdicionaContainer("PagamentosExtraorcamentarios", glfPagamentosExtra)

        ' rotina que monta o resumo de saldos em especie do exercicio atual
        If parModeloAnexo = enumModeloAnexo13.enuModeloPCASP Then

            glfSaldosEspecieAtu.Insert()
            ' parRelAnual picks the title: True gives "Saldo para o Exercício Seguinte (IX)" and
            ' False gives "Saldo do Período Atual".
            glfSaldosEspecieAtu.FieldByName("Texto").AsString = "Saldo " & If(parRelAnual, "para o Exercício Seguinte (IX)", "do Período Atual")
            glfSaldosEspecieAtu.FieldByName("ehTitulo").AsBoolean = True
            Call sugPosicionaTotalGrupoBalancoFinan(125, 125, parContainerDadosBalanco)

            glfSaldosEspecieAtu.FieldByName("ValorAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor,
                                                                                 parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency))
            If parUsaColunaExercAnt = True Then
                glfSaldosEspecieAtu.FieldByName("ValorAnterior").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor,
                                                                                      parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency))
            End If

            parContainerDadosBalanco.MoveFirst()


            While parContainerDadosBalanco.EOF = False
                If parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 125 And parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 125 Then
                    glfSaldosEspecieAtu.Insert()
                    glfSaldosEspecieAtu.FieldByName("Texto").AsString = funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0)
                    ' Amounts are written only when TipoLinha is exactly 2, which is stricter than
                    ' the greater-than-1 test used in the other sections.
                    If parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 2 Then
                        glfSaldosEspecieAtu.FieldByName("ValorAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor,
                                                                                             parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency))
                        If parUsaColunaExercAnt = True Then
                            glfSaldosEspecieAtu.FieldByName("ValorAnterior").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor,
                                                                                                 parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency))
                        End If
                    End If
                End If
                parContainerDadosBalanco.MoveNext()
            End While

        End If

        glfSaldosEspecieAtu.Name = "SaldoExercicioSeguinte"
        glfRel.AdicionaContainer("SaldoExercicioSeguinte", glfSaldosEspecieAtu)

        'Dispendios Total

        glfDispendiosTotal.Insert()
        Dim vlAtual, vlAnterior As Decimal
        ' The grand total is not read from a container row. sugTotalAnexo13_Dispendios computes it
        ' into these two locals, which start at 0, and they are then scaled with the same
        ' positive-only rule.
        Call sugTotalAnexo13_Dispendios(parContainerDadosBalanco, vlAtual, vlAnterior)

        glfDispendiosTotal.FieldByName("ValorAtual").AsCurrency = (If(vlAtual > 0, vlAtual / parValor, vlAtual))

        If parUsaColunaExercAnt = True Then
            glfDispendiosTotal.FieldByName("ValorAnterior").AsCurrency = (If(vlAnterior > 0, vlAnterior / parValor, vlAnterior))
        End If

        glfDispendiosTotal.Name = "DispendiosTotal"
        glfRel.AdicionaContainer("DispendiosTotal", glfDispendiosTotal)
    End Sub

    ''' <summary>
    ''' Fills quadro 02 (extra-budget receipts, group 3) with a value, a deduction and a balance for
    ''' each line, plus a closing TOTAL row taken from subgroup 447. When parListarQuadro02 is False
    ''' nothing is inserted, but the container is still registered; the caller passes the same flag
    ''' to the template as ImprimeQuadroAnexo.
    ''' </summary>
    Public Sub subGeraQuadroAnexo(parContainerDadosBalanco As clsContainer, parUsaColunaExercAnt As Boolean, parValor As Short, parListarQuadro02 As Boolean)

        ' rotina que monta quadro 02 - recebimentos extraorcamentários
        If parListarQuadro02 = True Then
            parContainerDadosBalanco.MoveFirst()
            Dim GrupoAtual As Short = parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger
            While parContainerDadosBalanco.EOF = False
                If parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 3 And parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 447 Then
                    glfQuadroAnexos.Insert()
                    Dim TipoLinha As Short = parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger
                    ' Ordinária and Vinculada rows are made bold, but both branches trim the
                    ' description, so unlike the expense section no indentation is added.
                    If UCase(Trim(parContainerDadosBalanco.FieldByName("Texto").AsString)) = "ORDINÁRIA" Or UCase(Trim(parContainerDadosBalanco.FieldByName("Texto").AsString)) = "VINCULADA" Then
                        glfQuadroAnexos.FieldByName("Negrito").AsBoolean = True
                        glfQuadroAnexos.FieldByName("Texto").AsString = Trim(funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0))
                    Else
                        glfQuadroAnexos.FieldByName("Texto").AsString = Trim(funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0))
                    End If
                    If parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1 Then
                        glfQuadroAnexos.FieldByName("ValorAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, _
                                                                                             parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency))
                        glfQuadroAnexos.FieldByName("VlQDDeducaoAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("VlQDDeducaoAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("VlQDDeducaoAtual").AsCurrency / parValor,
                                                                                              parContainerDadosBalanco.FieldByName("VlQDDeducaoAtual").AsCurrency))

                        ' The balance uses the already scaled values stored in the output row and
                        ' never goes below zero. With parValor 1000, ValorAtual 5000 and a
                        ' deduction of 2000 give 5 - 2 = 3, while 5000 against 7000 gives 0
                        ' instead of -2.
                        If glfQuadroAnexos.FieldByName("ValorAtual").AsCurrency - glfQuadroAnexos.FieldByName("VlQDDeducaoAtual").AsCurrency > 0 Then
                            glfQuadroAnexos.FieldByName("vlSaldoAtual").AsCurrency = glfQuadroAnexos.FieldByName("ValorAtual").AsCurrency - glfQuadroAnexos.FieldByName("VlQDDeducaoAtual").AsCurrency
                        Else
                            glfQuadroAnexos.FieldByName("vlSaldoAtual").AsCurrency = 0
                        End If

                        ' The prior-year value, deduction and balance follow the same scaling and
                        ' zero floor, and are left unwritten when the column is off.
                        If parUsaColunaExercAnt = True Then
                            glfQuadroAnexos.FieldByName("ValorAnterior").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor,
                                                                                          parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency))
                            glfQuadroAnexos.FieldByName("VlQDDeducaoAnt").AsCurrency = (If(parContainerDadosBalanco.FieldByName("VlQDDeducaoAnt").AsCurrency > 0, parContainerDadosBalanco.FieldByName("VlQDDeducaoAnt").AsCurrency / parValor,
                                                                                              parContainerDadosBalanco.FieldByName("VlQDDeducaoAnt").AsCurrency))

                            If glfQuadroAnexos.FieldByName("ValorAnterior").AsCurrency - glfQuadroAnexos.FieldByName("VlQDDeducaoAnt").AsCurrency > 0 Then
                                glfQuadroAnexos.FieldByName("vlSaldoAnterior").AsCurrency = glfQuadroAnexos.FieldByName("ValorAnterior").AsCurrency - glfQuadroAnexos.FieldByName("VlQDDeducaoAnt").AsCurrency
                            Else
                                glfQuadroAnexos.FieldByName("vlSaldoAnterior").AsCurrency = 0
                            End If
                        End If
                    End If
                End If
                parContainerDadosBalanco.MoveNext()
            End While

            ' TOTAL is appended after the detail rows, in bold with a top border. Its figures come
            ' from the group 3 subgroup 447 row, which the loop above skipped so that it is not
            ' listed twice.
            glfQuadroAnexos.Insert()
            glfQuadroAnexos.FieldByName("Texto").AsString = "TOTAL"
            glfQuadroAnexos.FieldByName("Negrito").AsBoolean = True
            glfQuadroAnexos.FieldByName("BordaSuperior").AsBoolean = True
            Call sugPosicionaTotalGrupoBalancoFinan(3, 447, parContainerDadosBalanco)

            glfQuadroAnexos.FieldByName("ValorAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, _
                                                                                 parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency))

            glfQuadroAnexos.FieldByName("VlQDDeducaoAtual").AsCurrency = (If(parContainerDadosBalanco.FieldByName("VlQDDeducaoAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("VlQDDeducaoAtual").AsCurrency / parValor,
                                                                                  parContainerDadosBalanco.FieldByName("VlQDDeducaoAtual").AsCurrency))
            ' The total balance uses the same rule as the detail lines: scaled value minus scaled
            ' deduction, replaced by 0 when the result is zero or negative.
            If glfQuadroAnexos.FieldByName("ValorAtual").AsCurrency - glfQuadroAnexos.FieldByName("VlQDDeducaoAtual").AsCurrency > 0 Then
                glfQuadroAnexos.FieldByName("vlSaldoAtual").AsCurrency = glfQuadroAnexos.FieldByName("ValorAtual").AsCurrency - glfQuadroAnexos.FieldByName("VlQDDeducaoAtual").AsCurrency
            Else
                glfQuadroAnexos.FieldByName("vlSaldoAtual").AsCurrency = 0
            End If
            If parUsaColunaExercAnt = True Then
                glfQuadroAnexos.FieldByName("ValorAnterior").AsCurrency = (If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor,
                                                                                  parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency))
                glfQuadroAnexos.FieldByName("VlQDDeducaoAnt").AsCurrency = (If(parContainerDadosBalanco.FieldByName("VlQDDeducaoAnt").AsCurrency > 0, parContainerDadosBalanco.FieldByName("VlQDDeducaoAnt").AsCurrency / parValor,
                                                                                  parContainerDadosBalanco.FieldByName("VlQDDeducaoAnt").AsCurrency))
                If glfQuadroAnexos.FieldByName("ValorAnterior").AsCurrency - glfQuadroAnexos.FieldByName("VlQDDeducaoAnt").AsCurrency > 0 Then
                    glfQuadroAnexos.FieldByName("vlSaldoAnterior").AsCurrency = glfQuadroAnexos.FieldByName("ValorAnterior").AsCurrency - glfQuadroAnexos.FieldByName("VlQDDeducaoAnt").AsCurrency
                Else
                    glfQuadroAnexos.FieldByName("vlSaldoAnterior").AsCurrency = 0
                End If
            End If
        End If
        ' Registered outside the If so that the QuadroAnexo dataset exists even when quadro 02 is
        ' not listed.
        glfQuadroAnexos.Name = "QuadroAnexo"
        glfRel.AdicionaContainer("QuadroAnexo", glfQuadroAnexos)

    End Sub
End Module
