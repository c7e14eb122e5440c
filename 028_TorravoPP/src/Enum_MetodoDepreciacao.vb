''' <summary>
''' Depreciation method codes; Unidades_Produzidas implicitly takes the next value, 2.
''' </summary>
Public Enum Enum_MetodoDepreciacao
    Cotas_Constantes = 1
    Unidades_Produzidas
End Enum
