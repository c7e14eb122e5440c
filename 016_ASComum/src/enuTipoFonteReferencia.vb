''' <summary>
''' Short-typed reference-table sources numbered from 1, so zero matches no member.
''' </summary>
Public Enum enuTipoFonteReferencia As Short
    SINAPI = 1
    SICRO = 2
    Outras_Tabelas_Oficiais = 3
    Proprio = 4
End Enum
