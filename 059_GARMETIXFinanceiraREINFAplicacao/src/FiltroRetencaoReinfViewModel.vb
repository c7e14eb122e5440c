' Holds the criteria for querying REINF withholdings. These are a month range, an obligation type,
' and flags for pending-only and for differing withholding values. Units, expense codes,
' commitment years and numbers, funding sources and creditors are each passed as a single String.
' The last three properties are the keys of one specific settlement document.
Imports GARMETIX.Financeira.Dominio

Public Class FiltroRetencaoReinfViewModel

    Public Property listaUnidadeGestora As String
    Public Property mesInicial As Integer
    Public Property mesFinal As Integer
    Public Property tipoObrigacao As GARMETIX.Financeira.Dominio.TipoObrigacaoReinf
    Public Property somentePendencia As Boolean
    Public Property valorRetencaoDiferente As Boolean

    Public Property listaCodigoDespesa As String
    Public Property listaAnoEmpenho As String
    Public Property listaNumeroEmpenho As String
    Public Property listaFonteRecursos As String
    Public Property listaCodigoCredor As String

    Public Property Codigo_UG_Liquidacao As Integer
    Public Property Numero_Sequencia_Liquidacao As Integer
    Public Property ID_Documento_Liquidacao As Integer

End Class
