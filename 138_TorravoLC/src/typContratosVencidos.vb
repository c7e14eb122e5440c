''' <summary>
''' One expired-contract row: contract, process, supplier, expiry date and management unit.
''' </summary>
Public Structure typContratosVencidos
    Dim nrContratos As Integer
    Dim tpContrato As String
    Dim nrProcesso As Integer
    Dim AnoProcesso As Short
    Dim tpProcesso As String
    Dim cdFornecedor As Integer
    Dim nmFornecedor As String
    Dim DtVencidos As String
    Dim cdUnidadeGestora As String
End Structure
