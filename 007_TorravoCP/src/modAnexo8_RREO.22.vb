' Builds an education-spending annex report for one management unit and a month range of the
' current exercise. ImprimeRelatorio2021_Sem_MSC loads raw rows through one service and splits
' them into named containers. It then feeds those containers through a second service's
' calculation methods in dependency order and copies selected line totals into module-level
' fields. Only when the generation model is 1 does it bind the containers to a report template and
' show it. The module fields prefixed glf are shared state that other routines of this partial
' module read after a run.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Module modAnexo8_RREO

    ''' <summary>
    ''' Both month arguments are month numbers as strings, and they are later converted with CShort,
    ''' so a non-numeric value raises and is routed to the catch block. parMilhares switches the
    ''' report between thousands and units. parModeloGeracao decides whether anything is printed,
    ''' though the calculations and Anexo 14 fields are filled either way.
    ''' </summary>
    Public Sub ImprimeRelatorio2021_Sem_MSC(ByVal parMilhares As Boolean,
                                            ByVal parMesInicial As String,
                                            ByVal parMesFinal As String,
                                            ByVal parCdUG As String,
                                            ByVal parModeloGeracao As Short)

        Dim lobjRelatorio As clsRelatorioDesenvolvimento
        ' Raw rows for the whole month range; every container below is derived from this single
        ' list.
        Dim lobjDados As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)
        Dim lobjProgresso As New clsProgresso

        Dim lstrParam As String = ""
        Dim ldtmPrimeiroDiaPeriodoApuracao As Date
        Dim ldtmUltimoDiaPeriodoApuracao As Date

        ' Each container is created here only to be replaced by a service result below. The
        ' Auxiliar one is an input to the financial-availability calculation and is never named or
        ' attached to the report.
        Dim lctrReceitaResultanteImpostos As New clsContainer
        Dim lctrReceitaRecebidaFUNDEB As New clsContainer
        Dim lctrRecursosRecebidosExerciciosAnteriores As New clsContainer
        Dim lctrDespesasRecursosFUNDEB As New clsContainer
        Dim lctrDespesasCusteadasRecursosFUNDEB As New clsContainer
        Dim lctrIndicadorConstituicaoFederal As New clsContainer
        Dim lctrIndicadorMaximo As New clsContainer
        Dim lctrIndicadorAplicacaoSuperavit As New clsContainer
        Dim lctrDespesasAcoesTipicasExcetoFUNDEB As New clsContainer
        Dim lctrDespesasLimiteMinimoConstitucional As New clsContainer
        Dim lctrLimiteMinimoConstitucional As New clsContainer
        Dim lctrRestosAPagarInscritos As New clsContainer
        Dim lctrReceitasAdicionaisFinanciamentoEnsino As New clsContainer
        Dim lctrDespesasCusteadasReceitasAdicionais As New clsContainer
        Dim lctrTotalGeralDespesasEducacao As New clsContainer
        Dim lctrDisponibilidadeFinanceiraAuxiliar As New clsContainer
        Dim lctrDisponibilidadeFinanceira As New clsContainer

        Try

            ' The parameters are copied into module fields first because later steps and helpers
            ' read glfMesInicial, glfMesFinal, glfCdUG and glfModeloGeracao, not the arguments.
            glfCdUG = parCdUG
            glfMesInicial = parMesInicial
            glfMesFinal = parMesFinal
            glfModeloGeracao = parModeloGeracao

            ' The date is built as a "01/month/year" string from glbExercicio, so parsing depends
            ' on a day-first date format being accepted by CDate6.
            ldtmPrimeiroDiaPeriodoApuracao = VB6Methods.CDate6("01/" & glfMesInicial & "/" & CStr(glbExercicio))
            ' The date passed in is the first day of the final month; the helper's result becomes
            ' the end of the period sent to the report.
            ldtmUltimoDiaPeriodoApuracao = fugRetornaUltimoDiaMes(CDate("01/" & glfMesFinal & "/" & CStr(glbExercicio)))

            ' The progress window has no cancel button, so the user cannot interrupt the load.
            lobjProgresso.BotaoCancela = False
            lobjProgresso.TipoImagem = enuImagemProgresso.pgImgEngrenagem
            lobjProgresso.Titulo = "Aguarde"
            lobjProgresso.Mensagem(1) = "Carregando Dados..."
            lobjProgresso.MostraJanela()

            Dim lobjServico As New Siconfi_RREO_Anexo08_Sem_MSC_Servico(glfCdUG, glbExercicio, glbDatabaseMvtoODBC)

            ' The months are converted to Short here, so a month such as "03" becomes 3.
            lobjDados = lobjServico.ObterValores_Siconfi_RREO_Anexo08_Sem_MSC(CShort(glfMesInicial), CShort(glfMesFinal))
            ' Each Obter_ call below slices the same row list into one report section; none
            ' depends on another, so their order is free.
            lctrReceitaResultanteImpostos = lobjServico.Obter_Receita_Resultante_de_Impostos(lobjDados)
            lctrReceitaRecebidaFUNDEB = lobjServico.Obter_Receita_Recebida_do_FUNDEB(lobjDados)
            lctrRecursosRecebidosExerciciosAnteriores = lobjServico.Obter_Recursos_Recebidos_Exercicios_Anteriores(lobjDados)
            lctrDespesasRecursosFUNDEB = lobjServico.Obter_Despesas_Recursos_do_FUNDEB(lobjDados)
            lctrDespesasCusteadasRecursosFUNDEB = lobjServico.Obter_Despesas_Custeadas_Recursos_do_FUNDEB(lobjDados)
            lctrIndicadorConstituicaoFederal = lobjServico.Obter_Indicador_Constituicao_Federal(lobjDados)
            lctrIndicadorMaximo = lobjServico.Obter_Indicador_Maximo(lobjDados)
            lctrIndicadorAplicacaoSuperavit = lobjServico.Obter_Indicador_Aplicacao_Superavit(lobjDados)
            lctrDespesasAcoesTipicasExcetoFUNDEB = lobjServico.Obter_Despesas_Acoes_Tipicas_Exceto_FUNDEB(lobjDados)
            lctrDespesasLimiteMinimoConstitucional = lobjServico.Obter_Despesas_Limite_Minimo_Constitucional(lobjDados)
            lctrLimiteMinimoConstitucional = lobjServico.Obter_Limite_Minimo_Constitucional(lobjDados)
            lctrRestosAPagarInscritos = lobjServico.Obter_Restos_APagar_Inscritos(lobjDados)
            lctrReceitasAdicionaisFinanciamentoEnsino = lobjServico.Obter_Receitas_Adicionais_Financiamento_Ensino(lobjDados)
            lctrDespesasCusteadasReceitasAdicionais = lobjServico.Obter_Despesas_Custeadas_Receitas_Adicionais(lobjDados)
            lctrTotalGeralDespesasEducacao = lobjServico.Obter_Total_Geral_Despesas_Educacao(lobjDados)
            lctrDisponibilidadeFinanceiraAuxiliar = lobjServico.Obter_Disponibilidade_Financeira_Auxiliar(lobjDados)
            lctrDisponibilidadeFinanceira = lobjServico.Obter_Disponibilidade_Financeira(lobjDados)

            ' This second service reworks several sections. Each Calcular_ result replaces the
            ' container it was given.
            Dim lobjServicoRN As New Siconfi_RREO_Anexo08Servico(glfCdUG, glbExercicio, glbDatabaseMvtoODBC)

            ' This must run first because the FUNDEB receipt calculation on the next line takes
            ' the recalculated tax revenue as input.
            lctrReceitaResultanteImpostos = lobjServicoRN.Calcular_Receita_Resultante_de_Impostos(lctrReceitaResultanteImpostos)
            ' The recalculated FUNDEB receipts feed the previous-year resources, both indicators
            ' and the minimum-limit expenses below, so this line must stay ahead of them.
            lctrReceitaRecebidaFUNDEB = lobjServicoRN.Calcular_Receita_Recebida_do_FUNDEB(lctrReceitaResultanteImpostos, lctrReceitaRecebidaFUNDEB)
            lctrRecursosRecebidosExerciciosAnteriores = lobjServicoRN.Calcular_Recursos_Recebidos_Exercicios_Anteriores(lctrReceitaRecebidaFUNDEB, lctrRecursosRecebidosExerciciosAnteriores)
            ' Both indicator calculations also receive the final month, so results can differ by
            ' period for the same data.
            lctrIndicadorConstituicaoFederal = lobjServicoRN.Calcular_Indicador_Constituicao_Federal(lctrReceitaRecebidaFUNDEB, lctrDespesasCusteadasRecursosFUNDEB, lctrIndicadorConstituicaoFederal, CShort(glfMesFinal))
            lctrIndicadorMaximo = lobjServicoRN.Calcular_Indicador_Maximo(lctrReceitaRecebidaFUNDEB, lctrDespesasCusteadasRecursosFUNDEB, lctrIndicadorMaximo, CShort(glfMesFinal))
            ' The surplus indicator must be recalculated before the next line, which consumes it.
            lctrIndicadorAplicacaoSuperavit = lobjServicoRN.Calcular_Indicador_Aplicado_Superavit(lctrIndicadorAplicacaoSuperavit)
            ' This takes seven inputs and must follow the FUNDEB, surplus and expense
            ' calculations. The constitutional-limit line after it depends on its result.
            lctrDespesasLimiteMinimoConstitucional = lobjServicoRN.Calcular_Despesas_Limite_Minimo_Constitucional(CShort(glfMesFinal), lctrReceitaRecebidaFUNDEB, lctrDespesasCusteadasRecursosFUNDEB, lctrIndicadorAplicacaoSuperavit, lctrDespesasAcoesTipicasExcetoFUNDEB, lctrDespesasLimiteMinimoConstitucional, lctrRestosAPagarInscritos)
            lctrLimiteMinimoConstitucional = lobjServicoRN.Calcular_Limite_Minimo_Constitucional(lctrReceitaResultanteImpostos, lctrDespesasLimiteMinimoConstitucional, lctrLimiteMinimoConstitucional)
            ' Unlike the lines above, this calculation is done by the first service. It is the
            ' only place where the auxiliary container and the exercise year are used.
            lctrDisponibilidadeFinanceira = lobjServico.Calcular_Disponibilidade_Financeira(CShort(glbExercicio), lctrDisponibilidadeFinanceira, lctrDisponibilidadeFinanceiraAuxiliar, lctrReceitaRecebidaFUNDEB, lctrReceitasAdicionaisFinanciamentoEnsino, lctrDespesasRecursosFUNDEB, lctrRestosAPagarInscritos)

            ' Runs for every generation model, so the Anexo 14 fields are filled even when no
            ' report is shown.
            subCalcula_Valores_Anexo_14(lctrIndicadorConstituicaoFederal, lctrLimiteMinimoConstitucional)

            ' Setting the reference to Nothing means a later exception skips the hide step in the
            ' catch block.
            lobjProgresso.EscondeJanela()
            lobjProgresso = Nothing

            ' The container names match the data-source names used when attaching them to the
            ' report below.
            lctrReceitaResultanteImpostos.Name = "ReceitaResultanteImpostos"
            lctrReceitaRecebidaFUNDEB.Name = "ReceitaRecebidaFUNDEB"
            lctrRecursosRecebidosExerciciosAnteriores.Name = "RecursosRecebidosExerciciosAnteriores"
            lctrDespesasRecursosFUNDEB.Name = "DespesasRecursosFUNDEB"
            lctrDespesasCusteadasRecursosFUNDEB.Name = "DespesasCusteadasRecursosFUNDEB"
            lctrIndicadorConstituicaoFederal.Name = "IndicadorConstituicaoFederal"
            lctrIndicadorMaximo.Name = "IndicadorMaximo"
            lctrIndicadorAplicacaoSuperavit.Name = "IndicadorAplicacaoSuperavit"
            lctrDespesasAcoesTipicasExcetoFUNDEB.Name = "DespesasAcoesTipicasExcetoFUNDEB"
            lctrDespesasLimiteMinimoConstitucional.Name = "DespesasLimiteMinimoConstitucional"
            lctrLimiteMinimoConstitucional.Name = "LimiteMinimoConstitucional"
            lctrRestosAPagarInscritos.Name = "RestosAPagarInscritos"
            lctrReceitasAdicionaisFinanciamentoEnsino.Name = "ReceitasAdicionaisFinanciamentoEnsino"
            lctrDespesasCusteadasReceitasAdicionais.Name = "DespesasCusteadasReceitasAdicionais"
            lctrTotalGeralDespesasEducacao.Name = "TotalGeralDespesasEducacao"
            lctrDisponibilidadeFinanceira.Name = "DisponibilidadeFinanceira"

            ' Any other model value ends the routine here with only the calculations and module
            ' fields updated.
            If glfModeloGeracao = 1 Then

                ' The literal codes and the period bounds are passed through to the publishing
                ' helper. Its returned parameter string is reused both for the signatories call
                ' and as the report's Parametros.
                lstrParam = modImpressaoRelatorios.fugPublicaTB(lstrParam, CShort(glbExercicio), 4, 5, 8, CStr(ldtmPrimeiroDiaPeriodoApuracao), CStr(ldtmUltimoDiaPeriodoApuracao), CShort(glfCdUG))

                ' The unit code goes through Val before CShort, so leading digits are used and a
                ' non-numeric code yields 0 rather than raising.
                lobjRelatorio = modImpressaoRelatorios.fugCreateDevReport(532, "Anexo8REEO.mrt", CShort(Val(glfCdUG)), ldtmPrimeiroDiaPeriodoApuracao, ldtmUltimoDiaPeriodoApuracao, "")

                ' If publishing the signatories fails, the routine returns without showing the
                ' report and without raising.
                If Not modImpressaoRelatorios.FugPublicarAssinantesRelatorio(lobjRelatorio, 532, CShort(Val(glfCdUG)), lstrParam) Then

                    Exit Sub

                End If
                lobjRelatorio.ConfiguraVariavel("cdUG", CStr(Val(glfCdUG)))
                ' The exercise year shown on the report comes from the movement date, not from
                ' glbExercicio used for the data period.
                lobjRelatorio.ConfiguraVariavel("dtAnoExercicio", CStr(Year(VariaveisGlobais.glbDtMovimento)))
                lobjRelatorio.ConfiguraVariavel("nmBancoPPA", glbPrefixoPPA & "PPA")
                lobjRelatorio.ConfiguraVariavel("nmCliente", glbGenericas.NomeCliente & "-" & glbUFPrefeitura)
                lobjRelatorio.ConfiguraVariavel("dsPeriodo", funRetornaPeriodoPorExtenso(CShort(glfMesInicial), CShort(glfMesFinal)))
                lobjRelatorio.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape())
                ' Passed as a string divisor: "1000" when thousands are requested, otherwise "1".
                lobjRelatorio.ConfiguraVariavel("chkMilhares", CStr(If(parMilhares, 1000, 1)))

                If parMilhares Then

                    ' The mask has three sections: positive, negative and zero. With thousands, a
                    ' value of -1234 prints as (1,234) and zero prints as a dash. The other mask
                    ' keeps two decimals, so -1234.5 prints as (1,234.50), with the separators
                    ' following the running culture.
                    lobjRelatorio.ConfiguraVariavel("dsMascara", "{0:#,##0;(#,##0);- }")

                Else

                    lobjRelatorio.ConfiguraVariavel("dsMascara", "{0:#,##0.00;(#,##0.00);- }")

                End If

                lobjRelatorio.ConfiguraVariavel("dsUnidadeGestora", funBuscaUG(CInt(glfCdUG), True))
                lobjRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")

                lobjRelatorio.ConfiguraVariavel("dsFonte", modImpressaoRelatorios.ObterInformacoesRodape())

                lobjRelatorio.Parametros = lstrParam

                ' Sixteen containers are attached under the same names set above; the auxiliary
                ' availability container is left out.
                lobjRelatorio.AdicionaContainer("ReceitaResultanteImpostos", lctrReceitaResultanteImpostos)
                lobjRelatorio.AdicionaContainer("ReceitaRecebidaFUNDEB", lctrReceitaRecebidaFUNDEB)
                lobjRelatorio.AdicionaContainer("RecursosRecebidosExerciciosAnteriores", lctrRecursosRecebidosExerciciosAnteriores)
                lobjRelatorio.AdicionaContainer("DespesasRecursosFUNDEB", lctrDespesasRecursosFUNDEB)
                lobjRelatorio.AdicionaContainer("DespesasCusteadasRecursosFUNDEB", lctrDespesasCusteadasRecursosFUNDEB)
                lobjRelatorio.AdicionaContainer("IndicadorConstituicaoFederal", lctrIndicadorConstituicaoFederal)
                lobjRelatorio.AdicionaContainer("IndicadorMaximo", lctrIndicadorMaximo)
                lobjRelatorio.AdicionaContainer("IndicadorAplicacaoSuperavit", lctrIndicadorAplicacaoSuperavit)
                lobjRelatorio.AdicionaContainer("RestosAPagarInscritos", lctrRestosAPagarInscritos)
                lobjRelatorio.AdicionaContainer("DespesasAcoesTipicasExcetoFUNDEB", lctrDespesasAcoesTipicasExcetoFUNDEB)
                lobjRelatorio.AdicionaContainer("DespesasLimiteMinimoConstitucional", lctrDespesasLimiteMinimoConstitucional)
                lobjRelatorio.AdicionaContainer("LimiteMinimoConstitucional", lctrLimiteMinimoConstitucional)
                lobjRelatorio.AdicionaContainer("ReceitasAdicionaisFinanciamentoEnsino", lctrReceitasAdicionaisFinanciamentoEnsino)
                lobjRelatorio.AdicionaContainer("DespesasCusteadasReceitasAdicionais", lctrDespesasCusteadasReceitasAdicionais)
                lobjRelatorio.AdicionaContainer("TotalGeralDespesasEducacao", lctrTotalGeralDespesasEducacao)
                lobjRelatorio.AdicionaContainer("DisponibilidadeFinanceira", lctrDisponibilidadeFinanceira)

                lobjRelatorio.MostraRelatorio()

            End If

        Catch ex As Exception

            If lobjProgresso IsNot Nothing Then
                lobjProgresso.EscondeJanela()
            End If
            lobjProgresso = Nothing
            sugTrataMensagensSistema(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the period caption from month numbers, taking the year from the movement date.
    ''' funPeriodoExtenso is called only to test whether its text contains "Bimestre", and InStr
    ''' returns 0 when it does not.
    ''' </summary>
    Private Function funRetornaPeriodoPorExtenso(ByVal parMesInicial As Short,
                                                 ByVal parMesFinal As Short) As String

        If InStr(funPeriodoExtenso(parMesInicial, parMesFinal, "DE"), "Bimestre") <> 0 Then

            ' Bimonthly case: the range always starts at month 1 and adds the two months ending at
            ' parMesFinal. For months 3 to 4 it yields month 1 " a " month 4, the year, then
            ' "/Bimestre " month 3 "-" month 4, whatever parMesInicial is.
            funRetornaPeriodoPorExtenso = Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(parMesFinal))) & " " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & "/Bimestre " & Trim(funMesExtenso(Val(parMesFinal - 1))) & "-" & Trim(funMesExtenso(Val(parMesFinal)))

        Else

            ' Single-month case, for example months 5 to 5, gives month 5 " de " year.
            If parMesInicial = parMesFinal Then

                funRetornaPeriodoPorExtenso = Trim(funMesExtenso(parMesFinal)) & " de " & CStr(Year(VariaveisGlobais.glbDtMovimento))

            Else

                ' Multi-month, non-bimonthly case: it again counts from month 1, then appends
                ' "/Meses " with the actual start and end months. For months 2 to 6 it yields
                ' month 1 " a " month 6, the year, then "/Meses " month 2 "-" month 6.
                funRetornaPeriodoPorExtenso = Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(Val(parMesFinal))) & " " & CStr(Year(VariaveisGlobais.glbDtMovimento)) & "/Meses " & Trim(funMesExtenso(Val(parMesInicial))) & "-" & Trim(funMesExtenso(Val(parMesFinal)))

            End If

        End If

    End Function

    ''' <summary>
    ''' Copies value and percentage totals for fixed line codes into module fields so that another
    ''' annex can reuse them. Each field is the SumWhere result over every row matching the line
    ''' code, so duplicated line rows would be added together.
    ''' </summary>
    Private Sub subCalcula_Valores_Anexo_14(ByVal parIndicadorConstituicaoFederal As clsContainer,
                                            ByVal parLimiteMinimoConstitucional As clsContainer)
        glfValorAplicado25 = parLimiteMinimoConstitucional.SumWhere("vlAplicado", "cdLinha='33'")
        glfPercentualAplicado25 = parLimiteMinimoConstitucional.SumWhere("pcAplicado", "cdLinha='33'")
        glfValorAplicado70 = parIndicadorConstituicaoFederal.SumWhere("vlAplicado", "cdLinha='19'")
        glfPercentualAplicado70 = parIndicadorConstituicaoFederal.SumWhere("pcAplicado", "cdLinha='19'")
        glfValorAplicado50 = parIndicadorConstituicaoFederal.SumWhere("vlAplicado", "cdLinha='20'")
        glfPercentualAplicado50 = parIndicadorConstituicaoFederal.SumWhere("pcAplicado", "cdLinha='20'")
        glfValorAplicado15 = parIndicadorConstituicaoFederal.SumWhere("vlAplicado", "cdLinha='21'")
        glfPercentualAplicado15 = parIndicadorConstituicaoFederal.SumWhere("pcAplicado", "cdLinha='21'")
    End Sub

    ''' <summary>
    ''' Stores eight section containers in module fields so that other code in this module can read
    ''' them after a calculation run.
    ''' </summary>
    Private Sub subDisponibiliza_Valores_SIOPE(ByVal parDespesasCusteadasRecursosFUNDEB As clsContainer,
                                               ByVal parDespesasLimiteMinimoConstitucional As clsContainer,
                                               ByVal parRestosAPagarInscritos As clsContainer,
                                               ByVal parRecursosRecebidosExerciciosAnteriores As clsContainer,
                                               ByVal parDisponibilidadeFinanceira As clsContainer,
                                               ByVal parReceitaRecebidaFUNDEB As clsContainer,
                                               ByVal parReceitasAdicionaisFinanciamentoEnsino As clsContainer,
                                               ByVal parIndicadorAplicacaoSuperavit As clsContainer)

        ' Each assignment replaces whatever an earlier run left in the field; nothing here copies
        ' or merges container contents.
        glfDespesasCusteadasRecursosFUNDEB = parDespesasCusteadasRecursosFUNDEB
        glfDespesasLimiteMinimoConstitucional = parDespesasLimiteMinimoConstitucional
        glfRestosAPagarInscritos = parRestosAPagarInscritos
        glfRecursosRecebidosExerciciosAnteriores = parRecursosRecebidosExerciciosAnteriores
        glfDisponibilidadeFinanceira = parDisponibilidadeFinanceira
        glfReceitaRecebidaFUNDEB = parReceitaRecebidaFUNDEB
        glfReceitasAdicionaisFinanciamentoEnsino = parReceitasAdicionaisFinanciamentoEnsino
        glfIndicadorAplicacaoSuperavit = parIndicadorAplicacaoSuperavit

    End Sub

End Module
