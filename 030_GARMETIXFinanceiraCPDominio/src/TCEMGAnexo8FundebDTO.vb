''' <summary>
''' Plain record of a revenue nature code, detailed category and net revenue.
''' </summary>
Public Class TCEMGAnexo8FundebDTO

    Property cdNaturezaReceita As String
    Property dsCategoriaDetalhada As String
    Property vlReceitaLiquida As Decimal

End Class
