''' <summary>
''' Tipo de consulta dos complementos da fonte: os de transferência da receita e da despesa, e os
''' da MSC.
''' </summary>
Public Enum TransferenciaReceitaDespesa As Integer
    Receita = 1
    Despesa = 2
    MSC = 3
End Enum
