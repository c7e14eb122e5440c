''' <summary>
''' Plain data holder with no logic, grouping edital, cargo and vacancy fields; DataIniVigCargo is
''' kept as a string while DataHomologacao is a Date.
''' </summary>
Public Class Especialidade
    Public Property IdRetorno As Integer
    Public Property TipoEdital As Integer
    Public Property CodigoCargoCritica As String
    Public Property CodigoFuncaoCritica As String
    Public Property NumeroEdital As String
    Public Property NumeroEspecialidade As Integer
    Public Property TipoQuadro As Integer
    Public Property CodigoCargo As String
    Public Property DataIniVigCargo As String
    Public Property DescricaoCargo As String
    Public Property QuantidadeVagas As Integer
    Public Property DataHomologacao As Date
    Public Property ValorPrevisaoVencimento As Decimal
    Public Property DescricaoHabilitacao As String

End Class
