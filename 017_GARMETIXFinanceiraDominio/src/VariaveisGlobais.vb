''' <summary>
''' Module fields shared across the application domain; the Date fields start at Date.MinValue until
''' assigned.
''' </summary>
Public Module VariaveisGlobais
    Public glGravouPublicidade As Boolean = False
    Public glbChaveHash As String = ""
    Public glbDtMovimento As Date
    Public glbDataExpiracao As Date
    Public glbLicencaUsoCliente As Boolean
    Public glbUltimoHorarioValidacaoIntegridade As Date
End Module
