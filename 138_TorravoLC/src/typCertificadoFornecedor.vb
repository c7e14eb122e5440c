''' <summary>
''' A supplier certificate: its number, approval and validity dates as text, and its commission.
''' </summary>
Public Structure typCertificadoFornecedor
    Dim cdFornecedor As Integer
    Dim nmFornecedor As String
    Dim nrCertificado As Integer
    Dim dtAprovado As String
    Dim dtValidadeCertificado As String
    Dim Comissao As String
End Structure
