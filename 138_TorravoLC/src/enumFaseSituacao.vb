''' <summary>
''' Phase states 0 to 5. Each _Concluido state is its base plus one (0 to 1, 2 to 3), while 4 and 5
''' stand apart.
''' </summary>
Public Enum enumFaseSituacao
    Opcional = 0
    Opcional_Concluido = 1
    Obrigatorio = 2
    Obrigatorio_Concluido = 3
    Substituir_Despesa = 4
    Historico = 5

End Enum
