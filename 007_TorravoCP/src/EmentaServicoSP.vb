' Answers every IEmentaServico query with fixed text and keeps no state. Most list properties
' return integer codes in parentheses, separated by commas, in the shape of a SQL IN list.
' InsereEmentas writes nothing and reports success.
Imports System.Reflection.Emit
Imports GARMETIX.BancoComum.Core.Servicos

Friend Class EmentaServicoSP
    Implements IEmentaServico

    Public ReadOnly Property ObterListaEmentasSuperavitFinanceiro As String Implements IEmentaServico.ObterListaEmentasSuperavitFinanceiro
        Get
            ' The code lists are literal text, so every read returns the same string; changing a
            ' set of codes means editing the literal here.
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
            Return "(16,55,65)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOperacaoCredito As String Implements IEmentaServico.ObterListaEmentasOperacaoCredito
        Get
            Return "(12,51,61)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutros As String Implements IEmentaServico.ObterListaEmentasOutros
        Get
            ' This is the longest list, with six codes; it keeps the same parenthesised,
            ' comma-separated shape as the shorter lists.
            Return "(11,14,18,53,63,99)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasOutrosReducao As String Implements IEmentaServico.ObterListaEmentasOutrosReducao
        Get
            Return "(21)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasSemOrigemRecursos As String Implements IEmentaServico.ObterListaEmentasSemOrigemRecursos
        Get
            Return "(67)"
        End Get
    End Property

    Public ReadOnly Property ObterListaEmentasInvalidasLimiteCredito As String Implements IEmentaServico.ObterListaEmentasInvalidasLimiteCredito
        Get
            Return ""
        End Get
    End Property

    Public Function InsereEmentas() As Boolean Implements IEmentaServico.InsereEmentas
        ' Nothing is stored, so a caller that checks this result always sees True.
        Return True
    End Function


End Class
