' Turns a row key from the cash-flow annex into the Portuguese caption shown for that row. One
' private function does all the work with a single Select Case. Each Case lists a key together
' with the same key plus the suffix Ant, so current-period and prior-period columns get the same
' caption. A few captions change wording based on the global glbExercicio: years before 2020 get
' the older text, and 2020 onward gets the newer text. A key that matches no Case returns an empty
' string, so an unknown or misspelled key does not raise an error.
Partial Public Module modAnexo18


    ''' <summary>
    ''' Finds the caption by matching parnmColuna against each Case in order and stopping at the
    ''' first match; the key must match the listed text exactly, including accents, or the function
    ''' returns the default below.
    ''' </summary>
    Private Function funBuscaTituloLinhasAnexo18(ByVal parnmColuna As String) As String
        ' Setting the default first means an unmatched key returns an empty String rather than
        ' Nothing, so callers can concatenate or compare the result without a null check.
        funBuscaTituloLinhasAnexo18 = ""

        Select Case parnmColuna
            ' Start of the operating-activities group. The caption "Ingressos" is reused for the
            ' investment and financing groups, so only the key, never the caption, tells these
            ' rows apart.
            Case "IngressosFluxoCaixaAtividadesOperacionais", "IngressosFluxoCaixaAtividadesOperacionaisAnt"
                funBuscaTituloLinhasAnexo18 = "Ingressos"

            Case "ReceitasDerivadasOriginarias", "ReceitasDerivadasOriginariasAnt"
                funBuscaTituloLinhasAnexo18 = "Receitas derivadas e originárias"

            Case "TransferenciasCorrentesRecebidas", "TransferenciasCorrentesRecebidasAnt"
                ' The wording depends on the year. With glbExercicio = 2019 the result is
                ' "Transferências correntes e recebidas", and with 2020 or later it is
                ' "Transferências recebidas". IIf evaluates both literal arguments and returns an
                ' Object, which is turned back into a String when assigned to the function result.
                funBuscaTituloLinhasAnexo18 = IIf(glbExercicio < 2020, "Transferências correntes e recebidas", "Transferências recebidas")

            Case "OutrosIngressosOperacionais", "OutrosIngressosOperacionaisAnt"
                funBuscaTituloLinhasAnexo18 = "Outros ingressos operacionais"

            Case "DesembolsosFluxoCaixaAtividadesOperacionais", "DesembolsosFluxoCaixaAtividadesOperacionaisAnt"
                funBuscaTituloLinhasAnexo18 = "Desembolsos"

            Case "PessoalDemaisDespesas", "PessoalDemaisDespesasAnt"
                funBuscaTituloLinhasAnexo18 = "Pessoal e demais despesas"

            Case "JurosEncargosDivida", "JurosEncargosDividaAnt"
                funBuscaTituloLinhasAnexo18 = "Juros e encargos da dívida"

            Case "TransferenciasConcedidas", "TransferenciasConcedidasAnt"
                funBuscaTituloLinhasAnexo18 = "Transferências concedidas"

            Case "OutrosDesembolsosOperacionais", "OutrosDesembolsosOperacionaisAnt"
                funBuscaTituloLinhasAnexo18 = "Outros desembolsos operacionais"

            ' Caption for subtotal (I) of the operating group. The numeral is fixed text that the
            ' generation line below refers to as I + II + III.
            Case "FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionais", "FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionaisAnt"
                funBuscaTituloLinhasAnexo18 = "Fluxo de caixa líquido das atividades operacionais (I)"

            ' Investment-group keys carry the suffix FluxoCaixaInvestimento, so they do not
            ' collide with the operating keys that share the captions "Ingressos" and
            ' "Desembolsos".
            Case "IngressosFluxoCaixaInvestimento", "IngressosFluxoCaixaInvestimentoAnt"
                funBuscaTituloLinhasAnexo18 = "Ingressos"

            Case "AlienacaoBens", "AlienacaoBensAnt"
                funBuscaTituloLinhasAnexo18 = "Alienação de bens"

            Case "AmortizacaoEmprestimos", "AmortizacaoEmprestimosAnt"
                funBuscaTituloLinhasAnexo18 = "Amortização de empréstimos e financiamentos concedidos"

            Case "OutrosIngressosInvestimentos", "OutrosIngressosInvestimentosAnt"
                funBuscaTituloLinhasAnexo18 = "Outros ingressos de investimentos"

            Case "DesembolsosFluxoCaixaInvestimento", "DesembolsosFluxoCaixaInvestimentoAnt"
                funBuscaTituloLinhasAnexo18 = "Desembolsos"

            ' The caption comes only from this Case and not from the key name, so this key returns
            ' the non-current asset caption even though its name differs.
            Case "AquisicaoAtivoCirculante", "AquisicaoAtivoCirculanteAnt"
                funBuscaTituloLinhasAnexo18 = "Aquisição de ativo não circulante"

            Case "ConcessaoEmprestimos", "ConcessaoEmprestimosAnt"
                funBuscaTituloLinhasAnexo18 = "Concessão de empréstimos e financiamentos"

            Case "OutrosDesembolsosInvestimentos", "OutrosDesembolsosInvestimentosAnt"
                funBuscaTituloLinhasAnexo18 = "Outros desembolsos de investimentos"

            ' This generic-sounding key returns the investment subtotal (II) caption. A caller
            ' that wants the financing subtotal must use the accented key further down.
            Case "FluxoCaixaLiquido", "FluxoCaixaLiquidoAnt"
                funBuscaTituloLinhasAnexo18 = "Fluxo de caixa líquido das atividades de investimento (II)"

            ' The financing group uses the bare keys Ingressos and Desembolsos, with no section
            ' suffix, so those plain names always resolve to financing rows.
            Case "Ingressos", "IngressosAnt"
                funBuscaTituloLinhasAnexo18 = "Ingressos"

            Case "OperacoesCredito", "OperacoesCreditoAnt"
                funBuscaTituloLinhasAnexo18 = "Operações de crédito"

            Case "IntegralizacaoCapitalSocial", "IntegralizacaoCapitalSocialAnt"
                funBuscaTituloLinhasAnexo18 = "Integralização de capital social de empresas dependentes"

            Case "TransferenciasCapitalRecebidas", "TransferenciasCapitalRecebidasAnt"
                funBuscaTituloLinhasAnexo18 = "Transferências de capital recebidos"

            Case "OutrosIngressosFinanciamentos", "OutrosIngressosFinanciamentosAnt"
                funBuscaTituloLinhasAnexo18 = "Outros ingressos de financiamentos"

            Case "Desembolsos", "DesembolsosAnt"
                funBuscaTituloLinhasAnexo18 = "Desembolsos"

            Case "AmortizacaoRefinanciamento", "AmortizacaoRefinanciamentoAnt"
                funBuscaTituloLinhasAnexo18 = "Amortização/Refinanciamento da dívida"

            Case "OutrosDesembolsosFinanciamentos", "OutrosDesembolsosFinanciamentosAnt"
                funBuscaTituloLinhasAnexo18 = "Outros desembolsos de financiamentos"

            ' The key contains an accented í, so a caller passing the unaccented spelling gets an
            ' empty caption. Before 2020 the caption leaves out "líquido"; from 2020 onward it
            ' includes it.
            Case "FluxoCaixaLíquidoAtividadesFinanciamento", "FluxoCaixaLíquidoAtividadesFinanciamentoAnt"
                funBuscaTituloLinhasAnexo18 = IIf(glbExercicio < 2020, "Fluxo de caixa das atividades de financiamento (III)", "Fluxo de caixa líquido das atividades de financiamento (III)")

            ' Only the caption text for the combined total is returned here; no sum of I, II and
            ' III is calculated in this function.
            Case "GERACAOLIQUIDACAIXAEQUIVALENTE", "GERACAOLIQUIDACAIXAEQUIVALENTEAnt"
                funBuscaTituloLinhasAnexo18 = "GERAÇÃO LÍQUIDA DE CAIXA E EQUIVALENTE DE CAIXA (I + II + III)"

            ' Opening and closing cash balance captions; these and the generation total are the
            ' only keys not tied to one activity group.
            Case "CaixaEquivalenteCaixainicial", "CaixaEquivalenteCaixainicialAnt"
                funBuscaTituloLinhasAnexo18 = "Caixa e Equivalente de caixa inicial"

            Case "CaixaEquivalenteCaixaFinal", "CaixaEquivalenteCaixaFinalAnt"
                funBuscaTituloLinhasAnexo18 = "Caixa e Equivalente de caixa final"

            ' Start of the breakdown of derived and originating revenues, with one key per revenue
            ' type and a total key at the end.
            Case "ReceitaTributaria", "ReceitaTributariaAnt"
                funBuscaTituloLinhasAnexo18 = "Receita Tributária"

            Case "ReceitaContribuicoes", "ReceitaContribuicoesAnt"
                funBuscaTituloLinhasAnexo18 = "Receita de Contribuições"

            Case "ReceitaPatrimonial", "ReceitaPatrimonialAnt"
                funBuscaTituloLinhasAnexo18 = "Receita Patrimonial"

            Case "ReceitaAgropecuaria", "ReceitaAgropecuariaAnt"
                funBuscaTituloLinhasAnexo18 = "Receita Agropecuária"

            Case "ReceitaIndustrial", "ReceitaIndustrialAnt"
                funBuscaTituloLinhasAnexo18 = "Receita Industrial"

            Case "ReceitaServicos", "ReceitaServicosAnt"
                funBuscaTituloLinhasAnexo18 = "Receita de Serviços"

            Case "RemuneracaoDisponibilidades", "RemuneracaoDisponibilidadesAnt"
                funBuscaTituloLinhasAnexo18 = "Remuneração das Disponibilidades"

            Case "OutrasReceitasDerivadasOriginarias", "OutrasReceitasDerivadasOriginariasAnt"
                funBuscaTituloLinhasAnexo18 = "Outras Receitas Derivadas e Originárias"

            Case "TotalReceitasDerivadasOriginarias", "TotalReceitasDerivadasOriginariasAnt"
                funBuscaTituloLinhasAnexo18 = "Total das Receitas Derivadas e Originárias"

            ' Start of the transfers-received breakdown. The sub-item captions such as "da União"
            ' are short fragments that read fully only together with their group caption.
            Case "TransfRecebidas", "TransfRecebidasAnt"
                funBuscaTituloLinhasAnexo18 = "Transferências Recebidas"

            Case "TransfRecebidasIntergovernamentais", "TransfRecebidasIntergovernamentaisAnt"
                ' The caption "Intergovernamentais" (and later "Intragovernamentais") appears for
                ' both received and granted transfers; the TransfRecebidas or TransfConcedidas
                ' prefix of the key is what tells them apart.
                funBuscaTituloLinhasAnexo18 = "Intergovernamentais"

            Case "TransfRecebidasUniao", "TransfRecebidasUniaoAnt"
                funBuscaTituloLinhasAnexo18 = "da União"

            Case "TransfRecebidasEstadosDistritoFederal", "TransfRecebidasEstadosDistritoFederalAnt"
                funBuscaTituloLinhasAnexo18 = "de Estados e Distrito Federal"

            Case "TransfRecebidasMunicipios", "TransfRecebidasMunicipiosAnt"
                funBuscaTituloLinhasAnexo18 = "de Municípios"

            Case "TransfRecebidasIntragovernamentais", "TransfRecebidasIntragovernamentaisAnt"
                funBuscaTituloLinhasAnexo18 = "Intragovernamentais"

            Case "TransfRecebidasOutrasTransferenciasCorrentesRecebidas", "TransfRecebidasOutrasTransferenciasCorrentesRecebidasAnt"
                funBuscaTituloLinhasAnexo18 = "Outras transferências correntes recebidas"

            Case "TransfRecebidasTotalTransferenciaRecebidas", "TransfRecebidasTotalTransferenciaRecebidasAnt"
                funBuscaTituloLinhasAnexo18 = "Total das transferências recebidas"

            ' Start of the transfers-granted breakdown, which has one more item than the received
            ' list: consortia.
            Case "TransfConcedidas", "TransfConcedidasAnt"
                funBuscaTituloLinhasAnexo18 = "Transferências Concedidas"

            Case "TransfConcedidasIntergovernamentais", "TransfConcedidasIntergovernamentaisAnt"
                funBuscaTituloLinhasAnexo18 = "Intergovernamentais"

            Case "TransfConcedidasUniao", "TransfConcedidasUniaoAnt"
                ' Only the preposition changes by year. For example, glbExercicio = 2019 gives "da
                ' União" and 2020 gives "a União". The two lines after this one follow the same
                ' rule for states and municipalities.
                funBuscaTituloLinhasAnexo18 = IIf(glbExercicio < 2020, "da União", "a União")

            Case "TransfConcedidasEstadosDistritoFederal", "TransfConcedidasEstadosDistritoFederalAnt"
                funBuscaTituloLinhasAnexo18 = IIf(glbExercicio < 2020, "de Estados e Distrito Federal", "a Estados e Distrito Federal")

            Case "TransfConcedidasMunicipios", "TransfConcedidasMunicipiosAnt"
                funBuscaTituloLinhasAnexo18 = IIf(glbExercicio < 2020, "de Municípios", "a Municípios")

            Case "TransfConcedidasConsorciosPublicos", "TransfConcedidasConsorciosPublicosAnt"
                ' Unlike the neighbouring granted-transfer captions, this one has no year switch
                ' and returns the same text for every glbExercicio.
                funBuscaTituloLinhasAnexo18 = "a Consórcios Públicos"

            Case "TransfConcedidasIntragovernamentais", "TransfConcedidasIntragovernamentaisAnt"
                funBuscaTituloLinhasAnexo18 = "Intragovernamentais"

            Case "TransfConcedidasOutrasTransferenciasCorrentesConcedidas", "TransfConcedidasOutrasTransferenciasCorrentesConcedidasAnt"
                funBuscaTituloLinhasAnexo18 = "Outras transferências concedidas"

            Case "TransfConcedidasTotalTransferenciaConcedidas", "TransfConcedidasTotalTransferenciaConcedidasAnt"
                funBuscaTituloLinhasAnexo18 = "Total das transferências concedidas"

            ' Start of the breakdown of personnel and other expenses by government function, with
            ' one key per function and a total key at the end.
            Case "Legislativa", "LegislativaAnt"
                funBuscaTituloLinhasAnexo18 = "Legislativa"

            Case "Judiciaria", "JudiciariaAnt"
                funBuscaTituloLinhasAnexo18 = "Judiciária"

            Case "EssencialJustica", "EssencialJusticaAnt"
                funBuscaTituloLinhasAnexo18 = "Essencial à Justica"

            Case "Administracao", "AdministracaoAnt"
                funBuscaTituloLinhasAnexo18 = "Administração"

            Case "DefesaNacional", "DefesaNacionalAnt"
                funBuscaTituloLinhasAnexo18 = "Defesa Nacional"

            Case "SegurancaPublica", "SegurancaPublicaAnt"
                funBuscaTituloLinhasAnexo18 = "Segurança Pública"

            Case "RelacoesExteriores", "RelacoesExterioresAnt"
                funBuscaTituloLinhasAnexo18 = "Relações Exteriores"

            Case "AssistenciaSocial", "AssistenciaSocialAnt"
                funBuscaTituloLinhasAnexo18 = "Assistência Social"

            Case "PrevidenciaSocial", "PrevidenciaSocialAnt"
                funBuscaTituloLinhasAnexo18 = "Previdência Social"

            Case "Saude", "SaudeAnt"
                funBuscaTituloLinhasAnexo18 = "Saúde"

            Case "Trabalho", "TrabalhoAnt"
                funBuscaTituloLinhasAnexo18 = "Trabalho"

            Case "Educacao", "EducacaoAnt"
                funBuscaTituloLinhasAnexo18 = "Educação"

            Case "Cultura", "CulturaAnt"
                funBuscaTituloLinhasAnexo18 = "Cultura"

            Case "DireitosCidadania", "DireitosCidadaniaAnt"
                funBuscaTituloLinhasAnexo18 = "Direitos da Cidadania"

            Case "Urbanismo", "UrbanismoAnt"
                funBuscaTituloLinhasAnexo18 = "Urbanismo"

            Case "Habitacao", "HabitacaoAnt"
                funBuscaTituloLinhasAnexo18 = "Habitação"

            Case "Saneamento", "SaneamentoAnt"
                funBuscaTituloLinhasAnexo18 = "Saneamento"

            Case "GestaoAmbiental", "GestaoAmbientalAnt"
                funBuscaTituloLinhasAnexo18 = "Gestão Ambiental"

            Case "CienciaTecnologia", "CienciaTecnologiaAnt"
                funBuscaTituloLinhasAnexo18 = "Ciência e Tecnologia"

            Case "Agricultura", "AgriculturaAnt"
                funBuscaTituloLinhasAnexo18 = "Agricultura"

            Case "OrganizacaoAgraria", "OrganizacaoAgrariaAnt"
                funBuscaTituloLinhasAnexo18 = "Organização Agrária"

            Case "Industria", "IndustriaAnt"
                funBuscaTituloLinhasAnexo18 = "Indústria"

            Case "ComercioServicos", "ComercioServicosAnt"
                funBuscaTituloLinhasAnexo18 = "Comércio e Serviços"

            Case "Comunicacoes", "ComunicacoesAnt"
                funBuscaTituloLinhasAnexo18 = "Comunicações"

            Case "Energia", "EnergiaAnt"
                funBuscaTituloLinhasAnexo18 = "Energia"

            Case "Transporte", "TransporteAnt"
                funBuscaTituloLinhasAnexo18 = "Transporte"

            Case "DesportoLazer", "DesportoLazerAnt"
                funBuscaTituloLinhasAnexo18 = "Desporto e Lazer"

            Case "EncargosEspeciais", "EncargosEspeciaisAnt"
                funBuscaTituloLinhasAnexo18 = "Encargos Especiais"

            ' Caption for the total of the by-function list. The rows it sums are whichever ones
            ' the caller places under it; this function does not add them.
            Case "TotalDesembolsosPessoalDemaisDespesasFuncao", "TotalDesembolsosPessoalDemaisDespesasFuncaoAnt"
                funBuscaTituloLinhasAnexo18 = "Total dos Desembolsos de Pessoal e Demais Despesas por Função"

            ' Start of the debt interest and charges breakdown, which covers domestic debt,
            ' external debt, other charges and a total.
            Case "JurosCorrecaoMonetariaDividaInterna", "JurosCorrecaoMonetariaDividaInternaAnt"
                funBuscaTituloLinhasAnexo18 = "Juros e Correção Monetária da Dívida Interna"

            Case "JuroseCorrecaoMonetariaDividaExterna", "JuroseCorrecaoMonetariaDividaExternaAnt"
                funBuscaTituloLinhasAnexo18 = "Juros e Correção Monetária da Dívida Externa"

            Case "OutroEncargosDivida", "OutroEncargosDividaAnt"
                funBuscaTituloLinhasAnexo18 = "Outros Encargos da Dívida"

            Case "TotalJurosEncargosDivida", "TotalJurosEncargosDividaAnt"
                ' This is the last Case. With no Case Else after it, every other key leaves the
                ' function holding the empty string set at the start.
                funBuscaTituloLinhasAnexo18 = "Total dos Juros e Encargos da Dívida"

        End Select
    End Function

End Module
