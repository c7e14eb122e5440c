''' <summary>
''' Lists print-queue document types numbered 0 to 16, while each Description shows the value plus
''' one. Empenho is stored as 0 but labelled 1-Empenho, and NotaLancamento is 16 but labelled 17.
''' Anything matching on the label number must subtract one to get the value.
''' </summary>
Public Enum TipoDocumentoFilaImpressao

    <System.ComponentModel.Description("1-Empenho")>
    Empenho = 0

    <System.ComponentModel.Description("2-Subempenho")>
    SubEmpenho = 1

    <System.ComponentModel.Description("3-Extra")>
    Extra = 2

    ''' <summary>
    ''' The annulments 3 to 5 follow the same order as their documents 0 to 2.
    ''' </summary>
    <System.ComponentModel.Description("4-Anulação Empenho")>
    AnulacaoEmpenho = 3

    <System.ComponentModel.Description("5-Anulação Subempenho")>
    AnulacaoSubempenho = 4

    <System.ComponentModel.Description("6-Anulação Extra")>
    AnulacaoExtra = 5

    <System.ComponentModel.Description("7-Empenho Restos")>
    EmpenhoRestos = 6

    <System.ComponentModel.Description("8-Subempenho Restos")>
    SubempenhoRestos = 7

    ''' <summary>
    ''' Values 8 and 9 name a whole group, all budget commitments or all extra documents, rather
    ''' than one document.
    ''' </summary>
    <System.ComponentModel.Description("9-Todos os Empenhos Orçam.")>
    TodosEmpenhosOrcamentarios = 8

    <System.ComponentModel.Description("10-Todos os Doctos Extras")>
    TodosDoctosExtras = 9

    <System.ComponentModel.Description("11-Guia de Recolhimento")>
    GuiaRecolhimento = 10

    <System.ComponentModel.Description("12-Ordem de Pagamento")>
    OrdemPagamento = 11

    <System.ComponentModel.Description("13-Reserva de Saldo")>
    ReservaSaldo = 12

    <System.ComponentModel.Description("14-Guia de Retenção")>
    GuiaRetencao = 13

    <System.ComponentModel.Description("15-Requisição Interna")>
    RequisicaoInterna = 14

    <System.ComponentModel.Description("16-Nota de Liquidação")>
    NotaLiquidacao = 15

    <System.ComponentModel.Description("17-Nota de Lançamento")>
    NotaLancamento = 16

End Enum
