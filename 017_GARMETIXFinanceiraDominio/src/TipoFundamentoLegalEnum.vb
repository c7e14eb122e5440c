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
    ' The types that TipoFundamentoLegalDAO.InsereDadosIniciais seeds, from 22 on.
    <Description("22 - Boleto Bancário")>
    BOLETOBANCARIO = 22
    <Description("23 - FPAS")>
    FPAS = 23
    <Description("24 - GPS")>
    GPS = 24
    <Description("25 - Contrato")>
    CONTRATO = 25
    <Description("26 - Convênio")>
    CONVENIO = 26
    <Description("27 - Termo de Execução Descentralizada")>
    TED = 27
    <Description("28 - Nota de Dotação")>
    NOTADOTACAO = 28
    <Description("29 - Nota de Dotação de Empenho")>
    NOTADOTACAOEMPENHO = 29
    <Description("30 - Autorização de Empenho - Reformulação")>
    AUTORIZACAOEMPENHOREFORMULACAO = 30
    <Description("31 - Autorização de Empenho - Anulação")>
    AUTORIZACAOEMPENHOANULACAO = 31
    <Description("32 - Nota Contratual")>
    NOURACONTRATUAL = 32
    <Description("33 - Termo de Água")>
    TERMODEAGUA = 33
    <Description("34 - Obras em Andamento")>
    OBRASANDAMENTO = 34
    ' Names used by the legal-basis mock: the ordinary law, and decrees and laws without a number.
    LeiOrdinaria = Lei
    Decreto_SemNrML = Decreto
    Lei_SemNrML = Lei
    DecretoLegislativo_SemNrML = DecretoLegislativo
    ' Other names callers give these members
    <Description("5 - Lei")>
    Lei_ordinaria = LeiOrdinaria
    <Description("21 - Lei Autorizativa")>
    lei_autorizativa = LeiAutorizativa
    ' Names 139's legal-amendment checks give them (their messages name '5 - Lei', '1-Decreto', '11-Projeto de Lei')
    <Description("5 - Lei")>
    TipoLei = Lei
    <Description("1 - Decreto")>
    TipoDecreto = Decreto
    <Description("11 - Projeto de Lei")>
    TipoProjetoLei = ProjetoLei
    <Description("3 - Resolução")>
    Resolução = Resolucao
End Enum
