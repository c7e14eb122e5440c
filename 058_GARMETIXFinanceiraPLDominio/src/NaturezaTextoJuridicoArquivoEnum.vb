' Lists the kinds of legal-text file, each with a fixed numeric code and a Description attribute
' for display. Each description begins with the member's own value written as two digits.
Imports System.ComponentModel

''' <summary>
''' The values are sparse: 7 to 10, 14, 16 to 30, and 99. Numbers in the gaps, such as 11 to 13 and
''' 15, have no member, so casting one of them gives an unnamed value with no description.
''' </summary>
Public Enum NaturezaTextoJuridicoArquivoEnum
    ''' <summary>
    ''' Some descriptions put an en dash after the code and others a hyphen. Code that splits the
    ''' text on that separator must accept both.
    ''' </summary>
    <Description("07 – Ata de Registro de Preços")>
    AtaRegistroPreco = 7
    <Description("08 - Texto de Edital, Convite, Dispensa ou Inexigibilidade de Licitação")>
    EditalConviteDispensaInexigibilidade = 8
    <Description("09 – Texto de Contrato ou Aditivo ao Contrato")>
    Contrato = 9
    <Description("10 – Texto de Convênio ou Aditivo ao Convênio")>
    Convenio = 10
    <Description("14 – Ata de julgamento da Proposta Técnica")>
    AtaPropostaTecnica = 14
    <Description("16 – Ata de julgamento da Habilitação/Proposta de Preços")>
    AtaHabilitacao = 16
    <Description("17 – Plano de Trabalho de Convênio")>
    PlanoTrabalhoConvenio = 17
    <Description("18 - ART")>
    ART = 18
    <Description("19 - Avaliação prévia")>
    AvaliacaoPrevia = 19
    <Description("20 - Documentos e planilhas desenvolvidos para avaliação econômico-financeira")>
    DocumentoAvaliacaoEconomicoFinanceira = 20
    <Description("21 - Elementos de projeto básico")>
    ElementosProjetoBasico = 21
    <Description("22 - Especificação, normas e como critério de medição")>
    EspecificacaoNormasCriteriosMedicao = 22
    <Description("23 - Especificações complementares e as normas")>
    EspecificacaoComplementar = 23
    <Description("24 - Estudos e licenças ambientais")>
    EstudosLicencasAmbientais = 24
    <Description("25 - Lei autorizativa")>
    LeiAutorizativa = 25
    <Description("26 - Orçamento estimado")>
    OrcamentoEstimado = 26
    ''' <summary>
    ''' This description text ends with a trailing space.
    ''' </summary>
    <Description("27 - Parâmetro ou indicador da aferição do equilíbrio econômico-financeiro ")>
    ParametrosEconomicoFinanceiro = 27
    <Description("28 - Projeto básico e/ou executivo")>
    ProjetoBasicoExecutivo = 28
    <Description("29 - Tratamento de riscos")>
    TratamentoRiscos = 29
    <Description("30 - Licença ambiental prévia ou diretriz para o licenciamento ambiental")>
    LicencaAmbientalPrevia = 30
    ''' <summary>
    ''' 99 stands apart from the numbered sequence as the catch-all.
    ''' </summary>
    <Description("99 - Outros")>
    Outros = 99
End Enum
