''' <summary>
''' Destination groups for PCA: revenue 1 to 9 and expense 10 to 18 in matching order, so each
''' expense code is its revenue code plus 9. For example, ReceitasVincSaude 7 maps to
''' DespesasVincSaude 16.
''' </summary>
Public Enum enuGrupoDestinacaoPCA
    ReceitasOrcamentarias = 1
    ReceitasOrdinarias = 2
    ReceitasVinculadasTit = 3
    ReceitasVincEducacaoTit = 4
    ReceitasVincEducacao = 5
    ReceitasVincSaudeTit = 6
    ReceitasVincSaude = 7
    ReceitasOutrasDestTit = 8
    ReceitasOutrasDest = 9
    DespesasOrcamentarias = 10
    DespesasOrdinarias = 11
    DespesasVinculadasTit = 12
    DespesasVincEducacaoTit = 13
    DespesasVincEducacao = 14
    DespesasVincSaudeTit = 15
    DespesasVincSaude = 16
    DespesasOutrasDestTit = 17
    DespesasOutrasDest = 18

    ''' <summary>
    ''' Pension and social-security groups continue at 20, with no member at 19; here expense equals
    ''' revenue plus 4, e.g. 21 maps to 25.
    ''' </summary>
    ReceitasVincPrevidenciaTit = 20
    ReceitasVincPrevidencia = 21
    ReceitasVincSeguridadeTit = 22
    ReceitasVincSeguridade = 23
    DespesasVincPrevidenciaTit = 24
    DespesasVincPrevidencia = 25
    DespesasVincSeguridadeTit = 26
    DespesasVincSeguridade = 27

End Enum
