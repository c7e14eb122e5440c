''' <summary>
''' The tables whose saved filter results DeletaFiltroResultadoCod (modFILTRO) clears, by its
''' codes: 12 the employment bonds (VinculoEmpregaticio), 13 their RAIS codes (VinculoRais).
''' </summary>
Public Enum enuFiltroEntidade
    Vinculo = 12
    VinculoRais = 13
End Enum
