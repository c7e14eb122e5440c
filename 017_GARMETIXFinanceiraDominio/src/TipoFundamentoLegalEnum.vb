Imports System.ComponentModel

Public Enum TipoFundamentoLegalEnum
    ''' <summary>
    ''' The number at the start of each description equals the member value, so the two must change
    ''' together. Codes 4, 6 to 10 and 22 to 98 are unused, and none is 0.
    ''' </summary>
    <Description("1 - Decreto")>
    Decreto = 1
    <Description("2 - Ato do Gestor")>
    AtoGestor = 2
    <Description("3 - Resolução")>
    Resolucao = 3
    <Description("5 - Lei")>
    Lei = 5
    <Description("11 - Projeto de Lei")>
    ProjetoLei = 11
    <Description("12 - Ato de consórcio")>
    AtoConsorcio = 12
    <Description("13 - Portaria")>
    Portaria = 13
    <Description("14 - Decreto Legislativo")>
    DecretoLegislativo = 14
    <Description("15 - Ato da Comissão Executiva")>
    AtoComissaoExecutiva = 15
    <Description("16 - Requerimento")>
    Requerimento = 16
    <Description("17 - Memorando")>
    Memorando = 17
    <Description("18 - Comunicação Interna")>
    ComunicacaoInterna = 18
    <Description("19 - Ato Administrativo")>
    AtoAdministrativo = 19
    <Description("99 - Outros")>
    Outros = 99
    <Description("20 - Decreto Orçamentário")>
    DecretoOrçamentario = 20
    <Description("21 - Lei Autorizativa")>
    LeiAutorizativa = 21
End Enum
