''' <summary>
''' Holds the parameters for a financial availability panel report: the report code, system, title
''' and subtitle text, a date range, filter codes, the unit name, a physical name and an image path.
''' </summary>
Public Class RelatorioPainelDisponibilidadeFinanceiraViewModel
    Public Property cdRelatorio As Int16
    Public Property dsSistema As String
    Public Property dsTitulo As String
    Public Property dsSubTitulo As String
    Public Property dtDataInicial As Date
    Public Property dtDataFinal As Date
    Public Property cdFonteRecurso As Int32
    Public Property cdCodigoAplicacao As Int32
    Public Property cdOrdemCronologica As Int32
    Public Property dsUnidadeGestora As String
    Public Property dsNomeFisico As String
    Public Property dsCaminhoFigura As String
End Class
