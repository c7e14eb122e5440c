''' <summary>
''' Amendment row holding the supplier, contract and amendment numbers, dates as strings, the value
''' and cdUnidadeGestora.
''' </summary>
Public Structure TypTermoAditivo

    Dim cdFornecedor As Integer
    Dim nmFornecedor As String
    Dim nrContrato As Integer
    Dim nrTermoAditivo As Integer
    Dim dtTermoAditivo As String
    Dim dtExpiracao As String
    Dim vlTermoAditivo As Decimal
    Dim cdUnidadeGestora As Short

End Structure
