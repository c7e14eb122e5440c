Namespace Global.Torravo.Financeira.Comum
    ''' <summary>
    ''' What every context (PPA, CPE, MSC) shares: the name of the database it is connected to.
    ''' The SQL of one context names the other's tables as NomeBancoDados.dbo.TABELA.
    ''' </summary>
    Public Interface IDbContext

        ReadOnly Property NomeBancoDados As String

    End Interface
End Namespace
