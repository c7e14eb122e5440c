' Flat data holder with no logic: a name, two integer identifiers, start and end dates, and an
' integer code with its description.
Namespace GP.Dominio
Public Class HistoricoMovimentoAfastamentoImpressaoViewModel

    Public Property Nmfuncionario As String

    Public Property CdMatricula As Integer

    Public Property SqContrato As Integer

    Public Property DtInicioAfastamento As Date

    Public Property DtFimAfastamento As Date

    Public Property CdMotivoAfastamento As Integer

    Public Property DsAfastamento As String


End Class
End Namespace
