''' <summary>
''' Transfer source for health: the Union, states, other municipalities, or others.
''' </summary>
Public Enum enumRelacionamentoTipoSaude
    TransferenciasDaUniao = 1
    TransferenciasDosEstados = 2
    TransferenciasDeOutrosMunicípios = 3
    DemaisTransferencias = 4
End Enum
