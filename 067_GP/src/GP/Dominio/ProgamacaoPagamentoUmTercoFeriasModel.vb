' Data holder with no logic, where Id carries the PrimaryKey and Identity attributes and the other
' fields are plain values.
Imports SoftwareUnicoEntidades
Imports SoftwareUnicoVisao

Namespace GP.Dominio
    Public Class ProgamacaoPagamentoUmTercoFeriasModel
        <PrimaryKey, Identity>
        Public Property Id As Integer
        Public Property CdMatricula As Integer
        ''' <summary>
        ''' SqContrato and NrPeriodo are Short, so they hold only -32768 to 32767.
        ''' </summary>
        Public Property SqContrato As Short
        Public Property NrPeriodo As Short
        Public Property DtInicioPeriodo As Date
        Public Property DtInicioConcessao As Date
        Public Property DtPagamento As Date
    End Class
End Namespace
