''' <summary>
''' Numbers eight functions from 1 to 8, from budget approval and posting through drafting the LOA
''' and LDO.
''' </summary>
Public Enum enumFuncionalidades
    APROVA_CONTABILIZA_ORCAMENTO = 1
    CADASTRO_PLANO_CONTAS = 2
    RELACIONAMENTO_CONTAS_CONTABEIS = 3
    IMPLANTACAO_DE_SALDOS = 4
    IMPLANTACAO_DE_RESTOS_A_PAGAR = 5
    TRANSFERENCIA_DE_CONTAS = 6
    ELABORACAO_DA_LOA = 7
    ELABORACAO_DA_LDO = 8
End Enum
