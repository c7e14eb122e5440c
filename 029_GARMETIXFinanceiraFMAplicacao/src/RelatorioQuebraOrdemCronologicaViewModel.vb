' Holds the header of one report, its date range, the Integer codes for source, application and
' order, and the rows in listaLancamentos, all as plain auto-implemented properties.
Option Strict On
Option Explicit On

Public Class RelatorioQuebraOrdemCronologicaViewModel

#Region "Propriedades"

    Property cdRelatorio As Int16
    Property dsSistema As String
    Property dsTitulo As String
    Property dsSubTitulo As String
    Property dtDataInicial As Date
    Property dtDataFinal As Date
    Property cdFonteRecurso As Integer
    Property cdCodigoAplicacao As Integer
    Property cdOrdemCronologica As Integer
    Property dsUnidadeGestora As String
    Property dsNomeFisico As String
    Property dsCaminhoFigura As String
    ''' <summary>
    ''' Has no initializer, so it is Nothing until a caller assigns a list.
    ''' </summary>
    Property listaLancamentos As List(Of RelatorioQuebraOrdemCronologicaLancamentoViewModel)

#End Region

End Class
