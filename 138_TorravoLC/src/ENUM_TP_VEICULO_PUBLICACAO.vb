''' <summary>
''' No values are given, so members count up from 0 in declared order.
''' </summary>
Public Enum Enum_TP_VEICULO_PUBLICACAO
    DiarioOficialUniao
    DiarioOficialEstado
    Jornal
    Internet
    MuraldaEntidade
    DiarioOficalMunicipio
    DiarioOficialMunRS
    SiteOficial
    DiarioEletronico
    PNCP
End Enum
