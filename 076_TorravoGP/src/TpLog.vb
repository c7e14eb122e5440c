''' <summary>
''' GravaLogCadastroAtualizacao's table (PTabela, LogCadastro.cdTabela) and field number (PcdCampo,
''' nrCampo) for the employee's registration, as 073's clrMatriculaDePara logs it (3, field 1).
''' </summary>
Public Enum TpLog As Short
    tpcadastro = 3
End Enum

Public Enum TpSituacao As Short
    TPSituacao_Sucesso = 1
End Enum
