''' <summary>
''' Decimal function codes mapped to CPRel.enuFuncoesEnsino; enuAdmGeral 122 has the same value as
''' eAdmGeral &amp;H7A in the health enums.
''' </summary>
<VBLibrary.VB6Object("CPRel.enuFuncoesEnsino")>
Public Enum enuFuncoesEnsino
    enuAdmGeral = 122
    enuFormacaoRecHumano = 128
    enuPrevidenciaBasica = 271
    enuPrevidenciaRegEstatutario = 272
    enuPrevidenciaComplementar = 273
    enuFundamental = 361
    enuInfantil = 365
    enuJovensAdultos = 366
    enuEspecial = 367
End Enum
