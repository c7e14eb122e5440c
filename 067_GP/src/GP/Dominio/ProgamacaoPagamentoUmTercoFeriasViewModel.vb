' Carries the fields of ProgamacaoPagamentoUmTercoFeriasModel and adds a person name and code,
' period and concession end dates, a formatted payment date and three boolean flags.
Namespace GP.Dominio
    Public Class ProgamacaoPagamentoUmTercoFeriasViewModel
        Public Property Id As Integer
        Public Property CdMatricula As Integer
        Public Property SqContrato As Short
        Public Property NmPessoa As String
        Public Property NrPeriodo As Short
        Public Property DtInicioPeriodo As Date
        Public Property DtFimPeriodo As Date
        Public Property DtInicioConcessao As Date
        Public Property DtFimConcessao As Date
        Public Property DtPagamento As Date
        ''' <summary>
        ''' This is a separate String, and nothing here keeps it in step with DtPagamento.
        ''' </summary>
        Public Property DtPagamentoFormatado As String
        Public Property RegistroAlterado As Boolean
        Public Property RegistroExcluidado As Boolean
        Public Property DesabilitarDataPagamento As Boolean
        Public Property CdPessoa As Integer
    End Class
End Namespace
