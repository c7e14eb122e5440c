''' <summary>
''' A contract summary: process key, supplier, contract number and instrument kind, with dates as
''' text and the total value. Processo is a Short, so numbers above 32767 overflow.
''' </summary>
Public Structure typContrato
    Dim Processo As Short
    Dim AnoProcesso As Short
    Dim TipoProcesso As Short
    Dim dsTipoProcesso As String

    Dim cdFornecedor As Integer
    Dim nmFornecedor As String

    Dim nrContrato As Integer
    Dim tpInstrumentoContratual As Short

    Dim dtContrato As String
    Dim dtExpiracao As String
    Dim vlTotalContrato As Decimal
End Structure
