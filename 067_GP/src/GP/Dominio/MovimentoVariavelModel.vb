' Holds data for one variable movement entry, with no behavior: matricula, contract, calculation
' type, verba, competence date and amount.
Namespace GP.Dominio
Public Class MovimentoVariavelModel
    Public Property CdMatricula As Integer
    Public Property SqContrato As Integer
    Public Property TpCalculo As Integer
    Public Property sqHabilitacao As Integer
    Public Property SqIntegracao As Integer
    Public Property CdVerba As Integer
    ''' <summary>
    ''' As a Char, an unset flag holds Chr(0), not a blank.
    ''' </summary>
    Public Property InRetificacao As Char
    Public Property SqMovimento As Integer
    Public Property DtCompetencia As Date
    Public Property VlMovimento As Decimal
    ''' <summary>
    ''' Kept as a Decimal, so any leading zeros of the CPF are not stored.
    ''' </summary>
    Public Property nrCPF As Decimal
    Public Property nrMesesAcumulados As Integer
    Public Property vlComplemento As String
    <ForeignKey>
    Public Property IdCalculoRetroFuncionarioPagto As Integer
End Class
End Namespace
