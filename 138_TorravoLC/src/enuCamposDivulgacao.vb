''' <summary>
''' Publication media numbered 0 to 11 with no gaps, from DiarioOficialUniao to
''' DiarioJusticaEletronico.
''' </summary>
Public Enum enuCamposDivulgacao
    DiarioOficialUniao = 0
    OrgaoOficialEstado = 1
    OrgaoOficial = 2
    OrgaoOficialEletronico = 3
    JornalGrandeCirculacao = 4
    JornalLocal = 5
    MuralPublico = 6
    DiarioJustica = 7
    DiarioAssembleia = 8
    DiarioOficialEletronicoTribunalContas = 9
    QuadroAvisos = 10
    DiarioJusticaEletronico = 11
End Enum
