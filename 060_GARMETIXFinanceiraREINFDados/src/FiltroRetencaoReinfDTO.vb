Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Filtros da consulta de retenções do REINF, levados do serviço ao IRetencaoReinfDAO (mesmos nomes do FiltroRetencaoReinfViewModel, que o AutoMapper copia).
''' </summary>
Public Class FiltroRetencaoReinfDTO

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
