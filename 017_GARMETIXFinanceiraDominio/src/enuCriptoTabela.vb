''' <summary>
''' Código de Segurança da Tabela que o Caractere estará referenciando
''' </summary>
Public Enum enuCriptoTabela
    ''' <summary>
    ''' Each table gets one code from 1 to 31, none shared; the names after 36 reuse these values,
    ''' so the enum holds 31 distinct values although it declares many more names.
    ''' </summary>
    enuCriptoTabela_Despesa = 1
    enuCriptoTabela_Receita = 2
    enuCriptoTabela_RegrasValidacoes = 3
    enuCriptoTabela_RegrasValidacoesPeriodo = 4
    enuCriptoTabela_MovimentoBloqueado = 5
    enuCriptoTabela_PPAPlanoContaOcorrencia = 6
    enuCriptoTabela_PPANaturezaDespesaOcorrencia = 7
    enuCriptoTabela_PPANaturezaReceitaOcorrencia = 8
    enuCriptoTabela_Movimento = 9
    enuCriptoTabela_Parametros = 10
    enuCriptoTabela_PPALiberacaoFuncionalidade = 11
    enuCriptoTabela_ConfigNaturezaReceitaContaContabil = 12
    enuCriptoTabela_ParametrosIntegracaoAR = 13
    enuCriptoTabela_FonteDestinacao = 14
    enuCriptoTabela_FonteDestinacaoOcorrencia = 15
    enuCriptoTabela_FonteDestinacaoRelacionamento = 16
    enuCriptoTabela_PPAPlanoConta = 17
    enuCriptoTabela_PPANaturezaDespesa = 18
    enuCriptoTabela_PPANaturezaReceita = 19
    enuCriptoTabela_Natureza = 20
    enuCriptoTabela_NaturezaOcorrencia = 21
    enuCriptoTabela_NaturezaDespesaRelacionamento = 22
    enuCriptoTabela_NaturezaReceitaRelacionamento = 23
    enuCriptoTabela_PlanoContaSiconfi = 24
    enuCriptoTabela_PlanoContaSiconfiOcorrencia = 25
    enuCriptoTabela_PlanoContaSiconfiRelacionamento = 26
    enuCriptoTabela_PPAFornecedor = 27
    enuCriptoTabela_PPAUnidadeGestora = 28
    enuCriptoTabela_ParametrosIntegracaoLC = 29
    enuCriptoTabela_ParametroIntegracaoContrato = 30
    ''' <summary>
    ''' A new table must take 32 or higher, because every value up to 31 already belongs to a table;
    ''' an alias for a new name should point at its member instead of repeating the number.
    ''' </summary>
    enuCriptoTabela_CertificadoDigital = 31
    ' Names used by the integrity service (CriptografiaServico) for the tables above.
    Parametro = enuCriptoTabela_Parametros
    ''' <summary>
    ''' Aliases share their target's value, so converting a value back to text with ToString or
    ''' Enum.GetName may return any name that holds it, such as Parametro or
    ''' enuCriptoTabela_Parametros for 10; compare values, not names.
    ''' </summary>
    TMPDespesa = enuCriptoTabela_Despesa
    TMPReceita = enuCriptoTabela_Receita
    RegraValidacoes = enuCriptoTabela_RegrasValidacoes
    RegraValidacoesPeriodos = enuCriptoTabela_RegrasValidacoesPeriodo
    MovimentoBloqueado = enuCriptoTabela_MovimentoBloqueado
    PPAPlanoContaOcorrencia = enuCriptoTabela_PPAPlanoContaOcorrencia
    PPANatDespOcorrencia = enuCriptoTabela_PPANaturezaDespesaOcorrencia
    PPANatRecOcorrencia = enuCriptoTabela_PPANaturezaReceitaOcorrencia
    LiberacaoFuncionalidade = enuCriptoTabela_PPALiberacaoFuncionalidade
    ConfigNatReceitaContaCont = enuCriptoTabela_ConfigNaturezaReceitaContaContabil
    ParametrosAR = enuCriptoTabela_ParametrosIntegracaoAR
    FonteDestinacao = enuCriptoTabela_FonteDestinacao
    ''' <summary>
    ''' The short names swap their targets' declaration order: FonteDestinacaoRel is 16 and
    ''' FonteDestinacaoOcor is 15, following their targets rather than their own position.
    ''' </summary>
    FonteDestinacaoRel = enuCriptoTabela_FonteDestinacaoRelacionamento
    FonteDestinacaoOcor = enuCriptoTabela_FonteDestinacaoOcorrencia
    PPAPlanoConta = enuCriptoTabela_PPAPlanoConta
    PPANatDesp = enuCriptoTabela_PPANaturezaDespesa
    PPANatRec = enuCriptoTabela_PPANaturezaReceita
    ''' <summary>
    ''' NatDespSiconfi and NatDespSiconfiOcor point at the general Natureza codes 20 and 21, while
    ''' NatDespSiconfiRel and NatRecSiconfiRel take 22 and 23.
    ''' </summary>
    NatDespSiconfi = enuCriptoTabela_Natureza
    NatDespSiconfiOcor = enuCriptoTabela_NaturezaOcorrencia
    NatDespSiconfiRel = enuCriptoTabela_NaturezaDespesaRelacionamento
    NatRecSiconfiRel = enuCriptoTabela_NaturezaReceitaRelacionamento
    PlanoContaSiconfi = enuCriptoTabela_PlanoContaSiconfi
    PlanoContaSiconfiOcor = enuCriptoTabela_PlanoContaSiconfiOcorrencia
    PlanoContaSiconfiRel = enuCriptoTabela_PlanoContaSiconfiRelacionamento
    PPAFornecedor = enuCriptoTabela_PPAFornecedor
    PPAUnidadeGestora = enuCriptoTabela_PPAUnidadeGestora
    ''' <summary>
    ''' Codes 29 and 30 each have two names here: ParametrosIntegracaoLC and ParametroIntegracaoLC
    ''' are both 29, and ParametroIntegracaoContratos and IntegracaoContrato are both 30.
    ''' </summary>
    ParametrosIntegracaoLC = enuCriptoTabela_ParametrosIntegracaoLC
    ParametroIntegracaoLC = enuCriptoTabela_ParametrosIntegracaoLC
    ParametroIntegracaoContratos = enuCriptoTabela_ParametroIntegracaoContrato
    IntegracaoContrato = enuCriptoTabela_ParametroIntegracaoContrato
    CertificadoDigital = enuCriptoTabela_CertificadoDigital
    ' Other names callers give these members
    CriptoTabela_NaturezaReceitaRelacionamento = enuCriptoTabela_NaturezaReceitaRelacionamento
    ''' <summary>
    ''' Resolves through PPAPlanoContaOcorrencia to enuCriptoTabela_PPAPlanoContaOcorrencia, so its
    ''' value is 6.
    ''' </summary>
    enuPPAPlanoContaOcorrencia = PPAPlanoContaOcorrencia
End Enum
