' Sort orders for the TCEMG contract detail report, each with its display text from
' EnumValueAttribute. Nenhuma (0) means no sorting.
Imports [AS].Comum

Public Enum TTipoOrdenacaoRelDetalhamentoContratoTCEMG
    <EnumValueAttribute("Nenhuma", "")> Nenhuma = 0
    <EnumValueAttribute("Número da Sequência", "")> NrSequenciaPlanilha = 1
    <EnumValueAttribute("Fonte de Referência", "")> DescricaoFonteReferencia = 2
    <EnumValueAttribute("Código da Fonte de Referência", "")> IdFonteReferencia = 3
    <EnumValueAttribute("Descrição do Material", "")> DescricaoMaterial = 4
End Enum
