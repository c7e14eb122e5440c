''' <summary>
''' Debt action-bar options in three groups, each headed by the negative of its thousand: Baixas
''' -2000, Acrescimos -3000, Estornos -4000. The actions in each group take that thousand plus 1, 2,
''' 3 and so on.
''' </summary>
Public Enum enuOpcaoBarraAcoesDivida
    enuAcaoDivida_Baixas = -2000
    enuAcaoDivida_Baixas_Amortizacao = 2001
    enuAcaoDivida_Baixas_Cancelamento = 2002
    enuAcaoDivida_Baixas_AtualizacaoDecrescimo = 2003

    enuAcaoDivida_Acrescimos = -3000
    enuAcaoDivida_Acrescimos_Inscricao = 3001
    enuAcaoDivida_Acrescimos_Encampacao = 3002
    enuAcaoDivida_Acrescimos_AtualizacaoAcrescimo = 3003
    ''' <summary>
    ''' Refinanciamento 3004 and AlteracaoGrauExigibilidade 3005 fall in the Acrescimos thousand,
    ''' though their names lack that prefix.
    ''' </summary>
    enuAcaoDivida_Refinanciamento = 3004
    enuAcaoDivida_AlteracaoGrauExigibilidade = 3005

    enuAcaoDivida_Estornos = -4000
    enuAcaoDivida_Estornos_Amortizacao = 4001
    enuAcaoDivida_Estornos_Cancelamento = 4002
    enuAcaoDivida_Estornos_Inscricao = 4003
    enuAcaoDivida_Estornos_Encampacao = 4004
    enuAcaoDivida_Estornos_AtualizacaoAcrescimo = 4005
    enuAcaoDivida_Estornos_AtualizacaoDecrescimo = 4006
    enuAcaoDivida_Estornos_Refinanciamento = 4007
    enuAcaoDivida_Estornos_AlteracaoGrauExigibilidade = 4008
End Enum
