''' <summary>
''' Contract scenarios 1 to 6, combining the normal, RP, leilão and TabelaPreco cases.
''' </summary>
Public Enum enuTipoCenario
  ContratoNormal = 1
  ContratoRP = 2
  ContratoAlienacaoLeilao = 3
  ContratoRPsemDespesa = 4
  ContratoTabelaPreco = 5
  ContratoRPTabelaPreco = 6
End Enum
