''' <summary>
''' The contract scenarios clsContrato tests by name (modEnuProcessoLC.enuTipoCenario's values): the
''' items of an ordinary process (1) and of a leilão or alienation (3) come from the awarded
''' bidding; a price registry without the largest-discount table (2) takes them from its orders.
''' </summary>
Public Enum TipoCenarioContrato As Short
    Normal = modEnuProcessoLC.enuTipoCenario.enuCen1
    RPSemTabela = modEnuProcessoLC.enuTipoCenario.enuCen2
    Manual = modEnuProcessoLC.enuTipoCenario.enuCen3
    Importado = modEnuProcessoLC.enuTipoCenario.enuCen1
End Enum
