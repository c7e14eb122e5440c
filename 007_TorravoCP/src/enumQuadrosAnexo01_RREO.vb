' Section numbers 1 to 4 of RREO annex 1: budget revenue and expense, then the intra-budget ones.
Imports VBLibrary

<VB6Object("CPRel.enumQuadrosAnexo01_RREO")>
Public Enum enumQuadrosAnexo01_RREO
    QUADRO_RECEITAS_ORCAMENTARIAS = 1
    QUADRO_DESPESAS_ORCAMENTARIAS = 2
    QUADRO_RECEITAS_INTRA = 3
    QUADRO_DESPESAS_INTRA = 4
End Enum
