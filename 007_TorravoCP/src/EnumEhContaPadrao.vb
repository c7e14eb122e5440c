''' <summary>
''' Marks an account's default status: 0 unrelated, 1 system default, 2 user default.
''' </summary>
Public Enum EnumEhContaPadrao
    SemRelacionamento = 0
    PadraoSistema = 1
    PadraoUsuario = 2
End Enum
