''' <summary>
''' Holds one row of budget figures keyed by management unit, year, month and source complement,
''' with updated revenue forecast and net collection amounts.
''' </summary>
Friend Class ValoresEmendasRCLDTO

    Public Property cdUnidadeGestora As Integer
    Public Property dtAno As Short
    Public Property dtMes As Short
    Public Property ID_COMPLEMENTO_FONTE As Integer
    Public Property CD_COMPLEMENTO As Integer
    Public Property DS_COMPLEMENTO As String
    Public Property vlPrevisaoAtualizadaReceita As Decimal
    Public Property vlArrecadacaoReceitaLiquida As Decimal

End Class
