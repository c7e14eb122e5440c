''' <summary>
''' Codes the MSC current-account kinds from 101 to 109, each used once, covering branch and body,
''' surplus attribute, consolidated debt, source, revenue and expense cells, and payables.
''' </summary>
Public Enum enumCC_MSC

    enumCC_MSC_Poder_Orgao = 101
    enumCC_MSC_Atributo_Sup_Financ = 102
    enumCC_MSC_Divida_Consolidada = 103
    enumCC_MSC_Financeiro_Por_Fonte = 104
    enumCC_MSC_Fonte_Recursos = 105
    enumCC_MSC_Celula_Receita = 106
    enumCC_MSC_Celula_Despesa = 107
    enumCC_MSC_Financeiro_Por_Fonte_Div_Consol = 108
    enumCC_MSC_Restos_Pagar = 109

End Enum
