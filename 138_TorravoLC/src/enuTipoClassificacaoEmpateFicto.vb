''' <summary>
''' Grouping used to classify EmpateFicto ties, coded 1 to 5.
''' </summary>
Public Enum enuTipoClassificacaoEmpateFicto
  ItemUnitario = 1
  ItemLote = 2
  ItemGlobal = 3
  Tabela = 4
  TabelaLote = 5
End Enum
