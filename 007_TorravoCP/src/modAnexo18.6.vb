' Builds a single-record container of currency columns that holds a two-period cash-flow table,
' then passes it to funColunasLinhas to produce the companion Linhas container. funConfigQuadro1
' first defines the columns. Which columns exist depends on the globals glbUFPrefeitura and
' glbExercicio and on parTipoGeracao. It then inserts one record and computes each column from the
' current-period input containers and their Ant twins. The operating, investing and financing
' sections each get an ingress total, a disbursement total and a net figure, followed by an
' overall net generation and the initial and final cash balances. All columns must be defined
' before Insert, every value is written after it, and the column count handed to funColunasLinhas
' must match the current-period fields actually added.
Partial Public Module modAnexo18

    ' configuração do Quadro1 - Demontrativo dos Fluxos de Caixa
    Public Function funConfigQuadro1(ByRef parQuadro1Colunas As SULibrary.clsContainer, _
                                     ByRef parQuadro1Linhas As SULibrary.clsContainer, _
                                     ByVal parDadosIngressos As SULibrary.clsContainer, _
                                     ByVal parDadosIngressosAnt As SULibrary.clsContainer, _
                                     ByVal parDadosDesembolsos As SULibrary.clsContainer, _
                                     ByVal parDadosDesembolsosAnt As SULibrary.clsContainer, _
                                     ByVal parDesembolsoJurosDividaInterna As SULibrary.clsContainer, _
                                     ByVal parDesembolsoJurosDividaInternaAnt As SULibrary.clsContainer, _
                                     ByVal parDesembolsoJurosDividaExterna As SULibrary.clsContainer, _
                                     ByVal parDesembolsoJurosDividaExternaAnt As SULibrary.clsContainer, _
                                     ByVal parDesembolsoOutrosEncargosDivida As SULibrary.clsContainer, _
                                     ByVal parDesembolsoOutrosEncargosDividaAnt As SULibrary.clsContainer, _
                                     ByVal parIngressosAlienacaoBens As SULibrary.clsContainer, _
                                     ByVal parIngressosAlienacaoBensAnt As SULibrary.clsContainer, _
                                     ByVal parIngressosAmortizacaoEmprestimos As SULibrary.clsContainer, _
                                     ByVal parIngressosAmortizacaoEmprestimosAnt As SULibrary.clsContainer, _
                                     ByVal parDesembolsoAquisicaoAtivo As SULibrary.clsContainer, _
                                     ByVal parDesembolsoAquisicaoAtivoAnt As SULibrary.clsContainer, _
                                     ByVal parDesembolsoConcessaoEmprestimo As SULibrary.clsContainer, _
                                     ByVal parDesembolsoConcessaoEmprestimoAnt As SULibrary.clsContainer, _
                                     ByVal parSaldoContasCaixa As SULibrary.clsContainer, _
                                     ByVal parSaldoContasCaixaAnt As SULibrary.clsContainer, _
                                     ByVal parTipoGeracao As enuAnexosTipoGeracao) As Boolean

        ' quadro1
        ' Colunas
        Dim IntTotalColunasQuadro1 As Int16

        ' The count stored here must equal the number of current-period fields added below,
        ' because it is the only size passed to funColunasLinhas. In the base case (not MS, before
        ' 2020 or XML generation) the fields are: 1 operating ingress total, 1 combined revenue
        ' field, 2 more operating ingress fields, 6 operating disbursement and net fields, 9
        ' investing fields, 4 financing ingress fields including TransferenciasCapitalRecebidas,
        ' and the 8 fields from OutrosIngressosFinanciamentos to CaixaEquivalenteCaixaFinal. That
        ' gives 31. The split-revenue layout swaps 1 revenue field for 8 and drops
        ' TransferenciasCapitalRecebidas, so 31 + 7 - 1 = 37. MS adds its 3 section header fields,
        ' giving 34 and 40.
        If glbUFPrefeitura = "MS" Then
            ' This test (year 2020 or later and not XML generation) recurs throughout and selects
            ' the split revenue layout. XML output keeps the combined layout whatever the year. A
            ' change to this condition therefore has to be repeated in each of its copies,
            ' including the negated forms used for TransferenciasCapitalRecebidas and for the
            ' revenue assignments, or the count will no longer match the fields.
            If glbExercicio >= 2020 AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
                IntTotalColunasQuadro1 = 40
            Else
                IntTotalColunasQuadro1 = 34
            End If
        Else
            ' Outside MS the same layout choice applies, only without the three section header
            ' fields, hence 3 fewer in each case.
            If glbExercicio >= 2020 AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
                IntTotalColunasQuadro1 = 37
            Else
                IntTotalColunasQuadro1 = 31
            End If
        End If

        ' The ByRef argument is replaced by a fresh container, so whatever the caller passed in is
        ' dropped and the caller ends up holding the new one. The same Quadro1 name is given to
        ' the Linhas container at the end.
        parQuadro1Colunas = New SULibrary.clsContainer
        parQuadro1Colunas.Name = "Quadro1"

        ' The MS-only field is added first so that it precedes the rest of the operating section
        ' in field order. Its value is filled at the very end of the function from the operating
        ' net flow.
        If glbUFPrefeitura = "MS" Then
            parQuadro1Colunas.AddField("FluxoCaixaAtividadesOperacionais", SULibrary.enuContainerDataType.cd_Currency)
        End If
        parQuadro1Colunas.AddField("IngressosFluxoCaixaAtividadesOperacionais", SULibrary.enuContainerDataType.cd_Currency)
        ' From 2020 on, outside XML generation, the single combined revenue field is replaced by
        ' eight detailed revenue fields. The same choice is made for the Ant fields and for the
        ' assignments further down, and it must stay in step with the count chosen above (8 fields
        ' versus 1).
        If glbExercicio >= 2020 AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
            parQuadro1Colunas.AddField("ReceitaTributaria", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("ReceitaContribuicoes", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("ReceitaPatrimonial", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("ReceitaAgropecuaria", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("ReceitaIndustrial", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("ReceitaServicos", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("RemuneracaoDisponibilidades", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("OutrasReceitasDerivadasOriginarias", SULibrary.enuContainerDataType.cd_Currency)
        Else
            parQuadro1Colunas.AddField("ReceitasDerivadasOriginarias", SULibrary.enuContainerDataType.cd_Currency)
        End If
        ' These two operating ingress fields exist in every layout and are filled by straight
        ' copies from parDadosIngressos.
        parQuadro1Colunas.AddField("TransferenciasCorrentesRecebidas", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OutrosIngressosOperacionais", SULibrary.enuContainerDataType.cd_Currency)

        ' The disbursement total is followed by its four component fields, and the operating net
        ' field closes the section. All six values are computed after Insert from
        ' parDadosDesembolsos and the three debt containers.
        parQuadro1Colunas.AddField("DesembolsosFluxoCaixaAtividadesOperacionais", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("PessoalDemaisDespesas", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("JurosEncargosDivida", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("TransferenciasConcedidas", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OutrosDesembolsosOperacionais", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionais", SULibrary.enuContainerDataType.cd_Currency)

        If glbUFPrefeitura = "MS" Then
            parQuadro1Colunas.AddField("FluxoCaixaAtividadesInvestimento", SULibrary.enuContainerDataType.cd_Currency)
        End If
        ' The investing section always has these nine fields. OutrosIngressosInvestimentos is
        ' written as zero further down, while the others come from the asset sale, loan
        ' amortization, asset acquisition and loan concession containers plus L70.
        parQuadro1Colunas.AddField("IngressosFluxoCaixaInvestimento", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("AlienacaoBens", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("AmortizacaoEmprestimos", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OutrosIngressosInvestimentos", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("DesembolsosFluxoCaixaInvestimento", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("AquisicaoAtivoCirculante", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("ConcessaoEmprestimos", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OutrosDesembolsosInvestimentos", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("FluxoCaixaLiquido", SULibrary.enuContainerDataType.cd_Currency)

        If glbUFPrefeitura = "MS" Then
            parQuadro1Colunas.AddField("FluxoCaixaAtividadesFinanciamento", SULibrary.enuContainerDataType.cd_Currency)
        End If
        ' The financing section starts with its ingress total and the components that feed it. The
        ' total's formula depends on the year, as shown in the assignments below.
        parQuadro1Colunas.AddField("Ingressos", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OperacoesCredito", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("IntegralizacaoCapitalSocial", SULibrary.enuContainerDataType.cd_Currency)
        ' This is the exact negation of the split-layout test, so TransferenciasCapitalRecebidas
        ' appears only in the combined layout. That is why the split count above loses one field
        ' on this side while gaining seven on the revenue side.
        If glbExercicio < 2020 OrElse parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
            parQuadro1Colunas.AddField("TransferenciasCapitalRecebidas", SULibrary.enuContainerDataType.cd_Currency)
        End If
        parQuadro1Colunas.AddField("OutrosIngressosFinanciamentos", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("Desembolsos", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("AmortizacaoRefinanciamento", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OutrosDesembolsosFinanciamentos", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("FluxoCaixaLíquidoAtividadesFinanciamento", SULibrary.enuContainerDataType.cd_Currency)
        ' GERACAO and the two cash balance fields close the current-period block. Every
        ' current-period field has an Ant twin added below in the same order.
        parQuadro1Colunas.AddField("GERACAOLIQUIDACAIXAEQUIVALENTE", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("CaixaEquivalenteCaixainicial", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("CaixaEquivalenteCaixaFinal", SULibrary.enuContainerDataType.cd_Currency)

        ' Colunas do Ano Anterior
        If glbUFPrefeitura = "MS" Then
            ' The prior-period block repeats each current-period field with the suffix Ant under
            ' the same three conditions. The container therefore holds twice the count passed to
            ' funColunasLinhas, for example 62 fields when the count is 31.
            parQuadro1Colunas.AddField("FluxoCaixaAtividadesOperacionaisAnt", SULibrary.enuContainerDataType.cd_Currency)
        End If
        parQuadro1Colunas.AddField("IngressosFluxoCaixaAtividadesOperacionaisAnt", SULibrary.enuContainerDataType.cd_Currency)
        ' Same layout test as for the current-period revenue fields; the two must change together,
        ' or a FieldByName write below will name a field that was not added.
        If glbExercicio >= 2020 AndAlso parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
            parQuadro1Colunas.AddField("ReceitaTributariaAnt", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("ReceitaContribuicoesAnt", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("ReceitaPatrimonialAnt", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("ReceitaAgropecuariaAnt", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("ReceitaIndustrialAnt", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("ReceitaServicosAnt", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("RemuneracaoDisponibilidadesAnt", SULibrary.enuContainerDataType.cd_Currency)
            parQuadro1Colunas.AddField("OutrasReceitasDerivadasOriginariasAnt", SULibrary.enuContainerDataType.cd_Currency)
        Else
            parQuadro1Colunas.AddField("ReceitasDerivadasOriginariasAnt", SULibrary.enuContainerDataType.cd_Currency)
        End If
        parQuadro1Colunas.AddField("TransferenciasCorrentesRecebidasAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OutrosIngressosOperacionaisAnt", SULibrary.enuContainerDataType.cd_Currency)

        parQuadro1Colunas.AddField("DesembolsosFluxoCaixaAtividadesOperacionaisAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("PessoalDemaisDespesasAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("JurosEncargosDividaAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("TransferenciasConcedidasAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OutrosDesembolsosOperacionaisAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionaisAnt", SULibrary.enuContainerDataType.cd_Currency)

        If glbUFPrefeitura = "MS" Then
            parQuadro1Colunas.AddField("FluxoCaixaAtividadesInvestimentoAnt", SULibrary.enuContainerDataType.cd_Currency)
        End If
        parQuadro1Colunas.AddField("IngressosFluxoCaixaInvestimentoAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("AlienacaoBensAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("AmortizacaoEmprestimosAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OutrosIngressosInvestimentosAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("DesembolsosFluxoCaixaInvestimentoAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("AquisicaoAtivoCirculanteAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("ConcessaoEmprestimosAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OutrosDesembolsosInvestimentosAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("FluxoCaixaLiquidoAnt", SULibrary.enuContainerDataType.cd_Currency)

        If glbUFPrefeitura = "MS" Then
            parQuadro1Colunas.AddField("FluxoCaixaAtividadesFinanciamentoAnt", SULibrary.enuContainerDataType.cd_Currency)
        End If
        parQuadro1Colunas.AddField("IngressosAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OperacoesCreditoAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("IntegralizacaoCapitalSocialAnt", SULibrary.enuContainerDataType.cd_Currency)
        ' Mirrors the current-period TransferenciasCapitalRecebidas condition so that both periods
        ' have the same shape.
        If glbExercicio < 2020 OrElse parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
            parQuadro1Colunas.AddField("TransferenciasCapitalRecebidasAnt", SULibrary.enuContainerDataType.cd_Currency)
        End If
        parQuadro1Colunas.AddField("OutrosIngressosFinanciamentosAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("DesembolsosAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("AmortizacaoRefinanciamentoAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("OutrosDesembolsosFinanciamentosAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("FluxoCaixaLíquidoAtividadesFinanciamentoAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("GERACAOLIQUIDACAIXAEQUIVALENTEAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("CaixaEquivalenteCaixainicialAnt", SULibrary.enuContainerDataType.cd_Currency)
        parQuadro1Colunas.AddField("CaixaEquivalenteCaixaFinalAnt", SULibrary.enuContainerDataType.cd_Currency)

        ' Insert is called exactly once, after all fields are defined and before any value is
        ' written. Every FieldByName assignment that follows comes after this call, so moving an
        ' AddField below it, or an assignment above it, changes the order the code relies on.
        parQuadro1Colunas.Insert()

        ' The operating ingress total adds the combined revenue, the current transfers and the
        ' other operating ingresses from parDadosIngressos. It uses vlTotalDerivadasOriginarias
        ' even in the split layout, so the eight detailed revenue fields sit beside the total
        ' rather than being summed into it. For example, 600 + 300 + 100 gives 1000.
        parQuadro1Colunas.FieldByName("IngressosFluxoCaixaAtividadesOperacionais").AsCurrency = parDadosIngressos.FieldByName("vlTotalDerivadasOriginarias").AsCurrency + _
                                                                                                parDadosIngressos.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency + _
                                                                                                parDadosIngressos.FieldByName("vlOutrosIngressosOperacionais").AsCurrency
        ' Same total for the prior period, from parDadosIngressosAnt. When the year is 2020 and
        ' the split layout is in use, the step below adds that period's vlTransfCapitalRecebido on
        ' top of it.
        parQuadro1Colunas.FieldByName("IngressosFluxoCaixaAtividadesOperacionaisAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTotalDerivadasOriginarias").AsCurrency + _
                                                                                                   parDadosIngressosAnt.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency + _
                                                                                                   parDadosIngressosAnt.FieldByName("vlOutrosIngressosOperacionais").AsCurrency

        ' Only the revenue fields that exist in the chosen layout are written, under the same
        ' condition as their AddField calls. This way no write reaches a field that was not added.
        If glbExercicio < 2020 OrElse parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
            parQuadro1Colunas.FieldByName("ReceitasDerivadasOriginarias").AsCurrency = parDadosIngressos.FieldByName("vlTotalDerivadasOriginarias").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitasDerivadasOriginariasAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTotalDerivadasOriginarias").AsCurrency
        Else
            ' Each of the eight detailed revenue fields, in both periods, is a straight copy of
            ' one value from parDadosIngressos or parDadosIngressosAnt. They are not summed
            ' anywhere in this function.
            parQuadro1Colunas.FieldByName("ReceitaTributaria").AsCurrency = parDadosIngressos.FieldByName("vlReceitaTributaria").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaTributariaAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaTributaria").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaContribuicoes").AsCurrency = parDadosIngressos.FieldByName("vlReceitaContribuicao").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaContribuicoesAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaContribuicao").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaPatrimonial").AsCurrency = parDadosIngressos.FieldByName("vlReceitaPatrimonial").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaPatrimonialAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaPatrimonial").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaAgropecuaria").AsCurrency = parDadosIngressos.FieldByName("vlReceitaAgropecuaria").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaAgropecuariaAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaAgropecuaria").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaIndustrial").AsCurrency = parDadosIngressos.FieldByName("vlReceitaIndustrial").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaIndustrialAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaIndustrial").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaServicos").AsCurrency = parDadosIngressos.FieldByName("vlReceitaServicos").AsCurrency
            parQuadro1Colunas.FieldByName("ReceitaServicosAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlReceitaServicos").AsCurrency
            parQuadro1Colunas.FieldByName("RemuneracaoDisponibilidades").AsCurrency = parDadosIngressos.FieldByName("vlRemuneracaoDisponibilidades").AsCurrency
            parQuadro1Colunas.FieldByName("RemuneracaoDisponibilidadesAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlRemuneracaoDisponibilidades").AsCurrency
            ' The input field read here is vlOutrasReceitasOriginarias, whose name differs from
            ' the column name. A rename on the input side has to be matched on this line and the
            ' next.
            parQuadro1Colunas.FieldByName("OutrasReceitasDerivadasOriginarias").AsCurrency = parDadosIngressos.FieldByName("vlOutrasReceitasOriginarias").AsCurrency
            parQuadro1Colunas.FieldByName("OutrasReceitasDerivadasOriginariasAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlOutrasReceitasOriginarias").AsCurrency

            ' Only for the 2020 exercise, inside the split layout, the prior period's capital
            ' transfers are added to the prior-period operating ingress total. For example, 1000
            ' of operating ingresses plus 50 of vlTransfCapitalRecebido shows 1050. The same
            ' prior-period amount is also added below to TransferenciasCorrentesRecebidasAnt, to
            ' the prior operating net flow and to the financing part of the prior GERACAO.
            If glbExercicio = 2020 Then
                parQuadro1Colunas.FieldByName("IngressosFluxoCaixaAtividadesOperacionaisAnt").AsCurrency += _
                    parDadosIngressosAnt.FieldByName("vlTransfCapitalRecebido").AsCurrency
            End If
        End If

        ' The current-period current transfers are copied unchanged in every year and layout.
        parQuadro1Colunas.FieldByName("TransferenciasCorrentesRecebidas").AsCurrency = parDadosIngressos.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency
        ' For 2020 the prior-period current transfers include that period's capital transfers, the
        ' same amount added to the operating ingress total. For example, 300 plus 50 shows 350.
        ' Every other year copies the value unchanged.
        If glbExercicio = 2020 Then
            parQuadro1Colunas.FieldByName("TransferenciasCorrentesRecebidasAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency + _
                                                                                              parDadosIngressosAnt.FieldByName("vlTransfCapitalRecebido").AsCurrency
        Else
            parQuadro1Colunas.FieldByName("TransferenciasCorrentesRecebidasAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency
        End If

        ' Other operating ingresses are copied as they are; they are the third term of the
        ' operating ingress total computed above.
        parQuadro1Colunas.FieldByName("OutrosIngressosOperacionais").AsCurrency = parDadosIngressos.FieldByName("vlOutrosIngressosOperacionais").AsCurrency
        parQuadro1Colunas.FieldByName("OutrosIngressosOperacionaisAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlOutrosIngressosOperacionais").AsCurrency

        ' The operating disbursement total sums six amounts: vlTotalDesembolsos and
        ' vlTotalTransferencias from parDadosDesembolsos, the vlTotal of each of the three debt
        ' containers, and L61. Each also lands in a component field below, so the total equals
        ' PessoalDemaisDespesas + JurosEncargosDivida + TransferenciasConcedidas +
        ' OutrosDesembolsosOperacionais.
        parQuadro1Colunas.FieldByName("DesembolsosFluxoCaixaAtividadesOperacionais").AsCurrency = parDadosDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency + _
                                                                                                  parDesembolsoJurosDividaInterna.FieldByName("vlTotal").AsCurrency + _
                                                                                                  parDesembolsoJurosDividaExterna.FieldByName("vlTotal").AsCurrency + _
                                                                                                  parDesembolsoOutrosEncargosDivida.FieldByName("vlTotal").AsCurrency + _
                                                                                                  parDadosDesembolsos.FieldByName("vlTotalTransferencias").AsCurrency + _
                                                                                                  parDadosDesembolsos.FieldByName("L61").AsCurrency
        ' Prior-period version of the same six-term sum, read from the Ant twins of each source
        ' container.
        parQuadro1Colunas.FieldByName("DesembolsosFluxoCaixaAtividadesOperacionaisAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("vlTotalDesembolsos").AsCurrency + _
                                                                                                     parDesembolsoJurosDividaInternaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                                     parDesembolsoJurosDividaExternaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                                     parDesembolsoOutrosEncargosDividaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                                     parDadosDesembolsosAnt.FieldByName("vlTotalTransferencias").AsCurrency + _
                                                                                                     parDadosDesembolsosAnt.FieldByName("L61").AsCurrency
        ' PessoalDemaisDespesas is vlTotalDesembolsos alone. Debt charges, transfers and L61 go to
        ' their own fields, so they are not part of it.
        parQuadro1Colunas.FieldByName("PessoalDemaisDespesas").AsCurrency = parDadosDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency
        parQuadro1Colunas.FieldByName("PessoalDemaisDespesasAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("vlTotalDesembolsos").AsCurrency

        ' The debt charges field adds the vlTotal of the internal debt interest, external debt
        ' interest and other debt charge containers. For example, 40 + 10 + 5 gives 55. This
        ' three-term sum is repeated inside every total and net flow that includes debt charges.
        parQuadro1Colunas.FieldByName("JurosEncargosDivida").AsCurrency = parDesembolsoJurosDividaInterna.FieldByName("vlTotal").AsCurrency + _
                                                                          parDesembolsoJurosDividaExterna.FieldByName("vlTotal").AsCurrency + _
                                                                          parDesembolsoOutrosEncargosDivida.FieldByName("vlTotal").AsCurrency
        parQuadro1Colunas.FieldByName("JurosEncargosDividaAnt").AsCurrency = parDesembolsoJurosDividaInternaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                             parDesembolsoJurosDividaExternaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                             parDesembolsoOutrosEncargosDividaAnt.FieldByName("vlTotal").AsCurrency

        ' Transfers granted are copied from vlTotalTransferencias, the fifth term of the
        ' disbursement total.
        parQuadro1Colunas.FieldByName("TransferenciasConcedidas").AsCurrency = parDadosDesembolsos.FieldByName("vlTotalTransferencias").AsCurrency
        parQuadro1Colunas.FieldByName("TransferenciasConcedidasAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("vlTotalTransferencias").AsCurrency

        ' L61 from the disbursement container is shown as other operating disbursements; it is the
        ' sixth term of the total above.
        parQuadro1Colunas.FieldByName("OutrosDesembolsosOperacionais").AsCurrency = parDadosDesembolsos.FieldByName("L61").AsCurrency
        parQuadro1Colunas.FieldByName("OutrosDesembolsosOperacionaisAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L61").AsCurrency

        ' The operating net flow is recomputed from the raw inputs rather than read back from the
        ' two totals just written. Any change to either total's formula therefore has to be copied
        ' into this expression. For example, ingresses of 1000 minus disbursements of 700 gives
        ' 300; a negative result is kept as it is.
        parQuadro1Colunas.FieldByName("FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionais").AsCurrency = _
                                                                                                (parDadosIngressos.FieldByName("vlTotalDerivadasOriginarias").AsCurrency + _
                                                                                                parDadosIngressos.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency + _
                                                                                                parDadosIngressos.FieldByName("vlOutrosIngressosOperacionais").AsCurrency) - _
                                                                                                (parDadosDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency + _
                                                                                                parDesembolsoJurosDividaInterna.FieldByName("vlTotal").AsCurrency + _
                                                                                                parDesembolsoJurosDividaExterna.FieldByName("vlTotal").AsCurrency + _
                                                                                                parDesembolsoOutrosEncargosDivida.FieldByName("vlTotal").AsCurrency + _
                                                                                                parDadosDesembolsos.FieldByName("vlTotalTransferencias").AsCurrency + _
                                                                                                parDadosDesembolsos.FieldByName("L61").AsCurrency)
        ' Prior-period net flow, same formula applied to the Ant containers. It does not yet
        ' include the 2020 adjustment, which the next line adds.
        parQuadro1Colunas.FieldByName("FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionaisAnt").AsCurrency = _
                                                                                                (parDadosIngressosAnt.FieldByName("vlTotalDerivadasOriginarias").AsCurrency + _
                                                                                                parDadosIngressosAnt.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency + _
                                                                                                parDadosIngressosAnt.FieldByName("vlOutrosIngressosOperacionais").AsCurrency) - _
                                                                                                (parDadosDesembolsosAnt.FieldByName("vlTotalDesembolsos").AsCurrency + _
                                                                                                parDesembolsoJurosDividaInternaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                                parDesembolsoJurosDividaExternaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                                parDesembolsoOutrosEncargosDividaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                                parDadosDesembolsosAnt.FieldByName("vlTotalTransferencias").AsCurrency + _
                                                                                                parDadosDesembolsosAnt.FieldByName("L61").AsCurrency)
        ' For 2020 only, the prior period's capital transfers are added to its operating net flow,
        ' the same amount added to the ingress fields above. For example, 300 + 50 gives 350. IIf
        ' evaluates both of its arguments, so vlTransfCapitalRecebido is read from
        ' parDadosIngressosAnt in every year, even when 0 is the value used.
        parQuadro1Colunas.FieldByName("FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionaisAnt").AsCurrency += IIf(glbExercicio = 2020, parDadosIngressosAnt.FieldByName("vlTransfCapitalRecebido").AsCurrency, 0)

        ' Investing ingresses sum vlArrecadado from the asset sale and loan amortization
        ' containers. Both are also copied to their own fields, and OutrosIngressosInvestimentos
        ' is fixed at zero, so the total equals the sum of its three components.
        parQuadro1Colunas.FieldByName("IngressosFluxoCaixaInvestimento").AsCurrency = parIngressosAlienacaoBens.FieldByName("vlArrecadado").AsCurrency + _
                                                                                     parIngressosAmortizacaoEmprestimos.FieldByName("vlArrecadado").AsCurrency
        parQuadro1Colunas.FieldByName("IngressosFluxoCaixaInvestimentoAnt").AsCurrency = parIngressosAlienacaoBensAnt.FieldByName("vlArrecadado").AsCurrency + _
                                                                                         parIngressosAmortizacaoEmprestimosAnt.FieldByName("vlArrecadado").AsCurrency
        ' Straight copies of the two investing ingress sources for both periods.
        parQuadro1Colunas.FieldByName("AlienacaoBens").AsCurrency = parIngressosAlienacaoBens.FieldByName("vlArrecadado").AsCurrency
        parQuadro1Colunas.FieldByName("AlienacaoBensAnt").AsCurrency = parIngressosAlienacaoBensAnt.FieldByName("vlArrecadado").AsCurrency
        parQuadro1Colunas.FieldByName("AmortizacaoEmprestimos").AsCurrency = parIngressosAmortizacaoEmprestimos.FieldByName("vlArrecadado").AsCurrency
        parQuadro1Colunas.FieldByName("AmortizacaoEmprestimosAnt").AsCurrency = parIngressosAmortizacaoEmprestimosAnt.FieldByName("vlArrecadado").AsCurrency

        ' Other investing ingresses have no source container here and are written as zero for both
        ' periods.
        parQuadro1Colunas.FieldByName("OutrosIngressosInvestimentos").AsCurrency = 0
        parQuadro1Colunas.FieldByName("OutrosIngressosInvestimentosAnt").AsCurrency = 0

        ' Investing disbursements sum vlPago from the asset acquisition and loan concession
        ' containers with L70 from parDadosDesembolsos. For example, 200 + 30 + 20 gives 250.
        parQuadro1Colunas.FieldByName("DesembolsosFluxoCaixaInvestimento").AsCurrency = parDesembolsoAquisicaoAtivo.FieldByName("vlPago").AsCurrency + _
                                                                                        parDesembolsoConcessaoEmprestimo.FieldByName("vlPago").AsCurrency + _
                                                                                        parDadosDesembolsos.FieldByName("L70").AsCurrency
        parQuadro1Colunas.FieldByName("DesembolsosFluxoCaixaInvestimentoAnt").AsCurrency = parDesembolsoAquisicaoAtivoAnt.FieldByName("vlPago").AsCurrency + _
                                                                                           parDesembolsoConcessaoEmprestimoAnt.FieldByName("vlPago").AsCurrency + _
                                                                                           parDadosDesembolsosAnt.FieldByName("L70").AsCurrency
        ' The three investing disbursement components are copied from the same sources used in the
        ' total, so they add up to it.
        parQuadro1Colunas.FieldByName("AquisicaoAtivoCirculante").AsCurrency = parDesembolsoAquisicaoAtivo.FieldByName("vlPago").AsCurrency
        parQuadro1Colunas.FieldByName("AquisicaoAtivoCirculanteAnt").AsCurrency = parDesembolsoAquisicaoAtivoAnt.FieldByName("vlPago").AsCurrency
        parQuadro1Colunas.FieldByName("ConcessaoEmprestimos").AsCurrency = parDesembolsoConcessaoEmprestimo.FieldByName("vlPago").AsCurrency
        parQuadro1Colunas.FieldByName("ConcessaoEmprestimosAnt").AsCurrency = parDesembolsoConcessaoEmprestimoAnt.FieldByName("vlPago").AsCurrency
        parQuadro1Colunas.FieldByName("OutrosDesembolsosInvestimentos").AsCurrency = parDadosDesembolsos.FieldByName("L70").AsCurrency
        parQuadro1Colunas.FieldByName("OutrosDesembolsosInvestimentosAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L70").AsCurrency

        ' The investing net flow is again rebuilt from the raw inputs as ingresses minus
        ' disbursements. For example, 50 minus 250 gives -200, and negative values are kept.
        parQuadro1Colunas.FieldByName("FluxoCaixaLiquido").AsCurrency = (parIngressosAlienacaoBens.FieldByName("vlArrecadado").AsCurrency + parIngressosAmortizacaoEmprestimos.FieldByName("vlArrecadado").AsCurrency) - _
                                                                        (parDesembolsoAquisicaoAtivo.FieldByName("vlPago").AsCurrency + parDesembolsoConcessaoEmprestimo.FieldByName("vlPago").AsCurrency + _
                                                                        parDadosDesembolsos.FieldByName("L70").AsCurrency)
        parQuadro1Colunas.FieldByName("FluxoCaixaLiquidoAnt").AsCurrency = (parIngressosAlienacaoBensAnt.FieldByName("vlArrecadado").AsCurrency + parIngressosAmortizacaoEmprestimosAnt.FieldByName("vlArrecadado").AsCurrency) - _
                                                                           (parDesembolsoAquisicaoAtivoAnt.FieldByName("vlPago").AsCurrency + parDesembolsoConcessaoEmprestimoAnt.FieldByName("vlPago").AsCurrency + _
                                                                           parDadosDesembolsosAnt.FieldByName("L70").AsCurrency)

        ' Before 2020 the financing ingress total includes vlTransfCapitalRecebido. From 2020 on
        ' it is left out of these two fields for both periods. For example, before 2020 credit
        ' operations of 100, paid-in capital of 20 and capital transfers of 30 give 150; from 2020
        ' the same inputs give 120.
        If glbExercicio < 2020 Then
            parQuadro1Colunas.FieldByName("Ingressos").AsCurrency = parDadosIngressos.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                    parDadosIngressos.FieldByName("vlIntegralizacaoCapital").AsCurrency + _
                                                                    parDadosIngressos.FieldByName("vlTransfCapitalRecebido").AsCurrency
            parQuadro1Colunas.FieldByName("IngressosAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                       parDadosIngressosAnt.FieldByName("vlIntegralizacaoCapital").AsCurrency + _
                                                                       parDadosIngressosAnt.FieldByName("vlTransfCapitalRecebido").AsCurrency
        Else
            parQuadro1Colunas.FieldByName("Ingressos").AsCurrency = parDadosIngressos.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                    parDadosIngressos.FieldByName("vlIntegralizacaoCapital").AsCurrency
            parQuadro1Colunas.FieldByName("IngressosAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                       parDadosIngressosAnt.FieldByName("vlIntegralizacaoCapital").AsCurrency
        End If
        ' Credit operations and paid-in capital are straight copies that both year rules share.
        parQuadro1Colunas.FieldByName("OperacoesCredito").AsCurrency = parDadosIngressos.FieldByName("vlOperacoesCredito").AsCurrency
        parQuadro1Colunas.FieldByName("OperacoesCreditoAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlOperacoesCredito").AsCurrency
        parQuadro1Colunas.FieldByName("IntegralizacaoCapitalSocial").AsCurrency = parDadosIngressos.FieldByName("vlIntegralizacaoCapital").AsCurrency
        parQuadro1Colunas.FieldByName("IntegralizacaoCapitalSocialAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlIntegralizacaoCapital").AsCurrency

        ' The capital transfer field is written for both periods only when the year is before
        ' 2020, the same year rule used for the financing totals.
        If glbExercicio < 2020 Then
            parQuadro1Colunas.FieldByName("TransferenciasCapitalRecebidas").AsCurrency = parDadosIngressos.FieldByName("vlTransfCapitalRecebido").AsCurrency
            parQuadro1Colunas.FieldByName("TransferenciasCapitalRecebidasAnt").AsCurrency = parDadosIngressosAnt.FieldByName("vlTransfCapitalRecebido").AsCurrency
        End If

        ' Other financing ingresses have no source container and are written as zero.
        parQuadro1Colunas.FieldByName("OutrosIngressosFinanciamentos").AsCurrency = 0
        parQuadro1Colunas.FieldByName("OutrosIngressosFinanciamentosAnt").AsCurrency = 0

        ' Financing disbursements are L78 plus L79 from the disbursement containers, and each is
        ' also copied to its own field below. For example, 60 + 20 gives 80.
        parQuadro1Colunas.FieldByName("Desembolsos").AsCurrency = parDadosDesembolsos.FieldByName("L78").AsCurrency + _
                                                                  parDadosDesembolsos.FieldByName("L79").AsCurrency
        parQuadro1Colunas.FieldByName("DesembolsosAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L78").AsCurrency + _
                                                                     parDadosDesembolsosAnt.FieldByName("L79").AsCurrency
        ' Component fields for the financing disbursement total, one per source line, in both
        ' periods.
        parQuadro1Colunas.FieldByName("AmortizacaoRefinanciamento").AsCurrency = parDadosDesembolsos.FieldByName("L78").AsCurrency
        parQuadro1Colunas.FieldByName("AmortizacaoRefinanciamentoAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L78").AsCurrency
        parQuadro1Colunas.FieldByName("OutrosDesembolsosFinanciamentos").AsCurrency = parDadosDesembolsos.FieldByName("L79").AsCurrency
        parQuadro1Colunas.FieldByName("OutrosDesembolsosFinanciamentosAnt").AsCurrency = parDadosDesembolsosAnt.FieldByName("L79").AsCurrency

        ' The financing net flow is ingresses minus disbursements, recomputed with the same year
        ' split as the Ingressos fields so that net and total agree. For example, before 2020, 150
        ' minus 80 gives 70.
        If glbExercicio < 2020 Then
            parQuadro1Colunas.FieldByName("FluxoCaixaLíquidoAtividadesFinanciamento").AsCurrency = (parDadosIngressos.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                                                    parDadosIngressos.FieldByName("vlIntegralizacaoCapital").AsCurrency + parDadosIngressos.FieldByName("vlTransfCapitalRecebido").AsCurrency) - _
                                                                                                   (parDadosDesembolsos.FieldByName("L78").AsCurrency + parDadosDesembolsos.FieldByName("L79").AsCurrency)
            parQuadro1Colunas.FieldByName("FluxoCaixaLíquidoAtividadesFinanciamentoAnt").AsCurrency = (parDadosIngressosAnt.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                                                       parDadosIngressosAnt.FieldByName("vlIntegralizacaoCapital").AsCurrency + parDadosIngressosAnt.FieldByName("vlTransfCapitalRecebido").AsCurrency) - _
                                                                                                      (parDadosDesembolsosAnt.FieldByName("L78").AsCurrency + parDadosDesembolsosAnt.FieldByName("L79").AsCurrency)
        Else
            ' From 2020 on, both periods leave capital transfers out of the financing net flow.
            ' That includes the 2020 prior period, whose capital transfers appear in the operating
            ' figures instead. For example, 120 minus 80 gives 40.
            parQuadro1Colunas.FieldByName("FluxoCaixaLíquidoAtividadesFinanciamento").AsCurrency = (parDadosIngressos.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                                                    parDadosIngressos.FieldByName("vlIntegralizacaoCapital").AsCurrency) - _
                                                                                                   (parDadosDesembolsos.FieldByName("L78").AsCurrency + parDadosDesembolsos.FieldByName("L79").AsCurrency)
            parQuadro1Colunas.FieldByName("FluxoCaixaLíquidoAtividadesFinanciamentoAnt").AsCurrency = (parDadosIngressosAnt.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                                                       parDadosIngressosAnt.FieldByName("vlIntegralizacaoCapital").AsCurrency) - _
                                                                                                      (parDadosDesembolsosAnt.FieldByName("L78").AsCurrency + parDadosDesembolsosAnt.FieldByName("L79").AsCurrency)

        End If

        ' The overall net generation is the sum of the three section net flows, each rebuilt from
        ' the raw inputs rather than read from the net fields above. Any formula change in a
        ' section must be repeated here and in the Ant version. Before 2020 the financing part
        ' includes capital transfers. For example, 300 + (-200) + 70 gives 170.
        If glbExercicio < 2020 Then
            parQuadro1Colunas.FieldByName("GERACAOLIQUIDACAIXAEQUIVALENTE").AsCurrency = ((parDadosIngressos.FieldByName("vlTotalDerivadasOriginarias").AsCurrency + _
                                                                                           parDadosIngressos.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency + _
                                                                                           parDadosIngressos.FieldByName("vlOutrosIngressosOperacionais").AsCurrency) - _
                                                                                          (parDadosDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency + _
                                                                                           parDesembolsoJurosDividaInterna.FieldByName("vlTotal").AsCurrency + _
                                                                                           parDesembolsoJurosDividaExterna.FieldByName("vlTotal").AsCurrency + _
                                                                                           parDesembolsoOutrosEncargosDivida.FieldByName("vlTotal").AsCurrency + _
                                                                                           parDadosDesembolsos.FieldByName("vlTotalTransferencias").AsCurrency + _
                                                                                           parDadosDesembolsos.FieldByName("L61").AsCurrency)) + _
                                                                                           (parIngressosAlienacaoBens.FieldByName("vlArrecadado").AsCurrency + _
                                                                                           parIngressosAmortizacaoEmprestimos.FieldByName("vlArrecadado").AsCurrency) - _
                                                                                           (parDesembolsoAquisicaoAtivo.FieldByName("vlPago").AsCurrency + _
                                                                                           parDesembolsoConcessaoEmprestimo.FieldByName("vlPago").AsCurrency + _
                                                                                           parDadosDesembolsos.FieldByName("L70").AsCurrency) + _
                                                                                           (parDadosIngressos.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                                           parDadosIngressos.FieldByName("vlIntegralizacaoCapital").AsCurrency + parDadosIngressos.FieldByName("vlTransfCapitalRecebido").AsCurrency) - _
                                                                                           (parDadosDesembolsos.FieldByName("L78").AsCurrency + parDadosDesembolsos.FieldByName("L79").AsCurrency)
            ' Prior-period generation for years before 2020: the same structure applied to the Ant
            ' containers, with capital transfers in the financing part.
            parQuadro1Colunas.FieldByName("GERACAOLIQUIDACAIXAEQUIVALENTEAnt").AsCurrency = ((parDadosIngressosAnt.FieldByName("vlTotalDerivadasOriginarias").AsCurrency + _
                                                                                              parDadosIngressosAnt.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency + _
                                                                                              parDadosIngressosAnt.FieldByName("vlOutrosIngressosOperacionais").AsCurrency) - _
                                                                                              (parDadosDesembolsosAnt.FieldByName("vlTotalDesembolsos").AsCurrency + _
                                                                                              parDesembolsoJurosDividaInternaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                              parDesembolsoJurosDividaExternaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                              parDesembolsoOutrosEncargosDividaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                              parDadosDesembolsosAnt.FieldByName("vlTotalTransferencias").AsCurrency + _
                                                                                              parDadosDesembolsosAnt.FieldByName("L61").AsCurrency)) + _
                                                                                              (parIngressosAlienacaoBensAnt.FieldByName("vlArrecadado").AsCurrency + _
                                                                                              parIngressosAmortizacaoEmprestimosAnt.FieldByName("vlArrecadado").AsCurrency) - _
                                                                                              (parDesembolsoAquisicaoAtivoAnt.FieldByName("vlPago").AsCurrency + _
                                                                                              parDesembolsoConcessaoEmprestimoAnt.FieldByName("vlPago").AsCurrency + _
                                                                                              parDadosDesembolsosAnt.FieldByName("L70").AsCurrency) + _
                                                                                              (parDadosIngressosAnt.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                                              parDadosIngressosAnt.FieldByName("vlIntegralizacaoCapital").AsCurrency + parDadosIngressosAnt.FieldByName("vlTransfCapitalRecebido").AsCurrency) - _
                                                                                              (parDadosDesembolsosAnt.FieldByName("L78").AsCurrency + parDadosDesembolsosAnt.FieldByName("L79").AsCurrency)
        Else
            ' From 2020 on, the current-period generation leaves capital transfers out of the
            ' financing part, matching the financing net field.
            parQuadro1Colunas.FieldByName("GERACAOLIQUIDACAIXAEQUIVALENTE").AsCurrency = ((parDadosIngressos.FieldByName("vlTotalDerivadasOriginarias").AsCurrency + _
                                                                                           parDadosIngressos.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency + _
                                                                                           parDadosIngressos.FieldByName("vlOutrosIngressosOperacionais").AsCurrency) - _
                                                                                          (parDadosDesembolsos.FieldByName("vlTotalDesembolsos").AsCurrency + _
                                                                                           parDesembolsoJurosDividaInterna.FieldByName("vlTotal").AsCurrency + _
                                                                                           parDesembolsoJurosDividaExterna.FieldByName("vlTotal").AsCurrency + _
                                                                                           parDesembolsoOutrosEncargosDivida.FieldByName("vlTotal").AsCurrency + _
                                                                                           parDadosDesembolsos.FieldByName("vlTotalTransferencias").AsCurrency + _
                                                                                           parDadosDesembolsos.FieldByName("L61").AsCurrency)) + _
                                                                                           (parIngressosAlienacaoBens.FieldByName("vlArrecadado").AsCurrency + _
                                                                                           parIngressosAmortizacaoEmprestimos.FieldByName("vlArrecadado").AsCurrency) - _
                                                                                           (parDesembolsoAquisicaoAtivo.FieldByName("vlPago").AsCurrency + _
                                                                                           parDesembolsoConcessaoEmprestimo.FieldByName("vlPago").AsCurrency + _
                                                                                           parDadosDesembolsos.FieldByName("L70").AsCurrency) + _
                                                                                           (parDadosIngressos.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                                           parDadosIngressos.FieldByName("vlIntegralizacaoCapital").AsCurrency) - _
                                                                                           (parDadosDesembolsos.FieldByName("L78").AsCurrency + parDadosDesembolsos.FieldByName("L79").AsCurrency)
            ' For 2020 onwards, the prior-period generation adds vlTransfCapitalRecebido inside
            ' the financing part only when the year is exactly 2020. Its operating part uses the
            ' unadjusted inputs, so the total counts those transfers once. For example: operating
            ' 300, investing -200, financing ingresses 120 plus 50 of capital transfers,
            ' disbursements 80 give 300 - 200 + 170 - 80 = 190. The If operator here evaluates
            ' only the chosen branch, unlike the IIf used earlier.
            parQuadro1Colunas.FieldByName("GERACAOLIQUIDACAIXAEQUIVALENTEAnt").AsCurrency = ((parDadosIngressosAnt.FieldByName("vlTotalDerivadasOriginarias").AsCurrency + _
                                                                                              parDadosIngressosAnt.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency + _
                                                                                              parDadosIngressosAnt.FieldByName("vlOutrosIngressosOperacionais").AsCurrency) - _
                                                                                              (parDadosDesembolsosAnt.FieldByName("vlTotalDesembolsos").AsCurrency + _
                                                                                              parDesembolsoJurosDividaInternaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                              parDesembolsoJurosDividaExternaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                              parDesembolsoOutrosEncargosDividaAnt.FieldByName("vlTotal").AsCurrency + _
                                                                                              parDadosDesembolsosAnt.FieldByName("vlTotalTransferencias").AsCurrency + _
                                                                                              parDadosDesembolsosAnt.FieldByName("L61").AsCurrency)) + _
                                                                                              (parIngressosAlienacaoBensAnt.FieldByName("vlArrecadado").AsCurrency + _
                                                                                              parIngressosAmortizacaoEmprestimosAnt.FieldByName("vlArrecadado").AsCurrency) - _
                                                                                              (parDesembolsoAquisicaoAtivoAnt.FieldByName("vlPago").AsCurrency + _
                                                                                              parDesembolsoConcessaoEmprestimoAnt.FieldByName("vlPago").AsCurrency + _
                                                                                              parDadosDesembolsosAnt.FieldByName("L70").AsCurrency) + _
                                                                                              (parDadosIngressosAnt.FieldByName("vlOperacoesCredito").AsCurrency + _
                                                                                              parDadosIngressosAnt.FieldByName("vlIntegralizacaoCapital").AsCurrency + _
                                                                                              If(glbExercicio = 2020, parDadosIngressosAnt.FieldByName("vlTransfCapitalRecebido").AsCurrency, 0D)) - _
                                                                                              (parDadosDesembolsosAnt.FieldByName("L78").AsCurrency + parDadosDesembolsosAnt.FieldByName("L79").AsCurrency)
        End If

        ' The initial and final balances are read from vlSaldo and vlSaldoAtual of the
        ' cash-balance containers, independently of the flows above. The function does not derive
        ' the final balance from the initial one plus GERACAO.
        parQuadro1Colunas.FieldByName("CaixaEquivalenteCaixainicial").AsCurrency = parSaldoContasCaixa.FieldByName("vlSaldo").AsCurrency
        parQuadro1Colunas.FieldByName("CaixaEquivalenteCaixainicialAnt").AsCurrency = parSaldoContasCaixaAnt.FieldByName("vlSaldo").AsCurrency
        ' The final balance for each period comes from vlSaldoAtual of the matching container; it
        ' is also the source of one of the MS header copies below.
        parQuadro1Colunas.FieldByName("CaixaEquivalenteCaixaFinal").AsCurrency = parSaldoContasCaixa.FieldByName("vlSaldoAtual").AsCurrency
        parQuadro1Colunas.FieldByName("CaixaEquivalenteCaixaFinalAnt").AsCurrency = parSaldoContasCaixaAnt.FieldByName("vlSaldoAtual").AsCurrency

        ' The three MS header fields are filled last because they copy values written earlier in
        ' this same record; moving this block above those assignments would copy fields not yet
        ' set. The operating header takes the operating net flow and the investing header takes
        ' the investing net flow.
        If glbUFPrefeitura = "MS" Then
            parQuadro1Colunas.FieldByName("FluxoCaixaAtividadesOperacionais").AsCurrency = parQuadro1Colunas.FieldByName("FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionais").AsCurrency
            parQuadro1Colunas.FieldByName("FluxoCaixaAtividadesInvestimento").AsCurrency = parQuadro1Colunas.FieldByName("FluxoCaixaLiquido").AsCurrency
            parQuadro1Colunas.FieldByName("FluxoCaixaAtividadesFinanciamento").AsCurrency = parQuadro1Colunas.FieldByName("CaixaEquivalenteCaixaFinal").AsCurrency


            ' The prior-period headers copy from the Ant fields in the same way, so for 2020 the
            ' capital transfer adjustment in the prior operating net flow carries into its header.
            parQuadro1Colunas.FieldByName("FluxoCaixaAtividadesOperacionaisAnt").AsCurrency = parQuadro1Colunas.FieldByName("FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionaisAnt").AsCurrency
            parQuadro1Colunas.FieldByName("FluxoCaixaAtividadesInvestimentoAnt").AsCurrency = parQuadro1Colunas.FieldByName("FluxoCaixaLiquidoAnt").AsCurrency
            parQuadro1Colunas.FieldByName("FluxoCaixaAtividadesFinanciamentoAnt").AsCurrency = parQuadro1Colunas.FieldByName("CaixaEquivalenteCaixaFinalAnt").AsCurrency
        End If

        ' funColunasLinhas receives the Linhas container, the filled Colunas container and the
        ' per-period column count. A False result makes this function return False at once, before
        ' the Linhas container is named.
        If Not funColunasLinhas(parQuadro1Linhas, parQuadro1Colunas, IntTotalColunasQuadro1) Then
            Return False
        End If
        ' The name is set only after the call succeeds, on whatever parQuadro1Linhas refers to
        ' once funColunasLinhas has returned.
        parQuadro1Linhas.Name = "Quadro1"

        ' True is the only other outcome. No Try block is used here, so any exception raised by
        ' the container calls reaches the caller.
        Return True

    End Function


End Module
