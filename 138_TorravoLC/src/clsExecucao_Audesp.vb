' PENDENTE (marco de declarações): a execução Audesp de um contrato (tabela EXECUCAOAUDESP), a
' escrever a partir de frmExecucaoAudesp e de clsEXECUCAOAUDESP_FINANCEIRO/_RESPONSAVEL.
Public Class clsExecucao_Audesp
End Class
