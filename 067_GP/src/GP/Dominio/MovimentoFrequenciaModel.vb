' Holds one attendance movement for a matricula and contract, with no behavior: an absence code, a
' start and end date, a day count, and separate daytime, nighttime and excess hour totals.
Namespace GP.Dominio
Public Class MovimentoFrequenciaModel
    Public Property CdMatricula As Integer
    Public Property inSituacao As String
    Public Property SqContrato As Integer
    Public Property CdAusencia As Integer
    Public Property DtInicio As Date
    Public Property DtFim As Date
    Public Property nrDias As Integer
    Public Property nrHorasDiurnas As Decimal
    Public Property nrHorasNoturnas As Decimal
    Public Property nrHorasExcedeDiurnas As Decimal
    Public Property nrHorasExcedeNoturnas As Decimal
    Public Property DsObservacoes As String
End Class
End Namespace
