''' <summary>
''' No member is 0, so an unset filter matches no record kind.
''' </summary>
Public Enum enuFiltroTipoRegistro
    enuFiltroTipoRegistro_Movimento_Periodo = 1
    enuFiltroTipoRegistro_Movimento_Encerrado_Parcial = 2
    enuFiltroTipoRegistro_Movimento_Encerrado_Final = 3
    enuFiltroTipoRegistro_Movimento_Completo = 4
    ' The movement record types of the data layer's filter (1 Normal, 2 foreign-currency payment,
    ' 3 frame), numbered as its comment gives them.
    Normal = 1
    Pagamento_Moeda_Estrangeira = 2
    Moldura = 3
End Enum
