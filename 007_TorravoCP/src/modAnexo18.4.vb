' Maps a report column name to its nesting depth, returned as the text "0", "1" or "2". A column
' and its counterpart named with the suffix Ant always get the same depth, because every Case
' lists both spellings. Headings and totals get 0, the lines under them get 1, and the
' per-government breakdowns of received and granted transfers get 2. Any name not listed also
' yields "0", the same result as a real heading. The function is Private, so only code inside
' modAnexo18 can call it.
Imports System.Windows
Imports GARMETIX.Financeira.FM.Dominio

Partial Module modAnexo18


    Private Function funBuscaNivelAnexo18(ByVal parnmColuna As String) As String
        ' A Short starts at 0 with no explicit initialiser, so any name that reaches End Select
        ' unmatched returns "0". The caller cannot tell an unknown column from a top-level
        ' heading.
        Dim nivel As Short

        ' Matching is by exact string. Each label must be spelled exactly as a Case lists it, or
        ' it silently falls through to depth 0.
        Select Case parnmColuna
            ' Opens the operating-activities block. Its incoming and outgoing headings are 0 and
            ' the four lines under each are 1.
            Case "IngressosFluxoCaixaAtividadesOperacionais", "IngressosFluxoCaixaAtividadesOperacionaisAnt"
                nivel = 0
            Case "ReceitasDerivadasOriginarias", "ReceitasDerivadasOriginariasAnt"
                nivel = 1
            Case "TransferenciasCorrentesRecebidas", "TransferenciasCorrentesRecebidasAnt"
                nivel = 1
            Case "OutrosIngressosOperacionais", "OutrosIngressosOperacionaisAnt"
                nivel = 1
            Case "DesembolsosFluxoCaixaAtividadesOperacionais", "DesembolsosFluxoCaixaAtividadesOperacionaisAnt"
                nivel = 0
            Case "PessoalDemaisDespesas", "PessoalDemaisDespesasAnt"
                nivel = 1
            Case "JurosEncargosDivida", "JurosEncargosDividaAnt"
                nivel = 1
            Case "TransferenciasConcedidas", "TransferenciasConcedidasAnt"
                nivel = 1
            Case "OutrosDesembolsosOperacionais", "OutrosDesembolsosOperacionaisAnt"
                nivel = 1
            ' The net operating figure sits back at depth 0, at the same level as the headings it
            ' summarises.
            Case "FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionais", "FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionaisAnt"
                nivel = 0
            Case "IngressosFluxoCaixaInvestimento", "IngressosFluxoCaixaInvestimentoAnt"
                nivel = 0
            Case "AlienacaoBens", "AlienacaoBensAnt"
                nivel = 1
            Case "AmortizacaoEmprestimos", "AmortizacaoEmprestimosAnt"
                nivel = 1
            Case "OutrosIngressosInvestimentos", "OutrosIngressosInvestimentosAnt"
                nivel = 1
            Case "DesembolsosFluxoCaixaInvestimento", "DesembolsosFluxoCaixaInvestimentoAnt"
                nivel = 0
            Case "AquisicaoAtivoCirculante", "AquisicaoAtivoCirculanteAnt"
                nivel = 1
            Case "ConcessaoEmprestimos", "ConcessaoEmprestimosAnt"
                nivel = 1
            Case "OutrosDesembolsosInvestimentos", "OutrosDesembolsosInvestimentosAnt"
                nivel = 1
            Case "FluxoCaixaLiquido", "FluxoCaixaLiquidoAnt"
                nivel = 0
            ' The financing headings use the bare names Ingressos and Desembolsos. A different
            ' label than these exact names will not match this row.
            Case "Ingressos", "IngressosAnt"
                nivel = 0
            Case "OperacoesCredito", "OperacoesCreditoAnt"
                nivel = 1
            Case "IntegralizacaoCapitalSocial", "IntegralizacaoCapitalSocialAnt"
                nivel = 1
            Case "TransferenciasCapitalRecebidas", "TransferenciasCapitalRecebidasAnt"
                nivel = 1
            Case "OutrosIngressosFinanciamentos", "OutrosIngressosFinanciamentosAnt"
                nivel = 1
            Case "Desembolsos", "DesembolsosAnt"
                nivel = 0
            Case "AmortizacaoRefinanciamento", "AmortizacaoRefinanciamentoAnt"
                nivel = 1
            Case "OutrosDesembolsosFinanciamentos", "OutrosDesembolsosFinanciamentosAnt"
                nivel = 1
            ' This label contains the accented character í. The caller must pass that same
            ' spelling, because an unaccented version does not match and returns "0".
            Case "FluxoCaixaLíquidoAtividadesFinanciamento", "FluxoCaixaLíquidoAtividadesFinanciamentoAnt"
                nivel = 0
            ' The net cash generation line is 0. The opening and closing cash lines under it are
            ' 1, so they display as its children.
            Case "GERACAOLIQUIDACAIXAEQUIVALENTE", "GERACAOLIQUIDACAIXAEQUIVALENTEAnt"
                nivel = 0
            Case "CaixaEquivalenteCaixainicial", "CaixaEquivalenteCaixainicialAnt"
                nivel = 1
            Case "CaixaEquivalenteCaixaFinal", "CaixaEquivalenteCaixaFinalAnt"
                nivel = 1
            ' The following rows break the operating income and spending lines into detail. Each
            ' detail item is 1 and its total is 0, so a total prints flush with its heading rather
            ' than indented under it.
            Case "ReceitaTributaria", "ReceitaTributariaAnt"
                nivel = 1
            Case "ReceitaContribuicoes", "ReceitaContribuicoesAnt"
                nivel = 1
            Case "ReceitaPatrimonial", "ReceitaPatrimonialAnt"
                nivel = 1
            Case "ReceitaAgropecuaria", "ReceitaAgropecuariaAnt"
                nivel = 1
            Case "ReceitaIndustrial", "ReceitaIndustrialAnt"
                nivel = 1
            Case "ReceitaServicos", "ReceitaServicosAnt"
                nivel = 1
            Case "RemuneracaoDisponibilidades", "RemuneracaoDisponibilidadesAnt"
                nivel = 1
            Case "OutrasReceitasDerivadasOriginarias", "OutrasReceitasDerivadasOriginariasAnt"
                nivel = 1
            Case "TotalReceitasDerivadasOriginarias", "TotalReceitasDerivadasOriginariasAnt"
                nivel = 0
            Case "TransfRecebidas", "TransfRecebidasAnt"
                nivel = 1
            ' In received transfers, the intergovernmental line is 1 and the three sources beneath
            ' it are 2. This is the first place depth 2 appears.
            Case "TransfRecebidasIntergovernamentais", "TransfRecebidasIntergovernamentaisAnt"
                nivel = 1
            Case "TransfRecebidasUniao", "TransfRecebidasUniaoAnt"
                nivel = 2
            Case "TransfRecebidasEstadosDistritoFederal", "TransfRecebidasEstadosDistritoFederalAnt"
                nivel = 2
            Case "TransfRecebidasMunicipios", "TransfRecebidasMunicipiosAnt"
                nivel = 2
            Case "TransfRecebidasIntragovernamentais", "TransfRecebidasIntragovernamentaisAnt"
                nivel = 1
            Case "TransfRecebidasOutrasTransferenciasCorrentesRecebidas", "TransfRecebidasOutrasTransferenciasCorrentesRecebidasAnt"
                nivel = 1
            Case "TransfRecebidasTotalTransferenciaRecebidas", "TransfRecebidasTotalTransferenciaRecebidasAnt"
                nivel = 0
            Case "TransfConcedidas", "TransfConcedidasAnt"
                nivel = 1
            ' Granted transfers follow the same shape but have four depth-2 rows, because this
            ' block adds a row for public consortia that the received side lacks.
            Case "TransfConcedidasIntergovernamentais", "TransfConcedidasIntergovernamentaisAnt"
                nivel = 1
            Case "TransfConcedidasUniao", "TransfConcedidasUniaoAnt"
                nivel = 2
            Case "TransfConcedidasEstadosDistritoFederal", "TransfConcedidasEstadosDistritoFederalAnt"
                nivel = 2
            Case "TransfConcedidasMunicipios", "TransfConcedidasMunicipiosAnt"
                nivel = 2
            Case "TransfConcedidasConsorciosPublicos", "TransfConcedidasConsorciosPublicosAnt"
                nivel = 2
            Case "TransfConcedidasIntragovernamentais", "TransfConcedidasIntragovernamentaisAnt"
                nivel = 1
            Case "TransfConcedidasOutrasTransferenciasCorrentesConcedidas", "TransfConcedidasOutrasTransferenciasCorrentesConcedidasAnt"
                nivel = 1
            Case "TransfConcedidasTotalTransferenciaConcedidas", "TransfConcedidasTotalTransferenciaConcedidasAnt"
                nivel = 0
            Case "Legislativa", "LegislativaAnt"
                nivel = 1
            Case "Judiciaria", "JudiciariaAnt"
                nivel = 1
            Case "EssencialJustica", "EssencialJusticaAnt"
                nivel = 1
            Case "Administracao", "AdministracaoAnt"
                nivel = 1
            Case "DefesaNacional", "DefesaNacionalAnt"
                nivel = 1
            Case "SegurancaPublica", "SegurancaPublicaAnt"
                nivel = 1
            Case "RelacoesExteriores", "RelacoesExterioresAnt"
                nivel = 1
            Case "AssistenciaSocial", "AssistenciaSocialAnt"
                nivel = 1
            Case "PrevidenciaSocial", "PrevidenciaSocialAnt"
                nivel = 1
            Case "Saude", "SaudeAnt"
                nivel = 1
            Case "Trabalho", "TrabalhoAnt"
                nivel = 1
            Case "Educacao", "EducacaoAnt"
                nivel = 1
            Case "Cultura", "CulturaAnt"
                nivel = 1
            Case "DireitosCidadania", "DireitosCidadaniaAnt"
                nivel = 1
            Case "Urbanismo", "UrbanismoAnt"
                nivel = 1
            Case "Habitacao", "HabitacaoAnt"
                nivel = 1
            Case "Saneamento", "SaneamentoAnt"
                nivel = 1
            Case "GestaoAmbiental", "GestaoAmbientalAnt"
                nivel = 1
            Case "CienciaTecnologia", "CienciaTecnologiaAnt"
                nivel = 1
            Case "Agricultura", "AgriculturaAnt"
                nivel = 1
            Case "OrganizacaoAgraria", "OrganizacaoAgrariaAnt"
                nivel = 1
            Case "Industria", "IndustriaAnt"
                nivel = 1
            Case "ComercioServicos", "ComercioServicosAnt"
                nivel = 1
            Case "Comunicacoes", "ComunicacoesAnt"
                nivel = 1
            Case "Energia", "EnergiaAnt"
                nivel = 1
            Case "Transporte", "TransporteAnt"
                nivel = 1
            Case "DesportoLazer", "DesportoLazerAnt"
                nivel = 1
            Case "EncargosEspeciais", "EncargosEspeciaisAnt"
                nivel = 1
            Case "TotalDesembolsosPessoalDemaisDespesasFuncao", "TotalDesembolsosPessoalDemaisDespesasFuncaoAnt"
                nivel = 0
            ' The debt interest and charges breakdown has three items at 1 and its total at 0.
            ' This is the last group in the table.
            Case "JurosCorrecaoMonetariaDividaInterna", "JurosCorrecaoMonetariaDividaInternaAnt"
                nivel = 1
            Case "JuroseCorrecaoMonetariaDividaExterna", "JuroseCorrecaoMonetariaDividaExternaAnt"
                nivel = 1
            Case "OutroEncargosDivida", "OutroEncargosDividaAnt"
                nivel = 1
            Case "TotalJurosEncargosDivida", "TotalJurosEncargosDividaAnt"
                nivel = 0
        End Select

        ' CStr turns the Short into its decimal text, so the only possible results are "0", "1"
        ' and "2".
        Return CStr(nivel)
    End Function


End Module
