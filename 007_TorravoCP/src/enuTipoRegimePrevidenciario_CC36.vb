''' <summary>
''' Pension regime for CC36: RPPS with or without mass segregation, or RGPS.
''' </summary>
Public Enum enuTipoRegimePrevidenciario_CC36
    RPPS_SemSegregacaoMassa = 1
    RPPS_ComSegregacaoMassaPlanoP = 2
    RPPS_ComSegregacaoMassaPlanoF = 3
    RGPS_ServidoresEmpregadosCLT = 4
    RGPS_ServicosdeTerceiros = 5
End Enum
