''' <summary>
''' Severity of a check message; an unset value means Aviso (0).
''' </summary>
Public Enum enuTipoCritica
    Aviso = 0
    Erro = 1
End Enum
