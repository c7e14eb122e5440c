''' <summary>
''' No member is 0, so an unset filter matches no record kind.
''' </summary>
Public Enum enuFiltroTipoRegistro
    enuFiltroTipoRegistro_Movimento_Periodo = 1
    enuFiltroTipoRegistro_Movimento_Encerrado_Parcial = 2
    enuFiltroTipoRegistro_Movimento_Encerrado_Final = 3
    enuFiltroTipoRegistro_Movimento_Completo = 4
End Enum
