''' <summary>
''' One row of the balance matrix (MSC) that the generation hands to EscritorXbrl: the account
''' without dots, its complementary elements (type sigla to code), the absolute amount,
''' NaturezaMovimento 1 for debit or 2 for credit, and TipoMovimentoContabil the
''' enuTipoMovimento read (opening balance, movement of the period, closing balance).
''' </summary>
Public Class RegistroMovimentoDTO
    Public Property NivelContabil As String
    Public Property ElementosCoumns As Dictionary(Of String, String)
    Public Property ValorMovimento As Decimal
    Public Property NaturezaMovimento As Integer
    Public Property TipoMovimentoContabil As Integer
End Class
