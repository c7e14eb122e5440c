''' <summary>
''' One supplier's ranking on an item of a lot, with unit price and quantity offered.
''' </summary>
Public Structure glbClassificacao
    Dim nrClassificacao As Short
    Dim cdFornecedor As Integer
    Dim nmFornecedor As String
    Dim vlUnitario As Decimal
    Dim Lote As Integer
    Dim nrItem As Integer
    Dim cdMaterial As Integer
    Dim qtItemProposta As Decimal
End Structure
