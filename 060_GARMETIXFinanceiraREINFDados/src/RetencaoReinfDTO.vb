' Carries one INSS retention row with no behaviour of its own. RetencaoReinfDAO's SELECT aliases
' match the supplier and liquidation property names here, so the query fills those properties by
' name. The document fields keep their defaults until other code fills them.
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Retenção de INSS lida pelo IRetencaoReinfDAO (mesmos nomes do RetencaoReinfViewModel, que o AutoMapper copia).
''' </summary>
Public Class RetencaoReinfDTO

#Region "Dados do Fornecedor do Documento"
   Public Property codigoFornecedor As Integer
   Public Property nomeFornecedor As String
   ''' <summary>
   ''' This is a Decimal, so any leading zeros of a CPF or CNPJ are not kept in the value.
   ''' </summary>
   Public Property cpfCnpjFornecedor As Decimal
   Public Property idTipoFornecedor As Short
#End Region

#Region "Dados do Documento"
   Public Property idNotaFiscalServico As Integer
   Public Property idDoctoLiquidacao As Integer
   Public Property idProcesso As Integer
   Public Property numeroDocumento As String
   Public Property tipoDocumento As Integer
   Public Property descricaoTipoDocumento As String
   Public Property valorDocumento As Decimal
   Public Property valorRetencaoTotalDocumento As Decimal
   Public Property valorRetencaoNaoEfetuadaDocumento As Decimal
   Public Property ugLiquidacao As Integer
   Public Property anoEmissaoEmpenho As String
   Public Property empenhoLiquidacao As String
   Public Property sequenciaLiquidacao As Integer
   ''' <summary>
   ''' Filled from the movement date, which is also the first sort key of the DAO's query.
   ''' </summary>
   Public Property dataLiquidacao As Date
   Public Property valorLiquidacao As Decimal
   ''' <summary>
   ''' The query's COALESCE gives 0 here when no INSS retention row matched the liquidation.
   ''' </summary>
   Public Property codigoRetencaoINSS As Integer
   ''' <summary>
   ''' 0 when no INSS retention was matched, for the same reason.
   ''' </summary>
   Public Property valorRetencaoINSS As Decimal
   ''' <summary>
   ''' The query does not set this flag, so it stays False until other code sets it.
   ''' </summary>
   Public Property possuiPendencia As Boolean
   Public Property TipoObrigacaoReinf As TipoObrigacaoReinf
   Public Property DataDocumento As Date
   Public Property numeroProcesso As String
   Public Property numeroSerieDocumento As String
   Public Property descricaoSerieDocumento As String
   Public Property valorBaseDocumento As Decimal
   Public Property valorRetencaoDocumento As Decimal
   Public Property valorServico20Documento As Decimal
   Public Property valorServico25Documento As Decimal
   Public Property valorServico15Documento As Decimal
   Public Property valorRetencaoSubDocumento As Decimal
   Public Property valorAdicionalRetencaoDocumento As Decimal
   Public Property valorAdicionalRetencaoNaoRetidoDocumento As Decimal
   Public Property valorRetencaoPrincipalNaoEfetuadoDocumento As Decimal
   Public Property valorBrutoDocumento As Decimal
   Public Property valorContribPrevidDocumento As Decimal
   Public Property valorGilratDocumento As Decimal
   Public Property valorSenarDocumento As Decimal
   Public Property valorContribPrevidNaoRetidoDocumento As Decimal
   Public Property valorGilratNaoRetidoDocumento As Decimal
   Public Property valorSenarNaoRetidoDocumento As Decimal
   Public Property TemValidacaoImpeditiva As Boolean

#End Region

End Class
