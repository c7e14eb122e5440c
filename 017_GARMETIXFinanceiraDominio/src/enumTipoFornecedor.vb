''' <summary>
''' Fixed codes 1 to 7; the default 0 matches no supplier kind.
''' </summary>
Public Enum enumTipoFornecedor As Integer
    PESSOA_FISICA = 1
    PESSOA_JURIDICA = 2
    CTPS = 3
    Identidade = 4
    Outros = 5
    PESSOA_JURIDICA_ESTRANGEIRA = 6
    PESSOA_FISICA_ESTRANGEIRA = 7
End Enum
