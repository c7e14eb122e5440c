''' <summary>
''' Origin and classification codes; enuOrigemFonte lists system (9) first, then source (1), levels
''' (2) and end of levels (3).
''' </summary>
Public Enum enuOrigemFonte
    enumTipoSistema = 9
    enumTipoFonte = 1
    enumTipoNiveis = 2
    enumTipoFimNiveis = 3
End Enum

Public Enum enuSistemaContabil
    enuSistemaContabilTodos = 0
    enuSistemaContabilFinanceiro = 1
    enuSistemaContabilPatrimonial = 2
    enuSistemaContabilOrcamentario = 3
    enuSistemaContabilCompensado = 4

End Enum


Public Enum enuOrigemPlanoConta

    enuOrigemPlanoConta_Sistema = 1
    enuOrigemPlanoConta_Siconfi = 2

End Enum

Public Enum enuTipoAgrupamento

    FonteDeRecurso = 1
    GrupoFonteDeRecurso = 2
    CodigoAplicacao = 3
    GrupoDeAplicacao = 4

End Enum

''' <summary>
''' enuSPCAtiva is a second name for enuSPCAtivada; both are 0.
''' </summary>
Public Enum enuSituacaoPlanoConta
    enuSPCAtivada = 0
    enuSPCAtiva = enuSPCAtivada
    enuSPCDesativada = 1
End Enum

''' <summary>
''' Uses the same numbers as enuNivelNatureza's Ambas, Analitica and Sintetica.
''' </summary>
Public Enum enuNivelPlanoConta

    enuNivelPlanoConta_Ambos = 1
    enuNivelPlanoConta_Analitico = 2
    enuNivelPlanoConta_Sintetico = 3

End Enum

Public Enum enuOrigemRestosAPagar
    enuOrigemRestosAPagar_SemRestosAPagar = 0
    enuOrigemRestosAPagar_Siconfi = 1
End Enum

''' <summary>
''' -1 marks an undefined situation; enuSituacaoNaturezaDespesaReceita below uses the same three
''' values.
''' </summary>
Public Enum enuSituacaoNaturezaReceita
    enuSNRIndefinida = -1
    enuSNRAtivada = 0
    enuSNRDesativada = 1
End Enum

Public Enum enuSituacaoNaturezaDespesaReceita
    enuSNDIndefinida = -1
    enuSNDAtivada = 0
    enuSNDDesativada = 1
End Enum
