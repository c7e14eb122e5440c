''' <summary>
''' Ties an ACOS entry to its requisition, supplier, commitment and incoming invoice, plus the
''' warehouse code. The commitment date is kept as text.
''' </summary>
Public Structure typACOS
    ' requisição
    Dim ano As Short
    Dim tipo As String
    Dim Numero As Integer
    ' fornecedor
    Dim fornecedor As String
    Dim cdFornecedor As Integer
    ' empenho
    Dim Data As String
    Dim VALOR As Decimal
    ' documento entrada
    Dim nota_fiscal As String
    Dim nota_serie As String
    Dim nota_ordem As Short
    Dim cdAlmoxarifado As Integer

End Structure
