''' <summary>
''' Status codes numbered from zero, so enumSVazio is any unset variable's default.
''' </summary>
Public Enum enumSituacao
    enumSVazio

    enumSAniversario
    enumSAniversarioProp1Ano
    enumSEmprestimo
    enumSFaixaSalarial
    enumSInformado
    enumSNormal
    enumSSuspenso
    enumSAniversarioAdm

End Enum
