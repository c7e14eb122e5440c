''' <summary>
''' Starts at 1, so an unset value 0 matches no option.
''' </summary>
Public Enum enumAnexo12Intraorcamentarias
    INTRA_ApresentarSeparado = 1
    INTRA_ApresentarAgrupado = 2
    INTRA_NaoApresentar = 3
    ' Names of the Anexo 12 service: intra-budget lines apart, with their own subtotal, or
    ' composing the same level-4 subtotals as the other revenue and expense.
    Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 = INTRA_ApresentarSeparado
    Intra_Apresentacao_Compoe_SubTotal_Receita_Despesa_Nivel4 = INTRA_ApresentarAgrupado
End Enum
