' Holds one unpaid concession period for a matricula and contract: the period and concession
' starts, a date span, a day count, absence codes and legal-act movement ids.
Namespace GP.Dominio
Public Class PeriodoConcessaoSemRemunModel
    <UId>
    Public Property UId As Guid

    ''' <summary>
    ''' CdMatricula and SqContrato both carry PrimaryKey, so they form a two-part key beside the
    ''' UId.
    ''' </summary>
    <PrimaryKey>
    Public Property CdMatricula As Integer

    <PrimaryKey>
    Public Property SqContrato As Integer
    Public Property DtInicioPeriodo As Date
    Public Property NrPeriodo As Integer
    Public Property DtInicioConcessao As Date
    Public Property DtInicio As Date
    Public Property DtFim As Date
    Public Property NrDias As Integer
    Public Property CdAfastamento As Integer
    Public Property CdAfastamentoOrigemInterr As Integer
    Public Property IdMovtoAtoLegalInt As Integer
    Public Property IdMovtoAtoLegalConc As Integer

End Class
End Namespace
