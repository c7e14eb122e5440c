''' <summary>
''' Names five ementa kinds with fixed, non-contiguous codes: 30 to 32, 56 and 66.
''' </summary>
Public Enum EmentaEnum
    Remanejamento = 30
    Transposicao = 31
    Transferencia = 32
    SuplementacaoCreditoEspecial = 56
    AbreCreditoExtraOrdinarioSemRecursos = 66
End Enum
