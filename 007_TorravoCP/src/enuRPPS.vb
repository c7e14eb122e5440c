''' <summary>
''' RPPS handling: consider (1), do not consider (2) or ignore (3).
''' </summary>
Public Enum enuRPPS
    rsConsideraRPPS = 1
    rsNaoConsideraRPPS = 2
    rsIgnoraRPPS = 3
End Enum

''' <summary>
''' Contribution types are not declared in value order: the server contributions 3 and 5 come after
''' 4.
''' </summary>
Public Enum enuTipoContribuicao_CC36
    ContribuicaoPatronal_RPPS = 1
    ContribuicaoSuplementar_RPPS = 2
    ContribuicaoPatronal_RGPS = 4

    ContribuicaodoServidor_RPPS = 3
    ContribuicaodoServidor_RGPS = 5

End Enum
