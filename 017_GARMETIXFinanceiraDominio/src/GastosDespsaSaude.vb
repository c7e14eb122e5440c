Imports System.ComponentModel

''' <summary>
''' Values run 1 to 6; only value 1 is the tax-linked group, and 2 to 6 are the 100%
''' additional-resource lines.
''' </summary>
Public Enum GastosDespsaSaude As Integer

    'Os valores xx_DespesasVinculadasReceitaImpostos deverão ser diferentes de xx_DespesasRecursosAdicionais100_xxx
    'porque existe tabela do Access que usa esses valores para acesso
    <Description("Despesas Vinculadas às Receitas de Impostos (25%)")> DespesasVinculadasReceitaImpostos15 = 1 'vem da view VW_ASP_SUBFUNCAO, buscar com buscafuncao='DespesasVinculadasReceitaImpostos' e campo principal='S'

    ''' <summary>
    ''' Each trailing note names the lookup key for its line.
    ''' </summary>
    <Description("Recursos do Sistema Único de Saúde - SUS")> DespesasRecursosAdicionais100_RecSUS = 2 'SubfuncaoSaudeRecursosSUS
    <Description("Recursos de Operações de Créditos")> DespesasRecursosAdicionais100_RecOperacoesCred = 3 'SubfuncaoSaudeRecursosOperacoesCredito
    <Description("Outros Recursos")> DespesasRecursosAdicionais100_OutrosRecursos = 4 'SubfuncaoSaudeOutrosRecursos
    <Description("Despesas que Não Atendam ao Princípio de Acesso Universal")> DespesasRecursosAdicionais100_DespNaoAtendamPrincipioAcessoUni = 5 'SubfuncaoSaudeDespesasNaoAtendemPrincipio
    <Description("Outras Ações e Serviços Não Computados")> DespesasRecursosAdicionais100_OutrasAcoesServicosNaoComputados = 6 'SubfuncaoSaudeOutrasAcoesServicosNaoComputad

End Enum
