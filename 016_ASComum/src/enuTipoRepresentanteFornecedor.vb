''' <summary>
''' Kinds numbered implicitly 0 to 2; an unset field reads as Legal.
''' </summary>
Public Enum enuTipoRepresentanteFornecedor
    Legal
    Comercial
    Administrador
End Enum
