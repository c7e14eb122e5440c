' Section of RREO annex 10: the actuarial projection, its only one.
Imports VBLibrary

<VB6Object("CPRel.enumQuadrosAnexo10_RREO")>
Public Enum enumQuadrosAnexo10_RREO
    QUADRO_PROJECAO_ATUARIAL = 1
End Enum
