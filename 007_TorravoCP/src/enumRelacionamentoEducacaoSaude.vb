''' <summary>
''' Whether a relation is for health 1, education 2, or neither 0.
''' </summary>
Public Enum enumRelacionamentoEducacaoSaude

    NaoSeAplica = 0
    Saude = 1
    Educacao = 2

End Enum
