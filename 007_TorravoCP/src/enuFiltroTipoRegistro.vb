''' <summary>
''' Values run 1 to 4; 0 (enuFiltroTipoRegistro_Nenhum) filters no record kind.
''' </summary>
Public Enum enuFiltroTipoRegistro
    enuFiltroTipoRegistro_Nenhum = 0
    enuFiltroTipoRegistro_Movimento_Periodo = 1
    enuFiltroTipoRegistro_Movimento_Encerrado_Parcial = 2
    enuFiltroTipoRegistro_Movimento_Encerrado_Final = 3
    enuFiltroTipoRegistro_Movimento_Completo = 4
End Enum
