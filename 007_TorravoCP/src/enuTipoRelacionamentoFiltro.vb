''' <summary>
''' Relationship filter: 0 shows all, then related, unrelated, default, and user-changed ones.
''' </summary>
Public Enum enuTipoRelacionamentoFiltro
    enuTipoRelacionamentoFiltro_Todas = 0
    enuTipoRelacionamentoFiltro_Relacionados = 1
    enuTipoRelacionamentoFiltro_NaoRelacionados = 2
    enuTipoRelacionamentoFiltro_Padrao = 3
    enuTipoRelacionamentoFiltro_AlteradoPeloUsuario = 4
End Enum
