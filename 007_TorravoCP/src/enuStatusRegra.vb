''' <summary>
''' Rule check status: not verified (0), done (1), warning issues (2) or blocking issues (3).
''' </summary>
Public Enum enuStatusRegra
    enuNaoVerificado = 0

    enuConcluida = 1
    enuPossuiPendenciasAdvertencia = 2
    enuPossuiPendenciasImpeditivas = 3

End Enum
