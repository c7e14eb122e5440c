''' <summary>
''' Linha do relatório de quebra da ordem cronológica: os nomes das propriedades são os das
''' colunas da consulta do Dao.
''' </summary>
Public Class RelatorioQuebraOrdemCronologicaDTO

    Property cdUnidadeGestora As Int16
    Property cdFonteRecurso As Integer
    Property dsFonteRecurso As String
    Property cdAplicacao As Integer
    Property nmAplicacao As String
    Property cdOrdemCronologica As Integer
    Property dsOrdemCronologica As String
    Property dtVencimento As Date
    Property dtMovimento As Date
    Property dtAnoEmissao As Integer
    Property nrEmpenho As Integer
    Property nrSequenciaSubempenho As Integer
    Property cdFornecedor As Integer
    Property nmFornecedor As String
    Property cdUsuario As Int16
    Property nrAnoProcessoAdministrativo As Int16
    Property nrProcessoAdministrativo As String
    Property dsJustificativa As String
    Property SaldoPago As Decimal

End Class
