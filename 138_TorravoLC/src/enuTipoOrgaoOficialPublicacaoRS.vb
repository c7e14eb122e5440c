''' <summary>
''' Names match the general enum but numbers differ. For example, PNCP is 14 here and 11 there.
''' </summary>
Public Enum enuTipoOrgaoOficialPublicacaoRS
    DiarioOficialUniao = 1
    DiarioOficialEstado = 2
    DiarioOficialMunicipio = 3
    Internet = 4
    DiarioOficialMunicipiosRS = 5
    Jornal = 6
    MuralEntidade = 7
    QuadroAvisos = 8
    EDITALCONVOCACAO = 9
    RelacaoConvidados = 10
    NaoPublicado = 11 'Adicao de novas opcoes de publicacao
    SiteOficial = 12 'Adicao de novas opcoes de publicacao
    DiarioEletronico = 13

    PNCP = 14
End Enum
