''' <summary>
''' SP publication media 1 to 12. Here EDITALCONVOCACAO is 10 and PNCP is 12, so these numbers
''' differ from the general and SC lists that use the same names.
''' </summary>
Public Enum enuTipoOrgaoOficialPublicacaoSP
    DOU_DiarioOficialUniao = 1
    DOE_DiarioOficialEstado = 2
    DOM_DiarioOficialMunicipio = 3
    SiteAdministracaoDiretaInternet = 4
    JornalGrandeCirculacaoNacional = 5
    JornalGrandeCirculacaoRegional_Municipal = 6
    OutrosSites = 7
    QuadroMuralAcessoPublico = 8
    DJE_DiarioJusticaEletrônico = 9
    EDITALCONVOCACAO = 10
    RelacaoConvidados = 11
    PNCP = 12

End Enum
