''' <summary>
''' One service authorization with its process, date, body and supplier, followed by the commitment
''' data. cdUnidadeGestora is a String here but a Short in typAutorizacao, so the two can't be
''' assigned to each other unconverted.
''' </summary>
Public Structure typAutorizacaoServico
    Dim nrAutorizacao As Integer
    Dim AnoProcesso As Short
    Dim nrProcesso As Integer
    Dim dtAutorizacao As String

    Dim dsOrgao As String

    Dim cdFornecedor As Integer
    Dim nmFornecedor As String

    'Empenho (dotação orçamentária)
    Dim cdUnidadeGestora As String
    Dim anoempenho As Short
    Dim nrEmpenho As Integer
    Dim tpEmpenho As String
    Dim cdUgDespesa As Short
    Dim cdDespesa As Integer
End Structure
