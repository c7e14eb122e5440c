' How proposals are ranked (global, per lot, unit or per table), numbered from 0 with display
' texts.
Imports [AS].Comum

Public Enum enuFormaClassificacaoProposta    
    <EnumValueAttribute("Global", "")> CLASSIFICACAO_GLOBAL = 0
    <EnumValueAttribute("Por Lote", "")> CLASSIFICACAO_POR_LOTE = 1
    <EnumValueAttribute("Unitário", "")> CLASSIFICACAO_UNITARIO = 2
    <EnumValueAttribute("Por Tabela", "")> CLASSIFICACAO_POR_TABELA = 3
End Enum
