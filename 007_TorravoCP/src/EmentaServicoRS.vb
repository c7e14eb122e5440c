' Supplies fixed groups of ementa codes as text lists of the form "(a,b,c)" through the
' IEmentaServico interface, with one read-only property per group. Most groups are literal
' strings. The two juros-related groups build their text from EmentaEnum members, and one group is
' an empty string.
Imports GARMETIX.Financeira.PL.Dominio

Friend Class EmentaServicoRS
    Implements IEmentaServico

    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro As String Implements IEmentaServico.ObterListaEmentasSuperavitFinanceiro
        Get
            Return "(13,52,62)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasExcessoArrecadacao As String Implements IEmentaServico.ObterListaEmentasExcessoArrecadacao
        Get
            Return "(15,54,64)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasAnulacaoDotacao As String Implements IEmentaServico.ObterListaEmentasAnulacaoDotacao
        Get
            Return "(16,55,65,68)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito As String Implements IEmentaServico.ObterListaEmentasOperacaoCredito
        Get
            Return "(12,51,61)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutros As String Implements IEmentaServico.ObterListaEmentasOutros
        Get
            ' Mixes literal codes with three EmentaEnum members; GetHashCode of an Integer-backed
            ' enum member is its numeric value, so the result is still a plain list of numbers.
            Return String.Format("(11,14,18,{0},{1},{2},53,63,99)", EmentaEnum.JurosApurado.GetHashCode, EmentaEnum.JurosAReceber.GetHashCode, EmentaEnum.JurosDeMora.GetHashCode)
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutrosReducao As String Implements IEmentaServico.ObterListaEmentasOutrosReducao
        Get
            ' Lists only the three EmentaEnum codes that ObterListaEmentasOutros also embeds, in
            ' the same order.
            Return String.Format("({0},{1},{2})", EmentaEnum.JurosApurado.GetHashCode, EmentaEnum.JurosAReceber.GetHashCode, EmentaEnum.JurosDeMora.GetHashCode)
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos As String Implements IEmentaServico.ObterListaEmentasSemOrigemRecursos
        Get
            Return "(67)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito As String Implements IEmentaServico.ObterListaEmentasInvalidasLimiteCredito
        Get
            ' Returns an empty string rather than a parenthesized list like the other properties.
            Return ""
        End Get
    End Property

    Public Function InsereEmentas() As Boolean Implements IEmentaServico.InsereEmentas
        ' Reports success without inserting anything here.
        Return True
    End Function
End Class
