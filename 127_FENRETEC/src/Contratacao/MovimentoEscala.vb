' Pairs a contract's schedule movement (start date, end date, schedule code) with the schedule's
' current ESCALA days, hours and description.
Namespace Contratacao
Public Class MovimentoEscala


    Public Property CdMatricula As Int32
    Public Property SqContrato As Int32
    Public Property DtInicio As DateTime
    Public Property DtFim As DateTime
    Public Property CdEscala As String


    ' Tabela Histórica
    Public Property DtEscala As DateTime
    Public Property DsEscala As String
    Public Property NrDias As Int32
    Public Property NrHorasDia As Decimal

End Class
End Namespace
