' Sections of RREO annex 11: revenue 1, expense 2, balances 3.
Imports VBLibrary

<VB6Object("CPRel.enumQuadrosAnexo11_RREO")>
Public Enum enumQuadrosAnexo11_RREO
    QUADRO_RECEITAS = 1
    QUADRO_DESPESAS = 2
    QUADRO_SALDOS = 3
End Enum
