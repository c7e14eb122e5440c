''' <summary>
''' Plain data carrier for report settings: a code, system and title texts, a date range, and
''' several file, image and XML names.
''' </summary>
Public Class ProcessoReinfRelatorioViewModel
    Public Property cdRelatorio As Short
    Public Property dsSistema As String
    Public Property dsTitulo As String
    Public Property dsSubTitulo As String
    ''' <summary>
    ''' This date and DataDecisao-free dtDataFinal below form the report's period, but no code here
    ''' checks their order.
    ''' </summary>
    Public Property dtDataInicial As Date
    Public Property dtDataFinal As Date
    Public Property dsNomeFisico As String
    Public Property dsCaminhoFigura As String
    Public Property dsNomeXmlProcesso As String
    Public Property dsNomeXmlContribuinte As String
    Public Property dsNomeXmlIndicativo As String
End Class
