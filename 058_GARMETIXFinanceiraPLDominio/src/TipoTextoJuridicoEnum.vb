' Enumerates legal text types with contiguous codes 1 to 12 and code-prefixed Descriptions. Here
' Outros is 12, not the 99 used by the two natureza enums.
Imports System.ComponentModel

Public Enum TipoTextoJuridicoEnum
    <Description("01 - Decreto")>
    Decreto = 1
    <Description("02 - Portaria")>
    Portaria = 2
    <Description("03 - Resolução")>
    Resolucao = 3
    <Description("04 - Edital")>
    Edital = 4
    <Description("05 - Lei")>
    Lei = 5
    <Description("06 - Convênio")>
    Convenio = 6
    <Description("07 - Medida Provisória")>
    MedidaProvisoria = 7
    <Description("08 - Contrato")>
    Contrato = 8
    ''' <summary>
    ''' Descriptions 09 to 11 put an en dash after the code, where the others use a hyphen.
    ''' </summary>
    <Description("09 – Lei Autorizadora")>
    LeiAutorizadora = 9
    <Description("10 – Estatuto Social")>
    EstatudoSocial = 10
    <Description("11 – Lei de Criação")>
    LeiDeCriacao = 11
    <Description("12 - Outros")>
    Outros = 12
End Enum
