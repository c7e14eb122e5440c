''' <summary>
''' Three status values with explicit codes starting at one.
''' </summary>
Public Enum SituacaoFuncionalEnum
    ATIVO = 1
    INATIVO = 2
    PENSIONISTA = 3
End Enum
