' Builds the revenue-versus-expense comparison report as a PDF from a filter DTO, and declares two
' Friend enumerations of revenue categories whose numeric codes run consecutively from 11. The
' report method gathers the data containers for the report's panels first. It then derives the
' period text, currency symbol and logo path, creates report 103 from the filter's template file
' and sets its named variables. Last, it attaches the containers and writes the PDF to the
' filter's path. The enumerations take no part in that flow.
Imports SUDba.Cadastro
Imports SULibrary

Partial Public Module modAnexo12

    ''' <summary>
    ''' Every input comes from parFiltro and nothing is returned; the only result is the file
    ''' written to parFiltro.caminhoPdf.
    ''' </summary>
    Public Sub GerarRelatorioBalancoOrcamentarioPdf2021(ByVal parFiltro As RelAnexo12MGDto)

        Try
            ' The containers are built before the report object exists but are attached only at
            ' the end, after every variable has been set on the report.
            Dim containers = PreencherContainersQuadrosAnexo12(parFiltro)
            RetornarCabecalhoRelatorio(parFiltro.paginaInicial, enuAnexosTipoGeracao.eGeracaoPDF)
            Dim desPeriodo As String = fugRetornaDescricaoPeriodo(parFiltro.dataInicial, parFiltro.dataFinal)
            Dim simboloMoeda As String = ImprimeSimboloMoeda(parFiltro.codigoMoeada, parFiltro.milhares)

            ' The id 103 is also passed to fugCreateDevReport, so the logo and the report
            ' definition are looked up under the same number.
            Dim dsCaminhoLogo As String = RecuperarCaminhoFiguraRelatorio(103)

            ' The report is created in portrait orientation, for the filter's management unit and
            ' date range, with the average currency rate taken from the filter.
            Dim oRel = fugCreateDevReport(103, parFiltro.arquivoStimulsoft,
                                          CShort(parFiltro.unidadeGestora), parFiltro.dataInicial,
                                          parFiltro.dataFinal, parFiltro.caminhoExecutavel, enuOrientacao.Retrato,
                                          False, parFiltro.cotacaoMoedaMedia, 0, #12/30/1899#)
            oRel.ConfiguraVariavel("dlTitulo", "Comparativo de Receita e Despesa")
            oRel.ConfiguraVariavel("nrPaginaInicial", parFiltro.paginaInicial)
            oRel.ConfiguraVariavel("quadroRestosHabilitado", parFiltro.exibirRestos)
            ' Joins code and description with a hyphen; for example, code 10 and description Grupo
            ' give "10 - Grupo".
            oRel.ConfiguraVariavel("dsUG", String.Format("{0} - {1}", parFiltro.codigoGrupoUnidadeGestora, parFiltro.descricaoGrupoUnidadeGestora))
            oRel.ConfiguraVariavel("dsPeriodo", desPeriodo)
            oRel.ConfiguraVariavel("dsCaminhoLogo", dsCaminhoLogo)
            ' The same exibirRestos flag reaches the report twice: as a Boolean under
            ' quadroRestosHabilitado and as the text S or N here.
            oRel.ConfiguraVariavel("imprimeRestos", IIf(parFiltro.exibirRestos, "S", "N"))
            ' Each mask has three sections: positive, negative in parentheses, and zero shown as a
            ' dash. With milhares set and an en-US culture, 1234.5 prints as 1,235, -1234.5 as
            ' (1,235) and 0 as "- ". Otherwise the first value prints as 1,234.50.
            oRel.ConfiguraVariavel("dsMascara", IIf(parFiltro.milhares, "{0:#,##0;(#,##0);- }", "{0:#,##0.00;(#,##0.00);- }"))

            Dim dsComputo As String = RetornarMensagemComputo(parFiltro.formaApresentarIntra)

            oRel.ConfiguraVariavel("dsComputo", dsComputo)

            oRel.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
            oRel.ConfiguraVariavel("dsSimboloMoeda", simboloMoeda)

            AdicionarContainersQuadrosAnexo12(containers, oRel)

            ' The interpolated string only converts caminhoPdf to text, and "PDF" selects the
            ' output format.
            oRel.GeraRelatorio($"{parFiltro.caminhoPdf}", "PDF")
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Only the first two members have explicit values; each later member is one more than the
    ''' previous. So IMPOSTOS_Impostos is 13, CONTRIBUICOES is 16 and PATRIMONIAL is 19. Inserting
    ''' or removing a member shifts the value of every member after it.
    ''' </summary>
    Friend Enum enumReceitasDetalhamentoTCE_ES_2018
        RECEITAS_CORRENTES = 11

        IMPOSTOS_Taxa_Contrituicao_Melhoria = 12

        IMPOSTOS_Impostos
        IMPOSTOS_Taxas
        IMPOSTOS_Contribuicoes_Melhoria

        CONTRIBUICOES
        CONTRIBUICOES_Sociais
        CONTRIBUICOES_Custeio_Servico_Iluminacao_Publica

        PATRIMONIAL
        PATRIMONIAL_Exploracao_Patrimonio_Imob_Estado
        PATRIMONIAL_Valores_Mobiliarios
        PATRIMONIAL_Delegacao_Servicos_Publicos_Concessao_Permissao_Licenca
        PATRIMONIAL_Cessao_Direitos
        PATRIMONIAL_Demais_Receitas_Patrimoniais

        AGROPECUARIA

        INDUSTRIAL

        SERVICOS

        TRANSFERENCIAS_CORRENTES
        TRANSFERENCIAS_CORRENTES_Uniao
        TRANSFERENCIAS_CORRENTES_Estado_DF
        TRANSFERENCIAS_CORRENTES_Municipio
        TRANSFERENCIAS_CORRENTES_Instituicoes_Privadas
        TRANSFERENCIAS_CORRENTES_Outras_Instituicoes
        TRANSFERENCIAS_CORRENTES_Exterior
        TRANSFERENCIAS_CORRENTES_Pessoa_Fisica
        TRANSFERENCIAS_CORRENTES_Provenientes_Deposito_Nao_Identificado

        OUTRAS_RECEITAS_CORRENTES
        OUTRAS_RECEITAS_Multas_Administrativas_Contratuais_Judiciais
        OUTRAS_RECEITAS_Indenizacoes_Restituicoes_Ressarcimentos
        OUTRAS_RECEITAS_Bens_Direitos_Valores_Patrimonio_Publico
        OUTRAS_RECEITAS_Demais_Receitas_Correntes

        RECEITAS_CAPITAL

        OPERACOES_CREDITO
        OPERACOES_CREDITO_Mercado_Interno
        OPERACOES_CREDITO_Mercado_Externo

        ALIENACAO_BENS
        ALIENACAO_BENS_MOVEIS
        ALIENACAO_BENS_IMOVEIS

        AMORTIZACAO_EMPRESTIMOS

        TRANSFERENCIAS_CAPITAL
        TRANSFERENCIAS_CAPITAL_Uniao
        TRANSFERENCIAS_CAPITAL_Estados
        TRANSFERENCIAS_CAPITAL_Municipios
        TRANSFERENCIAS_CAPITAL_Instituicoes_Privadas
        TRANSFERENCIAS_CAPITAL_Exterior
        TRANSFERENCIAS_CAPITAL_Pessoa_Fisica
        TRANSFERENCIAS_CAPITAL_Pessoa_Outras_Instituicoes_Publicas
        TRANSFERENCIAS_CAPITAL_Provenientes_Depositos_Nao_Identificados

        OUTRAS_RECEITAS_CAPITAL
        OUTRAS_Integralizacao_Capital_Social
        OUTRAS_Resgate_Tesouro
        OUTRAS_Demais_Receitas_Capital
    End Enum

    ''' <summary>
    ''' Numbering also starts at 11 and rises by one, so the same number means different categories
    ''' in the two enums. For example, 12 is TRIBUTARIA here but IMPOSTOS_Taxa_Contrituicao_Melhoria
    ''' in the 2018 enum, and values cannot be carried across between them.
    ''' </summary>
    Friend Enum enumReceitasDetalhamentoTCE_ES
        RECEITAS_CORRENTES = 11

        TRIBUTARIA
        TRIBUTARIA_Impostos
        TRIBUTARIA_Taxas
        CONTRIBUICOES_DE_MELHORIA
        CONTRIBUICOES_Receita
        CONTRIBUICOES_Sociais
        CONTRIBUICOES_DominioEconomico
        CONTRIBUICOES_IlumPublica
        Patrimonial
        PATRIMONIAL_Imobiliarias
        PATRIMONIAL_ValoresMobiliarios
        PATRIMONIAL_ConcessoesPermissoes
        PATRIMONIAL_Compensacoes
        PATRIMONIAL_ExploracaoBens
        PATRIMONIAL_CessaoDireitos
        PATRIMONIAL_OutrasReceitas
        AGROPECUARIA
        AGROPECUARIA_Vegetal
        AGROPECUARIA_Animal
        AGROPECUARIA_OutrasReceitas
        INDUSTRIAL
        INDUSTRIAL_ExtrativaMineral
        INDUSTRIAL_Transformacao
        INDUSTRIAL_Construcao
        INDUSTRIAL_OutrasReceitas
        SERVICOS
        TRANSFERENCIAS_CORRENTES
        TRANSFERENCIAS_CORRENTES_Intergovernamentais
        TRANSFERENCIAS_CORRENTES_Privadas
        TRANSFERENCIAS_CORRENTES_Exterior
        TRANSFERENCIAS_CORRENTES_Pessoas
        TRANSFERENCIAS_CORRENTES_Convenios
        TRANSFERENCIAS_CORRENTES_CombateFome
        OUTRAS_RECEITAS_CORRENTES
        OUTRAS_JurosMultas
        OUTRAS_Indenizacoes
        OUTRAS_ReceitaDividaAtiva
        OUTRAS_AmortizacaoRPPS
        OUTRAS_ReceitasCorrenteDiversas
        CAPITAL
        OPERACOES_CREDITO
        OPERACOES_CREDITO_INTERNA
        OPERACOES_CREDITO_EXTERNA
        ALIENACAO_BENS
        ALIENACAO_BENSMOVEIS
        ALIENACAO_BENSIMOVEIS
        AMORTIZACAO_EMPRESTIMOS
        TRANSFERENCIAS_CAPITAL
        TRANSFERENCIAS_CAPITAL_Intergovernamentais
        TRANSFERENCIAS_CAPITAL_Privadas
        TRANSFERENCIAS_CAPITAL_Exterior
        TRANSFERENCIAS_CAPITAL_Pessoas
        TRANSFERENCIAS_CAPITAL_OutrasInstitPublica
        TRANSFERENCIAS_CAPITAL_Convenios
        TRANSFERENCIAS_CAPITAL_CombateFome
        OUTRAS_RECEITAS_CAPITAL
        OUTRAS_Integralizacao
        OUTRAS_DividaAtivaAmortizacao
        OUTRAS_ReceitaAuferida
        OUTRAS_ReceitasAlienacaoCertificadosPotencial
        OUTRAS_ReceitasCapitalDiversas
        RECURSOS_EXERCICIO_ANTERIORES
    End Enum

End Module
