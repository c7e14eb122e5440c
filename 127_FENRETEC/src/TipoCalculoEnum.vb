''' <summary>
''' Calculation type codes with explicit values running from 1 to 11, skipping 4.
''' </summary>
Public Enum TipoCalculoEnum
    Rescisao = 1
    RescisaoComplementar = 2
    Ferias = 3
    DecimoSalarioAdiantamento = 5
    DecimoSalarioAnual = 6
    DecimoSalarioFinal = 7
    FolhaAdiantamento = 8
    FolhaMensal = 9
    FolhaComplementar = 10
    FolhaMensalSimulado = 11
End Enum
