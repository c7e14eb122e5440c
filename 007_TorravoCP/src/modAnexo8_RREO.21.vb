' Builds the data for the Anexo 8 RREO education-spending report and its supporting values. One
' routine rebuilds the module-level glfContainerIA by copying rows from ten section containers in
' a fixed order, adding two derived FUNDEB transfer rows after the revenue section. Another
' returns a fresh code/value container whose values are read when it is built. The printing
' routine first stores its parameters in module-level fields. It then has
' Siconfi_RREO_Anexo08Servico load the raw rows once, derive each section from them and run the
' Calcular steps in dependency order. Finally it feeds the results to the SIOPE and Anexo 14
' routines and, for model 1, to a report template.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Excel
Imports SULibrary.modSULIB
Imports SULibrary.clsString
Imports SULibrary.clsDataTempo
Imports GARMETIX.Financeira.Dados
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports System.Data.OleDb
Imports System.Globalization.CultureInfo
Imports GARMETIX.Financeira.Dominio.ArgumentosFiltragem
Imports GARMETIX.Financeira.Aplicacao.IASpool
Imports GARMETIX.Financeira.FM.Aplicacao
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Partial Public Module modAnexo8_RREO
#Region "Anexo 8 RREO - Foi transferido do relatorio de Demonstrativos Fiscais - VB"


    '----------------------------------------

    Public Sub funGeraContainerIA_Anexo08RREO(ByVal parReceitasEnsino As SULibrary.clsContainer, ByVal parDespesasFundeb As SULibrary.clsContainer, ByVal parDedIndicFundeb As SULibrary.clsContainer, ByVal parExercSubsequente As SULibrary.clsContainer,
     ByVal parManutencaoReceita As SULibrary.clsContainer, ByVal parManutencaoDespesa As SULibrary.clsContainer, ByVal parDeducoesConstit As SULibrary.clsContainer, ByVal parOutrasControle As SULibrary.clsContainer,
     ByVal parRestosAPagar As SULibrary.clsContainer, ByVal parFluxoFinanceiro As SULibrary.clsContainer '--U3
     )
        ' Collects the revenue rows whose dsLinha matches cAnexo08MDE_dsLinha12; later FieldByName
        ' reads on it take whichever of its records is current.
        Dim wcr9Bimestre As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wnrLinha, nrLinhaBaseRO As Int16

        wnrLinha = 0

        ' glfContainerIA is shared module state, so it is emptied first to keep rows from an
        ' earlier call from piling up.
        glfContainerIA.DeleteAll()

        ' Each iteration adds a blank record to glfContainerIA and fills it from the current
        ' source record, so the source order is kept.
        parReceitasEnsino.MoveFirst()
        While Not parReceitasEnsino.EOF
            glfContainerIA.Insert()
            glfContainerIA.LoadRecordFromContainer(parReceitasEnsino)
            ' The match is on the description text rather than the row number; with more than one
            ' match, wnrLinha ends with the number of the last one.
            If parReceitasEnsino.FieldByName("dsLinha").AsString = cAnexo08MDE_dsLinha12 Then
                wnrLinha = parReceitasEnsino.FieldByName("nrLinha").AsInteger
                wcr9Bimestre.Insert()
                wcr9Bimestre.LoadRecordFromContainer(parReceitasEnsino)
            End If
            parReceitasEnsino.MoveNext()
        End While


        glfContainerIA.Insert()
        glfContainerIA.FieldByName("nrLinha").AsInteger = wnrLinha + 1
        glfContainerIA.FieldByName("dsLinha").AsString = "[SE RESULTADO LÍQUIDO DA TRANSFERÊNCIA (12) > 0] = ACRÉSCIMO RESULTANTE DAS TRANSFERÊNCIAS DO FUNDEB"
        glfContainerIA.FieldByName("vlRealizadaBim").AsCurrency = If(glbUFPrefeitura <> "RO", wcr9Bimestre.FieldByName("vlRealizadaBim").AsCurrency, 0)

        glfContainerIA.Insert()
        glfContainerIA.FieldByName("nrLinha").AsInteger = wnrLinha + 2
        glfContainerIA.FieldByName("dsLinha").AsString = "[SE RESULTADO LÍQUIDO DA TRANSFERÊNCIA (12) < 0] = DECRÉSCIMO RESULTANTE DAS TRANSFERÊNCIAS DO FUNDEB"
        glfContainerIA.FieldByName("vlRealizadaBim").AsCurrency = If(glbUFPrefeitura <> "RO", wcr9Bimestre.FieldByName("vlRealizadaBim").AsCurrency, 0)

        If glbUFPrefeitura = "RO" Then
            nrLinhaBaseRO = wnrLinha + 1
            If wcr9Bimestre.FieldByName("vlPrevInicial").AsCurrency < 0 Then
                nrLinhaBaseRO = wnrLinha + 2
            End If

            ' Locate moves the current record to the chosen derived row, so the four assignments
            ' below overwrite that row instead of the last inserted one.
            glfContainerIA.Locate("nrLinha", nrLinhaBaseRO)
            glfContainerIA.FieldByName("vlPrevInicial").AsCurrency = wcr9Bimestre.FieldByName("vlPrevInicial").AsCurrency
            glfContainerIA.FieldByName("vlPrevAtualizada").AsCurrency = wcr9Bimestre.FieldByName("vlPrevAtualizada").AsCurrency
            glfContainerIA.FieldByName("vlRealizadaBim").AsCurrency = wcr9Bimestre.FieldByName("vlRealizadaBim").AsCurrency
            glfContainerIA.FieldByName("vlRealizadaPerc").AsCurrency = wcr9Bimestre.FieldByName("vlRealizadaPerc").AsCurrency
        End If

        ' The remaining sections are appended unchanged in this call order, which becomes their
        ' row order in glfContainerIA; their nrLinha values come from the source rows, not from
        ' wnrLinha.
        parDespesasFundeb.MoveFirst()
        While Not parDespesasFundeb.EOF
            glfContainerIA.Insert()
            glfContainerIA.LoadRecordFromContainer(parDespesasFundeb)
            parDespesasFundeb.MoveNext()
        End While

        parDedIndicFundeb.MoveFirst()
        While Not parDedIndicFundeb.EOF
            glfContainerIA.Insert()
            glfContainerIA.LoadRecordFromContainer(parDedIndicFundeb)
            parDedIndicFundeb.MoveNext()
        End While

        parExercSubsequente.MoveFirst()
        While Not parExercSubsequente.EOF
            glfContainerIA.Insert()
            glfContainerIA.LoadRecordFromContainer(parExercSubsequente)
            parExercSubsequente.MoveNext()
        End While

        parManutencaoReceita.MoveFirst()
        While Not parManutencaoReceita.EOF
            glfContainerIA.Insert()
            glfContainerIA.LoadRecordFromContainer(parManutencaoReceita)
            parManutencaoReceita.MoveNext()
        End While

        parManutencaoDespesa.MoveFirst()
        While Not parManutencaoDespesa.EOF
            glfContainerIA.Insert()
            glfContainerIA.LoadRecordFromContainer(parManutencaoDespesa)
            parManutencaoDespesa.MoveNext()
        End While

        parDeducoesConstit.MoveFirst()
        While Not parDeducoesConstit.EOF
            glfContainerIA.Insert()
            glfContainerIA.LoadRecordFromContainer(parDeducoesConstit)
            parDeducoesConstit.MoveNext()
        End While

        parOutrasControle.MoveFirst()
        While Not parOutrasControle.EOF
            glfContainerIA.Insert()
            glfContainerIA.LoadRecordFromContainer(parOutrasControle)
            parOutrasControle.MoveNext()
        End While

        '--U3 (inicio)

        parRestosAPagar.MoveFirst()
        ' The restos a pagar and fluxo financeiro sections are copied last, after all the earlier
        ' sections.
        While Not parRestosAPagar.EOF
            glfContainerIA.Insert()
            glfContainerIA.LoadRecordFromContainer(parRestosAPagar)
            parRestosAPagar.MoveNext()
        End While

        parFluxoFinanceiro.MoveFirst()
        While Not parFluxoFinanceiro.EOF
            glfContainerIA.Insert()
            glfContainerIA.LoadRecordFromContainer(parFluxoFinanceiro)
            parFluxoFinanceiro.MoveNext()
        End While

        '--U3 (fim)

    End Sub

    ''' <summary>
    ''' Returns a new container with one row per code, in insertion order. Each VALOR is evaluated
    ''' when its row is written, so the result is a snapshot taken at the call. Only the codes
    ''' written here exist, so a lookup for any other code finds no row.
    ''' </summary>
    Public Function funObterMapeamentoInfoComplementares() As SULibrary.clsContainer

        Dim wcrInfoComplementares As SULibrary.clsContainer = New SULibrary.clsContainer

        ' CODIGO is a string so dotted codes such as "4.2.1" and "16.5.2" are kept exactly and
        ' must be compared as text; VALOR is a currency field.
        wcrInfoComplementares.AddField("CODIGO", SULibrary.enuContainerDataType.ecString)
        wcrInfoComplementares.AddField("VALOR", SULibrary.enuContainerDataType.ecCurrency)

        ' Every entry follows the same pattern: Insert adds the record that the next two
        ' assignments fill, so removing an Insert would overwrite the previous code's row.
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "1"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasComplementacaoFundebExercicio
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "2"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorRestosInscritosExercicioSemDisponibilidade
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "3.1"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorRestosInscritosExercicioSemDisponibilidadeFundeb60PorCento
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "3.2"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorRestosInscritosExercicioSemDisponibilidadeFundeb40PorCento
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "4.2.1"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorRestosDespesasMDERecursosFundebCanceladoExercicio
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "4.2.2"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorRestosDespesasMDERecursosImpostosVinculadosEnsinoCanceladoExercicio
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "6"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasCustedasSaldoFundebExercicioAnteriorAtePrimeiroTrimestreExercicioAtual
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "7.1"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasOperacoesCreditoDotacaoAtualizada
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "7.2"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasOperacoesCreditoEmpenhado
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "7.3"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasOperacoesCreditoLiquidado
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "8.1"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb60PorCento
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "8.2"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasCusteadasSuperavitFinanceiroExercicioAnteriorFundeb40PorCento
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "9"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasSuperavitFinanceiroExercicioAnteriorOutrosrecursosImpostos
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "10.1"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoDotacaoAtualizada
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "10.2"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoDotacaoEmpenhado
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "10.3"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorDespesasAplicacaoFinanceiraOutrosRecursosImpostosVinculadosEnsinoLiquidado
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "14"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorPagamentosAteBimestreRestosFundeb
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "15"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorRestosDespesasMDERecursosImpostosVinculadosEnsinoAteBimestre
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "16.3"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorReceitaAplicacaoRecursosAteBimestreSalarioEducacao
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "16.5.2"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorCancelamentosRPExercicioAtual
        wcrInfoComplementares.Insert()
        wcrInfoComplementares.FieldByName("CODIGO").AsString = "16.5.3"
        wcrInfoComplementares.FieldByName("VALOR").AsCurrency = ObterValorPagamentosAteBimestreRestosSalarioEducacao


        ' The container is created on each call, so the caller gets its own copy that no other
        ' call shares.
        Return wcrInfoComplementares

    End Function


    '==========================================================================
    '==========================================================================
    Public Sub ImprimeRelatorio2021(ByVal parMilhares As Boolean,
                                    ByVal parMesInicial As String,
                                    ByVal parMesFinal As String,
                                    ByVal parCdUG As String,
                                    ByVal parModeloGeracao As Int16)

        ' Each section container is pre-created, but the service's return value replaces it below;
        ' the auxiliary disponibilidade container only feeds a calculation and is never given to
        ' the report.
        Dim wrdRelatorio As SULibrary.clsRelatorioDesenvolvimento
        Dim wAssinantes As List(Of Siconfi_RREO_Anexo08ViewModel)
        Dim wProgresso As clsProgresso = New clsProgresso
        Dim wParametros As String = ""
        Dim wUltimoDiaMes As Date
        Dim wPrimeiroDiaMes As Date
        Dim wcrReceitaResultanteImpostos As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrReceitaRecebidaFUNDEB As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrRecursosRecebidosExerciciosAnteriores As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrDespesasRecursosFUNDEB As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrDespesasCusteadasRecursosFUNDEB As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrIndicadorConstituicaoFederal As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrIndicadorMaximo As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrIndicadorAplicacaoSuperavit As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrDespesasAcoesTipicasExcetoFUNDEB As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrDespesasLimiteMinimoConstitucional As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrLimiteMinimoConstitucional As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrRestosAPagarInscritos As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrReceitasAdicionaisFinanciamentoEnsino As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrDespesasCusteadasReceitasAdicionais As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrTotalGeralDespesasEducacao As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrDisponibilidadeFinanceiraAuxiliar As SULibrary.clsContainer = New SULibrary.clsContainer
        Dim wcrDisponibilidadeFinanceira As SULibrary.clsContainer = New SULibrary.clsContainer


        ' The Try spans the whole flow, so any failure in loading, calculating or printing hides
        ' the progress window and is routed to sugTrataMensagensSistema.
        Try

            ' The parameters go into module-level fields because the service setup and later
            ' routines read glfCdUG, glfMesInicial, glfMesFinal and glfModeloGeracao, so they must
            ' be set first.
            glfCdUG = parCdUG
            glfMesInicial = parMesInicial
            glfMesFinal = parMesFinal
            glfModeloGeracao = parModeloGeracao

            ' Dates are built as "01/month/year" strings. For example, parMesInicial "03" with
            ' glbExercicio 2021 gives "01/03/2021". The period end is derived from the first day
            ' of the final month.
            wPrimeiroDiaMes = VBLibrary.VB6Methods.CDate6("01/" & glfMesInicial & "/" & glbExercicio)
            wUltimoDiaMes = fugRetornaUltimoDiaMes("01/" & glfMesFinal & "/" & glbExercicio)

            ' The progress window has no cancel button and is shown before the slow loading; it is
            ' hidden only after all calculations finish.
            wProgresso.BotaoCancela = False
            wProgresso.TipoImagem = enuImagemProgresso.ImagemAmpulheta
            wProgresso.Titulo = "Aguarde"
            wProgresso.Mensagem(1) = "Carregando Dados..."
            wProgresso.MostraJanela()

            ' The service is bound to the UG, the exercise and the movement database; ObterValores
            ' reads the rows for the month range once, and every Obter_ call below derives its
            ' section from that same list.
            Dim serv As Siconfi_RREO_Anexo08Servico = New Siconfi_RREO_Anexo08Servico(glfCdUG, glbExercicio, glbDatabaseMvtoODBC)

            wAssinantes = serv.ObterValores_Siconfi_RREO_Anexo08(glfMesInicial, glfMesFinal)

            wcrReceitaResultanteImpostos = serv.Obter_Receita_Resultante_de_Impostos(wAssinantes)
            wcrReceitaRecebidaFUNDEB = serv.Obter_Receita_Recebida_do_FUNDEB(wAssinantes)
            wcrRecursosRecebidosExerciciosAnteriores = serv.Obter_Recursos_Recebidos_Exercicios_Anteriores(wAssinantes)
            wcrDespesasRecursosFUNDEB = serv.Obter_Despesas_Recursos_do_FUNDEB(wAssinantes)
            wcrDespesasCusteadasRecursosFUNDEB = serv.Obter_Despesas_Custeadas_Recursos_do_FUNDEB(wAssinantes)
            wcrIndicadorConstituicaoFederal = serv.Obter_Indicador_Constituicao_Federal(wAssinantes)
            wcrIndicadorMaximo = serv.Obter_Indicador_Maximo(wAssinantes)
            wcrIndicadorAplicacaoSuperavit = serv.Obter_Indicador_Aplicacao_Superavit(wAssinantes)
            wcrDespesasAcoesTipicasExcetoFUNDEB = serv.Obter_Despesas_Acoes_Tipicas_Exceto_FUNDEB(wAssinantes)
            wcrDespesasLimiteMinimoConstitucional = serv.Obter_Despesas_Limite_Minimo_Constitucional(wAssinantes)
            wcrLimiteMinimoConstitucional = serv.Obter_Limite_Minimo_Constitucional(wAssinantes)
            wcrRestosAPagarInscritos = serv.Obter_Restos_APagar_Inscritos(wAssinantes)
            wcrReceitasAdicionaisFinanciamentoEnsino = serv.Obter_Receitas_Adicionais_Financiamento_Ensino(wAssinantes)
            wcrDespesasCusteadasReceitasAdicionais = serv.Obter_Despesas_Custeadas_Receitas_Adicionais(wAssinantes)
            wcrTotalGeralDespesasEducacao = serv.Obter_Total_Geral_Despesas_Educacao(wAssinantes)
            wcrDisponibilidadeFinanceiraAuxiliar = serv.Obter_Disponibilidade_Financeira_Auxiliar(wAssinantes)
            wcrDisponibilidadeFinanceira = serv.Obter_Disponibilidade_Financeira(wAssinantes)

            ' The order of these steps matters because each takes containers produced by earlier
            ' ones. Receita resultante feeds the FUNDEB receipt, which feeds previous-year
            ' resources, the indicators and the minimum-limit spending; the minimum limit then
            ' needs both. Restos a pagar enters Calcular_Despesas_Limite_Minimo_Constitucional
            ' before its own saldo final step runs. DespesasRecursosFUNDEB,
            ' DespesasAcoesTipicasExcetoFUNDEB, the adicionais containers and the total are used
            ' as loaded.
            wcrReceitaResultanteImpostos = serv.Calcular_Receita_Resultante_de_Impostos(wcrReceitaResultanteImpostos)
            wcrReceitaRecebidaFUNDEB = serv.Calcular_Receita_Recebida_do_FUNDEB(wcrReceitaResultanteImpostos, wcrReceitaRecebidaFUNDEB)
            wcrRecursosRecebidosExerciciosAnteriores = serv.Calcular_Recursos_Recebidos_Exercicios_Anteriores(wcrReceitaRecebidaFUNDEB, wcrRecursosRecebidosExerciciosAnteriores)
            wcrIndicadorConstituicaoFederal = serv.Calcular_Indicador_Constituicao_Federal(wcrReceitaRecebidaFUNDEB, wcrDespesasCusteadasRecursosFUNDEB, wcrIndicadorConstituicaoFederal, glfMesFinal)
            wcrIndicadorMaximo = serv.Calcular_Indicador_Maximo(wcrReceitaRecebidaFUNDEB, wcrDespesasCusteadasRecursosFUNDEB, wcrIndicadorMaximo, glfMesFinal)
            wcrIndicadorAplicacaoSuperavit = serv.Calcular_Indicador_Aplicado_Superavit(wcrIndicadorAplicacaoSuperavit)
            wcrDespesasLimiteMinimoConstitucional = serv.Calcular_Despesas_Limite_Minimo_Constitucional(glfMesFinal, wcrReceitaRecebidaFUNDEB, wcrDespesasCusteadasRecursosFUNDEB, wcrIndicadorAplicacaoSuperavit, wcrDespesasAcoesTipicasExcetoFUNDEB, wcrDespesasLimiteMinimoConstitucional, wcrRestosAPagarInscritos)
            wcrLimiteMinimoConstitucional = serv.Calcular_Limite_Minimo_Constitucional(wcrReceitaResultanteImpostos, wcrDespesasLimiteMinimoConstitucional, wcrLimiteMinimoConstitucional)
            wcrRestosAPagarInscritos = serv.Calcular_Restos_A_Pagar_Saldo_final(wcrRestosAPagarInscritos)
            ' The final disponibilidade combines the main and auxiliary containers with the
            ' exercise year; only the combined result goes on to SIOPE and the report.
            wcrDisponibilidadeFinanceira = serv.Calcular_Disponibilidade_Financeira(glbExercicio, wcrDisponibilidadeFinanceira, wcrDisponibilidadeFinanceiraAuxiliar) '--U2
            ' The SIOPE and Anexo 14 routines run for every parModeloGeracao, so their values are
            ' produced even when no report is displayed.
            Call subDisponibiliza_Valores_SIOPE(wcrDespesasCusteadasRecursosFUNDEB, wcrDespesasLimiteMinimoConstitucional, wcrRestosAPagarInscritos, wcrRecursosRecebidosExerciciosAnteriores, wcrDisponibilidadeFinanceira, wcrReceitaRecebidaFUNDEB, wcrReceitasAdicionaisFinanciamentoEnsino, wcrIndicadorAplicacaoSuperavit)
            Call subCalcula_Valores_Anexo_14(wcrIndicadorConstituicaoFederal, wcrLimiteMinimoConstitucional)

            ' The window is cleared before the report is shown, and the Catch hides it only when
            ' it is still set, so it is never hidden twice.
            wProgresso.EscondeJanela()
            wProgresso = Nothing

            ' Each Name matches the data source name used with AdicionaContainer below; the names
            ' are set for every generation model.
            wcrReceitaResultanteImpostos.Name = "ReceitaResultanteImpostos"
            wcrReceitaRecebidaFUNDEB.Name = "ReceitaRecebidaFUNDEB"
            wcrRecursosRecebidosExerciciosAnteriores.Name = "RecursosRecebidosExerciciosAnteriores"
            wcrDespesasRecursosFUNDEB.Name = "DespesasRecursosFUNDEB"
            wcrDespesasCusteadasRecursosFUNDEB.Name = "DespesasCusteadasRecursosFUNDEB"
            wcrIndicadorConstituicaoFederal.Name = "IndicadorConstituicaoFederal"
            wcrIndicadorMaximo.Name = "IndicadorMaximo"
            wcrIndicadorAplicacaoSuperavit.Name = "IndicadorAplicacaoSuperavit"
            wcrDespesasAcoesTipicasExcetoFUNDEB.Name = "DespesasAcoesTipicasExcetoFUNDEB"
            wcrDespesasLimiteMinimoConstitucional.Name = "DespesasLimiteMinimoConstitucional"
            wcrLimiteMinimoConstitucional.Name = "LimiteMinimoConstitucional"
            wcrRestosAPagarInscritos.Name = "RestosAPagarInscritos"
            wcrReceitasAdicionaisFinanciamentoEnsino.Name = "ReceitasAdicionaisFinanciamentoEnsino"
            wcrDespesasCusteadasReceitasAdicionais.Name = "DespesasCusteadasReceitasAdicionais"
            wcrTotalGeralDespesasEducacao.Name = "TotalGeralDespesasEducacao"
            wcrDisponibilidadeFinanceira.Name = "DisponibilidadeFinanceira"

            ' Only model 1 builds and shows the printed report; other models stop after
            ' calculating and publishing the values.
            If glfModeloGeracao = 1 Then

                ' The parameter string built here is used both for publishing the signatories and
                ' as the report's Parametros.
                wParametros = fugPublicaTB(wParametros, glbExercicio, 4, 5, 8, wPrimeiroDiaMes, wUltimoDiaMes, glfCdUG)
                wrdRelatorio = fugCreateDevReport(532, "Anexo8REEO.mrt", Val(glfCdUG), wPrimeiroDiaMes, wUltimoDiaMes, "", enuOrientacao.Retrato)

                ' If the signatories cannot be published, the routine leaves without a report, but
                ' the SIOPE and Anexo 14 values computed above remain.
                If Not FugPublicarAssinantesRelatorio(wrdRelatorio, 532, Val(glfCdUG), wParametros) Then
                    Exit Sub
                End If

                ' Val drops leading zeros from the UG code, so "0012" becomes "12"; dtAnoExercicio
                ' comes from the year of glbDtMovimento, not from glbExercicio.
                wrdRelatorio.ConfiguraVariavel("cdUG", CStr(Val(glfCdUG)))
                wrdRelatorio.ConfiguraVariavel("dtAnoExercicio", CStr(Year(glbDtMovimento)))
                wrdRelatorio.ConfiguraVariavel("nmBancoPPA", CStr(modConstantesGerais.glbPrefixoPPA & "PPA"))
                wrdRelatorio.ConfiguraVariavel("nmCliente", glbGenericas.NomeCliente & "-" & modConstantesGerais.glbUFPrefeitura)
                wrdRelatorio.ConfiguraVariavel("dsPeriodo", funRetornaPeriodoPorExtenso(glfMesInicial, glfMesFinal))
                wrdRelatorio.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape())
                ' chkMilhares gives the template a divisor of 1000 or 1. The masks use .NET
                ' positive;negative;zero sections, so negatives appear in parentheses and zero
                ' shows as "- ". The thousands mask drops decimals, while the unit mask keeps two.
                wrdRelatorio.ConfiguraVariavel("chkMilhares", CStr(If(parMilhares, 1000, 1)))
                If (parMilhares) Then
                    wrdRelatorio.ConfiguraVariavel("dsMascara", "{0:#,##0;(#,##0);- }")
                Else
                    wrdRelatorio.ConfiguraVariavel("dsMascara", "{0:#,##0.00;(#,##0.00);- }")
                End If
                wrdRelatorio.ConfiguraVariavel("dsUnidadeGestora", funBuscaUG(CInt(glfCdUG), True, ""))
                wrdRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")
                wrdRelatorio.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape())


                ' Each container is registered under the name the template uses as its data
                ' source; a renamed key would leave that section of the template without data.
                wrdRelatorio.Parametros = wParametros
                wrdRelatorio.AdicionaContainer("ReceitaResultanteImpostos", wcrReceitaResultanteImpostos)
                wrdRelatorio.AdicionaContainer("ReceitaRecebidaFUNDEB", wcrReceitaRecebidaFUNDEB)
                wrdRelatorio.AdicionaContainer("RecursosRecebidosExerciciosAnteriores", wcrRecursosRecebidosExerciciosAnteriores)
                wrdRelatorio.AdicionaContainer("DespesasRecursosFUNDEB", wcrDespesasRecursosFUNDEB)
                wrdRelatorio.AdicionaContainer("DespesasCusteadasRecursosFUNDEB", wcrDespesasCusteadasRecursosFUNDEB)
                wrdRelatorio.AdicionaContainer("IndicadorConstituicaoFederal", wcrIndicadorConstituicaoFederal)
                wrdRelatorio.AdicionaContainer("IndicadorMaximo", wcrIndicadorMaximo)
                wrdRelatorio.AdicionaContainer("IndicadorAplicacaoSuperavit", wcrIndicadorAplicacaoSuperavit)
                wrdRelatorio.AdicionaContainer("RestosAPagarInscritos", wcrRestosAPagarInscritos)
                wrdRelatorio.AdicionaContainer("DespesasAcoesTipicasExcetoFUNDEB", wcrDespesasAcoesTipicasExcetoFUNDEB)
                wrdRelatorio.AdicionaContainer("DespesasLimiteMinimoConstitucional", wcrDespesasLimiteMinimoConstitucional)
                wrdRelatorio.AdicionaContainer("LimiteMinimoConstitucional", wcrLimiteMinimoConstitucional)
                wrdRelatorio.AdicionaContainer("ReceitasAdicionaisFinanciamentoEnsino", wcrReceitasAdicionaisFinanciamentoEnsino)
                wrdRelatorio.AdicionaContainer("DespesasCusteadasReceitasAdicionais", wcrDespesasCusteadasReceitasAdicionais)
                wrdRelatorio.AdicionaContainer("TotalGeralDespesasEducacao", wcrTotalGeralDespesasEducacao)
                wrdRelatorio.AdicionaContainer("DisponibilidadeFinanceira", wcrDisponibilidadeFinanceira)


                ' The report is displayed only after every variable and container has been set.
                wrdRelatorio.MostraRelatorio()
            End If


        Catch ex As Exception

            ' Reached when anything fails; if the failure came before the window was cleared, the
            ' window is still shown and is hidden here.
            If wProgresso IsNot Nothing Then
                wProgresso.EscondeJanela()
            End If
            wProgresso = Nothing

            ' The exception is handed to the system message handler and not rethrown, so the
            ' caller carries on as if the routine returned normally.
            sugTrataMensagensSistema(ex)

        End Try

    End Sub

#End Region



End Module
