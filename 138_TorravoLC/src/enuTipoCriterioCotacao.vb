''' <summary>
''' How a quoted price is chosen, from ValorRequisicao (1) to Mediana (5).
''' </summary>
Public Enum enuTipoCriterioCotacao
  ValorRequisicao = 1
  MenorPreco = 2
  PrecoMedio = 3
  MaiorPreco = 4
  Mediana = 5
End Enum
