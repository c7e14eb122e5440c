' Enumerates natures of legal text with codes 1 to 14 and 99. Each code carries a Description
' whose leading two-digit number matches the value.
Imports System.ComponentModel

''' <summary>
''' Codes 1 to 14 are contiguous, 15 to 98 have no member, and 99 is Outros.
''' </summary>
Public Enum NaturezaTextoJuridicoEnum

    <Description("01 - PPA ou suas alterações")>
    PPA = 1
    <Description("02 - LDO ou suas Alterações")>
    LDO = 2
    <Description("03 - LOA ou suas alterações")>
    LOA = 3
    <Description("04 - Lei orgânica do município ou alterações")>
    Lei = 4
    <Description("05 - Estatuto do servidor publico ou alterações")>
    Estatudo = 5
    <Description("06 - Código tributário municipal ou alterações")>
    CodigoTributarioMunicipal = 6
    <Description("07 - Lei (ou Normativa para Consórcios) de contratação temporária (ACTs) ou alterações")>
    LeiACT = 7
    <Description("08 - Lei (ou Normativa para Consórcios) que instituiu o quadro de pessoal ou alterações")>
    LeiQuadroPessoal = 8
    <Description("09 - Lei de fixação de subsídios dos agentes políticos ou alterações")>
    LeiSubsidio = 9
    <Description("10 - Edital de licitação, ato de dispensa ou inexibilidade de licitação")>
    EditalLicitacao = 10
    ''' <summary>
    ''' Contrato and Convenio are 11 and 12 here but 9 and 10 in NaturezaTextoJuridicoArquivoEnum.
    ''' An integer cast between the two enums therefore lands on different members.
    ''' </summary>
    <Description("11 - Contrato ou aditivo ao contrato")>
    Contrato = 11
    <Description("12 - Convênio ou aditivo ao convênio")>
    Convenio = 12
    <Description("13 - Edital de concurso público")>
    EditalConcursoPublico = 13
    <Description("14 - Lei - Dívida")>
    LeiDivida = 14

    <Description("99 - Outros")>
    Outros = 99
End Enum
