' Maps a column name to a numeric record-type code and returns it as text, through one private
' lookup in this part of the partial module modAnexo18. Each Case pairs a base name with a second
' string, mostly the same name ending in "Ant", and both strings get the same code. The table
' hands out codes 1 through 4; a name it does not list falls through the Select Case untouched and
' comes back as "0". The function keeps no state between calls, so it can be called repeatedly and
' in any order.
Option Strict Off
Option Explicit On

Partial Module modAnexo18

    ''' <summary>
    ''' Reads only parnmColuna and changes nothing outside itself, so the same name always yields
    ''' the same code; the result is always a one-character string from "0" to "4".
    ''' </summary>
    Private Function funBuscaTipoRegistroAnexo18(ByVal parnmColuna As String) As String
        ' A Short starts at 0 in Visual Basic and there is no Case Else, so 0 is the result for
        ' any name not listed. For example, "Foo" matches no Case, leaves the value at 0, and the
        ' function returns "0"; an empty string or Nothing ends the same way.
        Dim shtTipoRegistro As Short

        ' The match is on the whole string with no trimming or other clean-up, so "Saude " with a
        ' trailing space, or FluxoCaixaLíquidoAtividadesFinanciamento spelled without its accented
        ' í, finds no Case and returns "0".
        Select Case parnmColuna
            ' This Case and the nine after it all set code 1. Each Case assigns its own value, so
            ' changing the code for one name does not affect its neighbours.
            Case "IngressosFluxoCaixaAtividadesOperacionais", "IngressosFluxoCaixaAtividadesOperacionaisAnt"

                shtTipoRegistro = 1

            Case "ReceitasDerivadasOriginarias", "ReceitasDerivadasOriginariasAnt"

                shtTipoRegistro = 1

            Case "TransferenciasCorrentesRecebidas", "TransferenciasCorrentesRecebidasAnt"

                shtTipoRegistro = 1

            Case "OutrosIngressosOperacionais", "OutrosIngressosOperacionaisAnt"

                shtTipoRegistro = 1

            Case "DesembolsosFluxoCaixaAtividadesOperacionais", "DesembolsosFluxoCaixaAtividadesOperacionaisAnt"

                shtTipoRegistro = 1

            Case "PessoalDemaisDespesas", "PessoalDemaisDespesasAnt"

                shtTipoRegistro = 1

            Case "JurosEncargosDivida", "JurosEncargosDividaAnt"

                shtTipoRegistro = 1

            Case "TransferenciasConcedidas", "TransferenciasConcedidasAnt"

                shtTipoRegistro = 1

            Case "OutrosDesembolsosOperacionais", "OutrosDesembolsosOperacionaisAnt"

                shtTipoRegistro = 1

            Case "FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionais", "FluxoCaixaLiquidoFluxoCaixaAtividadesOperacionaisAnt"

                shtTipoRegistro = 1

            ' Code 2 starts here and covers nine cases, ending with FluxoCaixaLiquido. For
            ' example, "AlienacaoBensAnt" matches the second string of this block's Case and
            ' returns "2".
            Case "IngressosFluxoCaixaInvestimento", "IngressosFluxoCaixaInvestimentoAnt"

                shtTipoRegistro = 2

            Case "AlienacaoBens", "AlienacaoBensAnt"

                shtTipoRegistro = 2

            Case "AmortizacaoEmprestimos", "AmortizacaoEmprestimosAnt"

                shtTipoRegistro = 2

            Case "OutrosIngressosInvestimentos", "OutrosIngressosInvestimentosAnt"

                shtTipoRegistro = 2

            Case "DesembolsosFluxoCaixaInvestimento", "DesembolsosFluxoCaixaInvestimentoAnt"

                shtTipoRegistro = 2

            Case "AquisicaoAtivoCirculante", "AquisicaoAtivoCirculanteAnt"

                shtTipoRegistro = 2

            Case "ConcessaoEmprestimos", "ConcessaoEmprestimosAnt"

                shtTipoRegistro = 2

            Case "OutrosDesembolsosInvestimentos", "OutrosDesembolsosInvestimentosAnt"

                shtTipoRegistro = 2

            Case "FluxoCaixaLiquido", "FluxoCaixaLiquidoAnt"

                shtTipoRegistro = 2

            ' Code 3 covers the nine cases from Ingressos through
            ' FluxoCaixaLíquidoAtividadesFinanciamento. That last name contains an accented í, and
            ' the comparison only matches the exact character.
            Case "Ingressos", "IngressosAnt"

                shtTipoRegistro = 3

            Case "OperacoesCredito", "OperacoesCreditoAnt"

                shtTipoRegistro = 3

            Case "IntegralizacaoCapitalSocial", "IntegralizacaoCapitalSocialAnt"

                shtTipoRegistro = 3

            Case "TransferenciasCapitalRecebidas", "TransferenciasCapitalRecebidasAnt"

                shtTipoRegistro = 3

            Case "OutrosIngressosFinanciamentos", "OutrosIngressosFinanciamentosAnt"

                shtTipoRegistro = 3

            Case "Desembolsos", "DesembolsosAnt"

                shtTipoRegistro = 3

            Case "AmortizacaoRefinanciamento", "AmortizacaoRefinanciamentoAnt"

                shtTipoRegistro = 3

            Case "OutrosDesembolsosFinanciamentos", "OutrosDesembolsosFinanciamentosAnt"

                shtTipoRegistro = 3

            Case "FluxoCaixaLíquidoAtividadesFinanciamento", "FluxoCaixaLíquidoAtividadesFinanciamentoAnt"

                shtTipoRegistro = 3

            ' Code 4 comes only from this Case and the two after it; no other Case in the table
            ' sets 4.
            Case "GERACAOLIQUIDACAIXAEQUIVALENTE", "ERACAOLIQUIDACAIXAEQUIVALENTEAnt"

                shtTipoRegistro = 4

            Case "CaixaEquivalenteCaixainicial", "CaixaEquivalenteCaixainicialAnt"

                shtTipoRegistro = 4

            Case "CaixaEquivalenteCaixaFinal", "CaixaEquivalenteCaixaFinalAnt"

                shtTipoRegistro = 4

            ' After the code-4 group the table goes back to code 1, so codes do not follow
            ' position in the list. A block moved elsewhere keeps its code, because the value is
            ' set inside the block itself.
            Case "ReceitaTributaria", "ReceitaTributariaAnt"

                shtTipoRegistro = 1
            Case "ReceitaContribuicoes", "ReceitaContribuicoesAnt"

                shtTipoRegistro = 1
            Case "ReceitaPatrimonial", "ReceitaPatrimonialAnt"

                shtTipoRegistro = 1
            Case "ReceitaAgropecuaria", "ReceitaAgropecuariaAnt"

                shtTipoRegistro = 1
            Case "ReceitaIndustrial", "ReceitaIndustrialAnt"

                shtTipoRegistro = 1
            Case "ReceitaServicos", "ReceitaServicosAnt"

                shtTipoRegistro = 1
            Case "RemuneracaoDisponibilidades", "RemuneracaoDisponibilidadesAnt"

                shtTipoRegistro = 1
            Case "OutrasReceitasDerivadasOriginarias", "OutrasReceitasDerivadasOriginariasAnt"

                shtTipoRegistro = 1
            Case "TotalReceitasDerivadasOriginarias", "TotalReceitasDerivadasOriginariasAnt"

                shtTipoRegistro = 1
            Case "TransfRecebidas", "TransfRecebidasAnt"

                shtTipoRegistro = 1
            Case "TransfRecebidasIntergovernamentais", "TransfRecebidasIntergovernamentaisAnt"

                shtTipoRegistro = 1
            Case "TransfRecebidasUniao", "TransfRecebidasUniaoAnt"

                shtTipoRegistro = 1
            Case "TransfRecebidasEstadosDistritoFederal", "TransfRecebidasEstadosDistritoFederalAnt"

                shtTipoRegistro = 1
            Case "TransfRecebidasMunicipios", "TransfRecebidasMunicipiosAnt"

                shtTipoRegistro = 1
            Case "TransfRecebidasIntragovernamentais", "TransfRecebidasIntragovernamentaisAnt"

                shtTipoRegistro = 1
            Case "TransfRecebidasOutrasTransferenciasCorrentesRecebidas", "TransfRecebidasOutrasTransferenciasCorrentesRecebidasAnt"

                shtTipoRegistro = 1

            Case "TransfRecebidasTotalTransferenciaRecebidas", "TransfRecebidasTotalTransferenciaRecebidasAnt"

                shtTipoRegistro = 1

            ' Names that begin with TransfConcedidas get code 2, while the TransfRecebidas names
            ' just above get code 1. For example, "TransfConcedidasUniaoAnt" returns "2" and
            ' "TransfRecebidasUniaoAnt" returns "1".
            Case "TransfConcedidas", "TransfConcedidasAnt"

                shtTipoRegistro = 2
            Case "TransfConcedidasIntergovernamentais", "TransfConcedidasIntergovernamentaisAnt"

                shtTipoRegistro = 2
            Case "TransfConcedidasUniao", "TransfConcedidasUniaoAnt"

                shtTipoRegistro = 2
            Case "TransfConcedidasEstadosDistritoFederal", "TransfConcedidasEstadosDistritoFederalAnt"

                shtTipoRegistro = 2
            Case "TransfConcedidasMunicipios", "TransfConcedidasMunicipiosAnt"

                shtTipoRegistro = 2
            Case "TransfConcedidasConsorciosPublicos", "TransfConcedidasConsorciosPublicosAnt"

                shtTipoRegistro = 2
            Case "TransfConcedidasIntragovernamentais", "TransfConcedidasIntragovernamentaisAnt"

                shtTipoRegistro = 2
            Case "TransfConcedidasOutrasTransferenciasCorrentesConcedidas", "TransfConcedidasOutrasTransferenciasCorrentesConcedidasAnt"

                shtTipoRegistro = 2
            Case "TransfConcedidasTotalTransferenciaConcedidas", "TransfConcedidasTotalTransferenciaConcedidasAnt"

                shtTipoRegistro = 2

            ' From here to the end, every Case sets code 1. Visual Basic's Select Case does not
            ' fall through from one Case to the next, so a name added to this run without its own
            ' assignment returns "0" rather than its neighbours' code.
            Case "Legislativa", "LegislativaAnt"

                shtTipoRegistro = 1
            Case "Judiciaria", "JudiciariaAnt"

                shtTipoRegistro = 1
            Case "EssencialJustica", "EssencialJusticaAnt"

                shtTipoRegistro = 1
            Case "Administracao", "AdministracaoAnt"

                shtTipoRegistro = 1
            Case "DefesaNacional", "DefesaNacionalAnt"

                shtTipoRegistro = 1
            Case "SegurancaPublica", "SegurancaPublicaAnt"

                shtTipoRegistro = 1
            Case "RelacoesExteriores", "RelacoesExterioresAnt"

                shtTipoRegistro = 1
            Case "AssistenciaSocial", "AssistenciaSocialAnt"

                shtTipoRegistro = 1
            Case "PrevidenciaSocial", "PrevidenciaSocialAnt"

                shtTipoRegistro = 1
            Case "Saude", "SaudeAnt"

                shtTipoRegistro = 1
            Case "Trabalho", "TrabalhoAnt"

                shtTipoRegistro = 1
            Case "Educacao", "EducacaoAnt"

                shtTipoRegistro = 1
            Case "Cultura", "CulturaAnt"

                shtTipoRegistro = 1
            Case "DireitosCidadania", "DireitosCidadaniaAnt"

                shtTipoRegistro = 1
            Case "Urbanismo", "UrbanismoAnt"

                shtTipoRegistro = 1
            Case "Habitacao", "HabitacaoAnt"

                shtTipoRegistro = 1
            Case "Saneamento", "SaneamentoAnt"

                shtTipoRegistro = 1
            Case "GestaoAmbiental", "GestaoAmbientalAnt"

                shtTipoRegistro = 1
            Case "CienciaTecnologia", "CienciaTecnologiaAnt"

                shtTipoRegistro = 1
            Case "Agricultura", "AgriculturaAnt"

                shtTipoRegistro = 1
            Case "OrganizacaoAgraria", ",ganizacaoAgrariaAnt"

                shtTipoRegistro = 1
            Case "Industria", "IndustriaAnt"

                shtTipoRegistro = 1
            Case "ComercioServicos", "ComercioServicosAnt"

                shtTipoRegistro = 1
            Case "Comunicacoes", "ComunicacoesAnt"

                shtTipoRegistro = 1
            Case "Energia", "EnergiaAnt"

                shtTipoRegistro = 1
            Case "Transporte", "Transp,teAnt"

                shtTipoRegistro = 1
            Case "DesportoLazer", "DesportoLazerAnt"

                shtTipoRegistro = 1
            Case "EncargosEspeciais", "EncargosEspeciaisAnt"

                shtTipoRegistro = 1
            Case "TotalDesembolsosPessoalDemaisDespesasFuncao", "TotalDesembolsosPessoalDemaisDespesasFuncaoAnt"

                shtTipoRegistro = 1
            Case "JurosCorrecaoMonetariaDividaInterna", "JurosCorrecaoMonetariaDividaInternaAnt"

                shtTipoRegistro = 1
            Case "JuroseCorrecaoMonetariaDividaExterna", "JuroseCorrecaoMonetariaDividaExternaAnt"

                shtTipoRegistro = 1
            Case "OutroEncargosDivida", "OutroEncargosDividaAnt"

                shtTipoRegistro = 1
            Case "TotalJurosEncargosDivida", "TotalJurosEncargosDividaAnt"

                shtTipoRegistro = 1

        End Select

        ' CStr turns the Short into decimal text. For example, a value of 3 becomes "3", so the
        ' result is compared and passed on as a string, not as a number.
        Return CStr(shtTipoRegistro)
    End Function

End Module
