''' <summary>
''' Carries one log record of system activity: entry system, unit, user, screen, movement and
''' current timestamps, function and task descriptions, release and machine identifiers.
''' </summary>
Public Class LogSistema
    Inherits Core.EntidadeBase(Of LogSistema)

    Public Property idSistemaEntrada As Short
    Public Property cdUnidadeGestora As Short
    Public Property cdUsuario As Short
    Public Property cdFuncionalidade As enuFormulario
    Public Property dtMovimento As DateTime
    Public Property dtAtual As DateTime
    Public Property dsFuncao As String
    Public Property dsTarefa As String
    Public Property VERSAO_RELEASE As String
    Public Property COMPUTADOR As String
    Public Property LOGIN_COMPUTADOR As String

    ''' <summary>
    ''' Every record counts as valid. No validation rules run here, and ValidationResult is not set.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
End Class
