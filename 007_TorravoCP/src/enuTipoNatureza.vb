''' <summary>
''' Despesa is 1 and Receita is 2, the reverse of enuTipoRecDesp. Convert by name.
''' </summary>
Public Enum enuTipoNatureza
    Despesa = 1
    Receita = 2
    ' Other names callers give these members
    enuDespesa = Despesa
    enuReceita = Receita
End Enum
