''' <summary>
''' Branch codes: legislative 1, executive 2, indirect administration 3, and 9999 for the
''' consolidated whole. The members after these give other names to the same four values.
''' </summary>
Public Enum enumPoder

    enuPoderLegislativo = 1
    enuPoderExecutivo = 2
    enuPoderAdmIndireta = 3
    enuConsolidado = 9999

    ' Other names callers give these members
    enumPoder_LEGISLATIVO = enuPoderLegislativo
    enumPoder_EXECUTIVO = enuPoderExecutivo
    enumPoder_CONSOLIDADO = enuConsolidado
    Executivo = enuPoderExecutivo
    Legislativo = enuPoderLegislativo
    enuPoderIndireta = enuPoderAdmIndireta
End Enum
