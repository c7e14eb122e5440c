''' <summary>
''' User kind: developer (1) or client (2), the only two.
''' </summary>
Public Enum enuTipoUsuario

    enuTipoUsuarioDESENVOLVEDOR = 1
    enuTipoUsuarioCLIENTE = 2

End Enum
