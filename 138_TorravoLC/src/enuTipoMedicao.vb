''' <summary>
''' The CADOBRAS measurement types that take no photo attachment, beside clsTceMg.enuTipoMedicaoObra's codes.
''' </summary>
Public Enum enuTipoMedicao As Short
    ' No file gives their numbers: the next free after enuTipoMedicaoObra's 1 to 5.
    AVALIACAO_CUSTO = 6
    LEVANTAMENTO_CUSTO = 7
End Enum
