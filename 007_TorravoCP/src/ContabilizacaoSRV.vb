''' <summary>
''' Screens account and revenue-nature pairs before asking ContabilizacaoDAO whether such movements
''' exist. Inicializar must run first so the DAO field is set.
''' </summary>
Public Class ContabilizacaoSRV
    Dim glfContabilizacaoDAO As ContabilizacaoDAO

    Public Sub New()

    End Sub

    Public Function Inicializar() As Boolean
        glfContabilizacaoDAO = New ContabilizacaoDAO()
        Inicializar = True
    End Function

    Public Function ContaContabilTemContabilizacaoPorNaturezaReceita(parConta As ContaContabil, parNaturezaReceita As NaturezaReceitaSistema) As Boolean
        ' Or evaluates both sides, so Natureza is read even when the account id is 0. A zero id on
        ' either side returns False without a query.
        If parConta.ContaContabilId = 0 Or parNaturezaReceita.Natureza.idNatureza = 0 Then
            Return False
        End If
        Return glfContabilizacaoDAO.ContaContabilTemContabilizacaoPorNaturezaReceita(parConta.ContaContabilId, parNaturezaReceita.Natureza.idNatureza)
    End Function

End Class
