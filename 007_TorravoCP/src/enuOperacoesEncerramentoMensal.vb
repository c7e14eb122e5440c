''' <summary>
''' Month-closing operations coded 1 to 8: blocking reopening and the month, budget approval, table
''' setup, DDR update, deleting information, importing movement and updating users.
''' </summary>
Public Enum enuOperacoesEncerramentoMensal
    enuEncerramento_BloqueioReabertura = 1
    enuEncerramento_BloqueioMes = 2
    enuEncerramento_AprovacaoOrcamento = 3
    enuEncerramento_InicializacaoTabela = 4
    enuEncerramento_AtualizacaoDDR = 5
    enuEncerramento_ExclusaoInfo = 6
    enuEncerramento_ImportacaoMovimento = 7
    enuEncerramento_AtualizacaoUsuario = 8

End Enum
