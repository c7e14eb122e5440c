' Lists the form configurations. Each Description starts with the member's own value and a hyphen,
' then gives its Portuguese label, for display through System.ComponentModel. Values run from 1 to
' 9, then jump to 20 and 21.
Imports System.ComponentModel

Public Enum ConfigFormularioEnumerator

    <Description("1-Empenho/Subempenho")>
    EmpenhoSubEmpenho = 1

    <Description("2-Documento Extra/Empenho e SubEmpenho de Restos")>
    DocumentoExtraEmpenhoSubEmpenhoRestos = 2

    <Description("3-Ordem de Pagamento")>
    OrdemPagamento = 3

    <Description("4-Reserva de Saldo")>
    ReservaSaldo = 4

    <Description("5-Guia de Recolhimento")>
    GuiaRecolhimento = 5

    <Description("6-Guia de Retenção")>
    GuiaRetencao = 6

    <Description("7-OP de Transferência")>
    OpTranferencia = 7

    <Description("8-Nota de Liquidação")>
    NotaLiquidacao = 8

    <Description("9-Nota de Lançamento")>
    NotaLancamento = 9

    ''' <summary>
    ''' The number that starts a Description must match the member's value.
    ''' </summary>
    <Description("20-Documento para Prestação de Contas")>
    DocPrestacaoContas = 20

    <Description("21-Documento Final - Recibo")>
    DocFinalRecibo = 21

End Enum
