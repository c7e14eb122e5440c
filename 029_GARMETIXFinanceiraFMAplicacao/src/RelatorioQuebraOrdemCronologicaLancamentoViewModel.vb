' Holds one row of report data as auto-implemented properties with no logic. A list of these rows
' is carried by RelatorioQuebraOrdemCronologicaViewModel.listaLancamentos.
Option Strict On
Option Explicit On

Public Class RelatorioQuebraOrdemCronologicaLancamentoViewModel

#Region "Propriedades"

    ''' <summary>
    ''' cdUnidadeGestora, cdUsuario and nrAnoProcessoAdministrativo are Int16, so they hold only
    ''' -32768 to 32767, while the other codes are Integer.
    ''' </summary>
    Property cdUnidadeGestora As Int16
    Property cdFonteRecurso As Integer
    Property dsFonteRecurso As String
    Property cdAplicacao As Integer
    Property nmAplicacao As String
    Property cdOrdemCronologica As Integer
    Property dsOrdemCronologica As String
    Property dtVencimento As Date
    Property dtMovimento As Date
    ''' <summary>
    ''' Typed Integer, unlike the Date properties that share its dt prefix.
    ''' </summary>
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

#End Region

End Class
