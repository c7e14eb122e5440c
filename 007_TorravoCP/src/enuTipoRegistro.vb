''' <summary>
''' Whether a record was created by the system (1) or a user (2).
''' </summary>
Public Enum enuTipoRegistro
    enuSistema = 1
    enuUsuario = 2
End Enum
