Imports System.ComponentModel

' Gerado a partir de Script GetProximoID 
Public Enum SubgrupoDespesaEducacao As Integer

    ' Despesas Vinculadas às Receitas de Impostos (25%)
    <Description("Ensino Fundamental")> DespesasVinculadasImpostos25_EnsinoFundamental = 1
    ''' <summary>
    ''' Values run 1 to 28 with none repeated, but a group's members are not contiguous: Exceto25
    ''' also holds 20 to 23, after FUNDEB. The name prefix, not the number, gives the group.
    ''' </summary>
    <Description("Educação Infantil em Creches")> DespesasVinculadasImpostos25_EduInfantilCreche = 2
    <Description("Educação Infantil em Pré-escolas")> DespesasVinculadasImpostos25_EduInfantilPreEscola = 3

    ' Despesas Vinculadas às Receitas de Impostos (Exceto 25%)
    <Description("Outras Despesas com Ensino")> DespesasVinculadasImpostosExceto25_OutrasDespesas = 4
    <Description("Ensino Médio")> DespesasVinculadasImpostosExceto25_EnsinoMedio = 5
    <Description("Ensino Superior")> DespesasVinculadasImpostosExceto25_EnsinoSuperior = 6
    <Description("Profissional não Integrado ao Ensino Regular")> DespesasVinculadasImpostosExceto25_ProfissionalNaoIntegrado = 7

    ' Despesas com Recursos Adicionais (100%)
    <Description("Contribuição Social do Salário Educação")> DespesasRecursosAdicionais100_ContribuicaoSocialSalEdu = 8 ' para edu e input de desc
    <Description("Transferências Diretas do FNDE - PDDE")> DespesasRecursosAdicionais100_TransferenciaFNDE_PDDE = 9 ' Achar em Formula=3
    <Description("Transferências Diretas do FNDE - PNAE")> DespesasRecursosAdicionais100_TransferenciaFNDE_PNAE = 10 ' Achar em Formula=3
    <Description("Transferências Diretas do FNDE - PNATE")> DespesasRecursosAdicionais100_TransferenciaFNDE_PNATE = 11 ' Achar em Formula=3
    <Description("Outras Transferências do FNDE")> DespesasRecursosAdicionais100_OutrasTransferenciasFNDE = 12
    <Description("Transferências de Convênios aos Programas de Educação")> DespesasRecursosAdicionais100_TransfConvenioProgEdu = 13
    <Description("Despesa de Operações de Crédito Destinada à Educação")> DespesasRecursosAdicionais100_DespOperacoesCreditoDestinadaEdu = 14
    <Description("Outras Despesas Vinculadas à Educação")> DespesasRecursosAdicionais100_OutrasDespVinculadasEdu = 15
    <Description("Aplicação Financeira de Outros Recursos da Educação")> DespesasRecursosAdicionais100_AplicacaoFinOutrosRecEdu = 16

    ' FUNDEB
    <Description("Pessoal em Efetivo Exercício no Magistério")> FUNDEB_PessoalEfetivo = 17
    ''' <summary>
    ''' FUNDEB has two professional members, PessoalEfetivo at 17 and ProfissionaisEducacaoBasica at
    ''' 19.
    ''' </summary>
    <Description("Outras Despesas")> FUNDEB_OutrasDespesas = 18
    ' orçamento_lancamento 1-profissionais
    ' orçamento_lancamento 2-outras
    <Description("Profissionais da Educação Básica")> FUNDEB_ProfissionaisEducacaoBasica = 19
    ' Check  19 para educação, Formula 15 descricao contem fundamental, check de governo TipoFundeb=1

    ' 'Despesas Vinculadas às Receitas de Impostos (Exceto 25%)
    <Description("Ensino Profissional")> DespesasVinculadasImpostosExceto25_EnsinoProfissional = 20

    ' 'Despesas com Recursos Adicionais (100%)    
    <Description("Ensino Fundamental")> DespesasVinculadasImpostosExceto25_EnsinoFundamental = 21
    ''' <summary>
    ''' Descriptions are not unique: these three texts also label 1 to 3, so mapping text back to a
    ''' member is ambiguous.
    ''' </summary>
    <Description("Educação Infantil em Creches")> DespesasVinculadasImpostosExceto25_EduInfantilCreche = 22
    <Description("Educação Infantil em Pré-escolas")> DespesasVinculadasImpostosExceto25_EduInfantilPreEscola = 23
    ''' <summary>
    ''' By name, royalties belong to the 100% additional-resource group, though the value comes
    ''' after the Exceto25 members 20 to 23.
    ''' </summary>
    <Description("Royalties do Petróleo e Gás Natural Vinculados à Educação")> DespesasRecursosAdicionais100_Royalties = 24

    ' FUNDEB Complementação da União VAAF

    ' orçamento_lancamento 1-profissionais
    ' orçamento_lancamento 2-outras

    <Description("Profissionais da Educação Básica")> FUNDEB_VAAF_ProfissionaisEducacaoBasica = 25
    ''' <summary>
    ''' "Outras Despesas" and "Profissionais da Educação Básica" repeat across FUNDEB, VAAF and
    ''' VAAT; pair the description with the group to tell them apart.
    ''' </summary>
    <Description("Outras Despesas")> FUNDEB_VAAF_OutrasDespesas = 26

    ' FUNDEB Complementação da União VAAT
    <Description("Profissionais da Educação Básica")> FUNDEB_VAAT_ProfissionaisEducacaoBasica = 27
    <Description("Outras Despesas")> FUNDEB_VAAT_OutrasDespesas = 28

End Enum
