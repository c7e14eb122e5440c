' Enumerates the media where a legal text can be published, with codes 1 to 13 and a two-digit,
' code-prefixed Description on each. It also holds one alias member.
Imports System.ComponentModel

''' <summary>
''' Jornal is an alias with the same value as JornalEstadual (2) and has no Description attribute.
''' ToString on value 2 may return either name, and a lookup that goes through the name Jornal finds
''' no description. Enum.GetValues also lists 2 twice.
''' </summary>
Public Enum TipoMeioComunicacaoTextoJuridicoPublicidadeEnum
    <Description("01 - Jornal de Circulação Nacional")>
    JornalNacional = 1
    <Description("02 - Jornal de Circulação Estadual")>
    JornalEstadual = 2
    <Description("03 - Jornal de Circulação Regional")>
    JornalRegional = 3
    <Description("04 - Jornal de Circulação Municipal")>
    JornalMunicipal = 4
    <Description("05 - Diário Oficial da União")>
    DiarioOficialUniao = 5
    <Description("06 - Diário Oficial do Estado")>
    DiarioOficialEstado = 6
    <Description("07 - Diário da Justiça")>
    DiarioJustica = 7
    <Description("08 - Mural Público")>
    MuralPublico = 8
    <Description("09 - Internet")>
    Internet = 9
    <Description("10 - Diário da Assembléia")>
    DiarioAssembleia = 10
    <Description("11 - Diário Oficial do Município")>
    DiarioOficialMunicipal = 11
    <Description("12 - Diário Oficial Eletrônico do Tribunal de Contas do Estado")>
    DiarioEletronicoTribunalContasEstado = 12
    <Description("13 - Portal Nacional de Contratações Públicas")>
    PortalNacionalContratacoesPublicas = 13
    ' Name used by the publication mock (a state newspaper).
    Jornal = JornalEstadual
End Enum
