'Enumerador de tipos de Arvores
Public Enum enumTipoArvore
    ''' <summary>
    ''' The members are not declared in value order, with enuManual (4) listed last, but the
    ''' eighteen members cover 1 to 18 exactly once each, so no two tree kinds share a number.
    ''' </summary>
    enuContabilidadeNivel = 1
    enuContabilidadeGrupo = 5
    enuReceitaCatEconomica = 2
    enuReceitaFonteRecurso = 6
    enuReceitaGrupoFonteRecurso = 7
    enuReceitaDetalhamentoFonteRecurso = 8
    enuReceitaGrupoDetalhamentoFonteRecurso = 9
    enuDespesaCatEconomica = 3
    enuDespesaFuncao = 10
    enuDespesaSubFuncao = 11
    enuDespesaFonteRecurso = 12
    enuDespesaGrupoFonteRecurso = 13
    enuDespesaDetalhamentoFonteRecurso = 14
    enuDespesaGrupoDetalhamentoFonteRecurso = 15
    enuGrupoAssuntoFiltro = 16
    enuContaCorrenteTCE = 17
    enuNaturezaInformacao = 18
    enuManual = 4
End Enum

Public Enum enumTipoCategoriaEconomica
    catreceita = 1
    catdespesa = 2
End Enum

Public Enum enumTipoCriticaAtualizacao
    ''' <summary>
    ''' enuIndefinido is 0, the value an unassigned variable of this type holds.
    ''' </summary>
    enuIndefinido = 0
    enuCriticaImpeditiva = 1
    enuCriticaAdvertencia = 2
End Enum

Public Enum enumTipoDeParaContaContabil
    enuImplantacaoSaldo = 1
    enuManutencaoTCE = 2
End Enum

''' <summary>
''' Tipo de Dívida
''' </summary>
Public Enum enumTipoDivida
    ''' <summary>
    ''' The numbering skips 4 (1 to 3, then 5 to 25), so 4 is not a defined kind.
    ''' </summary>
    enuTipoDivida_DividaMobiliaria = 1
    enuTipoDivida_OutrasOperacoesCredito = 2
    enuTipoDivida_PrecatoriosPosteriores05052000 = 3
    enuTipoDivida_ParcelamentoUniaoTributosFederais = 5
    enuTipoDivida_ParcelamentoUniaoContribSociaisPrev = 6
    enuTipoDivida_ParcelamentoUniaoDemaisContribSociais = 7
    enuTipoDivida_ParcelamentoUniaoFGTS = 8
    enuTipoDivida_DividaContratualPPP = 9
    enuTipoDivida_OutrasDividas = 10
    enuTipoDivida_AberturaCredito = 11
    enuTipoDivida_AquisicaoFinBensArrendMercantFinancPPP = 12
    enuTipoDivida_AquisicaoFinBensArrendMercantFinancDemaisAquisicoes = 13
    enuTipoDivida_AntecipacaoReceitaVendaATermoBensServicos = 14
    enuTipoDivida_DemaisAntecipacoesReceita = 15
    enuTipoDivida_AssuncaoReconhecimentoConfissaoDividas = 16
    enuTipoDivida_MelhoriaAdministracaoFiscalFinancPatrimonial = 17
    enuTipoDivida_ProgramaIluminacaoReluz = 18
    enuTipoDivida_AmparadasArt9NResolucao282701CMN = 19
    enuTipoDivida_OperacoesVedadas = 20
    enuTipoDivida_ParcDividasInstituicoesNaoFinanceiras = 21
    enuTipoDivida_ParcDividasInstituicoesFinanceiras = 22
    enuTipoDivida_PrecatoriosAnteriores05052000 = 23
    enuTipoDivida_OutrasOperacoesDeCreditoSujeitasAoLimite = 24
    enuTipoDivida_OutrasDividasContratuais = 25

End Enum

Public Enum enumTipoEmpenho
    enuOrcamentario = 1
    enuSubempenho = 2
    enuExtraOrcamentario = 3
    enuRestosPagar = 4
    enuSubempenhoRestos = 5
End Enum

''' <summary>
''' Tipos do encerramento
''' </summary>
Public Enum enumTipoEncerramento
    ''' <summary>
    ''' The values start at 2, so an unset variable, which holds 0, matches none of them.
    ''' </summary>
    enuTipoEncerramento_Parcial = 2
    enuTipoEncerramento_Final = 3
    enuTipoEncerramento_Mes12 = 4
End Enum


''' <summary>
''' Tipos de execução da DLL
''' </summary>
Public Enum enumTipoExecucao_DLL
    ''' <summary>
    ''' enuTipoExecucao_Normal is 0, so a variable left unset reads as Normal.
    ''' </summary>
    enuTipoExecucao_Normal = 0
    enuTipoExecucao_MontaListaContas = 1
    enuTipoExecucao_GravaListaContas = 2
    enuTipoExecucao_Direta = 3
End Enum

Public Enum enumTipoInputPesquisa
    tpInputPadrao = 0
    tpInputAvancada = 1
End Enum

Public Enum enumTipoInstituicao
    enuPrefeitura = 1
    enuCamaraMunicipal = 2
    enuAutarquia = 3
    enuFundacao = 4
    enuEmpresaPublica = 5
    enuSocEconomiaMista = 6
    enuFundo = 7
    enuOrgaoEstadual = 8
    enuOrgaoFederal = 9
    ' Other names callers give these members
    PREFEITURA = enuPrefeitura
    ' The SICONFI annexes' names (RGF 01, RREO 07: the municipality 1 beside the council 2)
    MUNICIPIO = enuPrefeitura
    ''' <summary>
    ''' The aliases share numbers with the enu names: four names for 1 and two for 2. Comparisons
    ''' treat them as one value, a Select Case that lists two of them in separate arms only ever
    ''' reaches the first, and ToString on 1 may return any of the four names.
    ''' </summary>
    enumTipoInstituicao_MUNICIPIO = enuPrefeitura
    CAMARA = enuCamaraMunicipal
End Enum

Public Enum enumTipoOperacaoImplantacaoSld
    enuOperacaoInclusaoImplantacaoSaldos = 1
    enuOperacaoAlteracaoImplantacaoSaldos = 2
    enuOperacaoExclusaoImplantacaoSaldos = 3
    enuOperacaoRefazMovimento = 4
End Enum

Public Enum enumTipoOrigem
    NaturezaDespesaTipoOrigem = 1
    NaturezaReceitaTipoOrigem = 2
End Enum

''' <summary>
''' Tipos de Origem para a Integração contábil para TCE.
''' </summary>
''' <remarks>de 0 a 6, é utilizado a partir do 196900, 7 a partir de 2018</remarks>
Public Enum enumTipoOrigemCC_TCE
    ''' <summary>
    ''' enuTipoOrigemCC_Vazia is 0, the value an unset variable holds.
    ''' </summary>
    enuTipoOrigemCC_Vazia = 0
    enuTipoOrigemCC_Receita = 1
    enuTipoOrigemCC_Despesa = 2
    enuTipoOrigemCC_Empenho = 3
    enuTipoOrigemCC_ContaDebito = 4
    enuTipoOrigemCC_ContaCredito = 5
    enuTipoOrigemCC_ContaRetencao = 6
    enuTipoOrigemCC_NaturezaReceitaOrigem = 7
End Enum

Public Enum enumTipoOperacao
    ''' <summary>
    ''' No member is 0, so an unassigned variable of this type is neither enuSomar nor enuSubtrair.
    ''' </summary>
    enuSomar = 1
    enuSubtrair = 2
End Enum

''' <summary>
''' Tipo do Identificador de Conta Corrente na estrutura do Motor de Regras.
''' </summary>
Public Enum enumTipoIdentificadorContaCorrente
    Identificador_ContaContabil = 1
    Identificador_GrupoAssunto = 2
    Identificador_TCE = 3
    Identificador_MSC = 4
End Enum

Public Enum enumTipoTelaArrecadacao
    enuTipoTelaArrecadacao_Receita = 1
    enuTipoTelaArrecadacao_Previsao = 2
End Enum

Public Enum enumTipoTelaDeducao
    enuTipoTelaDeducao_DevolucaoReceita = 1
    enuTipoTelaDeducao_estornoDevolucaoReceita = 2
    enuTipoTelaDeducao_ReceitaProvisoria = 3
    enuTipoTelaDeducao_estornoReceitaProvisoria = 4
End Enum

Public Enum enumTipoTelaReservaSaldo
    enuTipoTelaReservaSaldo_Reserva = 1
    enuTipoTelaReservaSaldo_Estorno = 2
End Enum

Public Enum enumTipoValorRelacionamento
    Previsao_x_Fixacao_Inicial = 1
    Previsao_x_Fixacao_Atualizada = 2
    Arrecadado_x_Empenhado = 3
    Arrecadado_x_Liquidado = 4
    Previsao_Receita_Inicial_x_Despesa_Empenhada = 5
    Previsao_da_Receita_Atualizada_x_Despesa_Empenhada = 6
End Enum

Public Enum enumTipoContaRelacionamento
    enuContaReceita = 1
    enuContaDespesa = 2
End Enum


''' <summary>
''' The nine Integer codes all start at 0 in a new record, and nothing marks which ones have been
''' set.
''' </summary>
Public Structure typContaContabilCronograma
    Dim cdFixacaoInicial As Integer
    Dim cdSuplementacao As Integer
    Dim cdReducao As Integer
    Dim cdDisponivel As Integer
    Dim cdIndisponivel As Integer
    Dim cdContencaoCredito As Integer
    Dim cdDotacaoInicial As Integer
    Dim cdReservado As Integer
    Dim cdEmpenhado As Integer
End Structure
