Imports System.ComponentModel

''' <summary>
''' Restos is 3 here but 4 in TipoEmpenhoEnum, so a cast between the two enums does not line up.
''' </summary>
Public Enum TipoDocumentoEnumerador
    <Description("Orçamentário")>
    EmpenhoOrcamentario = 1

    <Description("Extraorçamentário")>
    DocumentoExtra = 2

    <Description("Restos a Pagar")>
    EmpenhoRestos = 3
    ' Types of the documents of a liquidation (DOCUMENTO_LIQUIDACAO.tpDocumento), listed by
    ' TipoDocumentoDao; they continue from 4.
    <Description("Nota de Empenho")>
    NotaEmpenho = 4
    <Description("Nota Fiscal")>
    NotaFiscal = 5
    <Description("Fatura PePAC")>
    FaturaPePAC = 6

    ' Names used by the chronological order of payments.
    Empenho = EmpenhoOrcamentario
    RestosAPagar = EmpenhoRestos
    ' No type given yet (an unfilled field): CP refuses such a payment.
    <Description("Nenhum")>
    Nenhum = 0
End Enum
