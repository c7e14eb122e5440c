''' <summary>
''' Data position to read: initial, specific, specific accumulated, updated or updated special, 1 to
''' 5.
''' </summary>
Public Enum enuPosicaoDados
    enuPosicaoInicial = 1
    enuPosicaoEspecifica = 2
    enuPosicaoEspecificaAcumulada = 3
    enuPosicaoAtualizada = 4
    enuPosicaoAtualizadaEspecial = 5
End Enum
