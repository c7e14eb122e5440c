''' <summary>
''' SC publication media numbered 1 to 16. Here EDITALCONVOCACAO, RelacaoConvidados and PNCP are 14
''' to 16, not 9 to 11 as in enuTipoOrgaoOficialPublicacao. A value therefore can't pass between the
''' two lists without being mapped.
''' </summary>
Public Enum enuTipoOrgaoOficialPublicacaoSC
    DiarioOficialUniao = 1
    DiarioOficialEstado = 2
    DiarioOficialMunicipio = 3
    Internet = 4
    JornalCirculacaoNacional = 5
    JornalCirculacaoEstadual = 6
    JornalCirculacaoRegional = 7
    JornalCirculacaoMunicipal = 8
    MuralPublico = 9
    QuadroAvisos = 10
    DiarioJustica = 11
    DiarioAssembleia = 12
    'Inclusão de novo tipo de publicação
    DiarioOficialEletronicoTribunalContasEstado = 13


    EDITALCONVOCACAO = 14
    RelacaoConvidados = 15
    PNCP = 16
End Enum
