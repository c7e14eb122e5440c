' Plain data carrier with ten mutable auto-properties (eight Integer codes, dtEncargo and
' dtCompetencia as DateTime, and a Decimal vlEncargo). It holds no logic, validation or defaults.
Namespace GP.Dominio.DataModels
Public Class BaseEncargoModel

    Public Property cdPessoa As Integer
    Public Property dtEncargo As DateTime
    Public Property tpCalculo As Integer
    Public Property sqHabilitacao As Integer
    Public Property CdMatricula As Integer
    Public Property SqContrato As Integer
    Public Property CdVerba As Integer
    Public Property dtCompetencia As DateTime
    Public Property vlEncargo As Decimal
    Public Property cdTipoVerba As Integer

End Class
End Namespace
